' Start, product search, nutrients panel: the main form as the program starts it, on the sample database.
Public Class StartTests

    ''' <summary>
    ''' Returns each row's text in the given column, in list order; a row with fewer subitems than
    ''' col + 1 throws.
    ''' </summary>
    Private Shared Function Column(ByVal lv As ListView, ByVal col As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(col).Text).ToArray
    End Function

    <Fact>
    Public Sub StartFillsTheProductListInTheSampleOrder()
        ' The first Ui.Run of the test process builds the sample database and shows frm_Start, so
        ' this form is already filled when the action runs.
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   ' The order is compared item by item, so any resorting of the list fails this
                   ' check; column 1 holds the product code and column 2 the name.
                   Assert.Equal({"104", "106", "107", "103", "102", "105", "101"}, Column(f.uctl_lv_producten, 1))
                   Assert.Equal("Appel", f.uctl_lv_producten.Items(0).SubItems(2).Text)
                   Assert.Equal("EduFree", f.lblLicence.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ProductSearchNarrowsTheListAndResetRestoresIt()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   f.txtProductSearch.Text = "kaas"
                   f.tool_Search.PerformClick()
                   ' "Kaas 48+" is expected for the lower-case "kaas", so the search must ignore
                   ' case.
                   Assert.Equal({"Kaas 48+", "Pindakaas"}, Column(f.uctl_lv_producten, 2))
                   f.tool_Reset.PerformClick()
                   ' Seven is the full list checked above.
                   Assert.Equal(7, f.uctl_lv_producten.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub NutrientTotalsOfTwoCompositionRowsAndNoHiddenNutrient()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "200")
                   Jobs.AddProduct("107")
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
                   f.ActiveControl = f.uctl_lv_Samenstelling
                   ' Both rows are selected before a single mouse-up, so one refresh totals both;
                   ' NutrientsWritten waits for it.
                   Jobs.ClickRows(f.uctl_lv_Samenstelling, 0, 1)
                   Jobs.NutrientsWritten()
                   ' PROT: 200 g x 10 / 100 + 100 g x 6 / 50; NA: 200 x 400 / 100 + 100 x 70 / 50
                   Dim Totals = f.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text, Function(i) i.SubItems(LvCols.Nutrienten_HoeveelheidInvoerTotaal).Text)
                   ' 20 + 12 = 32 g, and for NA 800 + 140 = 940, compared to five decimal places.
                   Assert.Equal(32.0, CDbl(Totals("PROT")), 5)
                   Assert.Equal(940.0, CDbl(Totals("NA")), 5)
                   Assert.False(Totals.ContainsKey("ALC"))
               End Sub)
    End Sub

End Class
