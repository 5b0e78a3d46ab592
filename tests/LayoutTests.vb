' HTML layouts made in the layout designer and the copy they put on the clipboard.
Public Class LayoutTests

    ''' <summary>Composition rows 101 (200 g) and 107 (50 g) and rules PROT and NA, all selected.</summary>
    Private Shared Sub TwoRowsAndTwoRules()
        ' Builds a fresh worksheet. Its grams and rule codes are what the expected values in the
        ' tests below are worked out from.
        Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
        Jobs.NewWorksheet()
        Jobs.AddProduct("101")
        Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "200")
        Jobs.AddProduct("107")
        Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "50")
        ' Waits until the nutrients panel is filled, because the rules below are picked from its
        ' rows.
        Jobs.NutrientsWritten()
        For Each Code In {"PROT", "NA"}
            ' Each code must be present in the nutrients list, otherwise First throws. The
            ' add-rule tool uses the row selected here.
            f.uctl_Lv_Nutrienten.ItemSelectAndFocus(f.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text = Code).Index)
            f.tool_Regels_Add_Nutrient.PerformClick()
        Next
        ' Rows of both the rules and the composition are marked selected, so whichever of the two
        ' a layout uses as its base table has selected rows.
        For Each Row As ListViewItem In f.uctl_lv_Rekenregels.Items.Cast(Of ListViewItem).Concat(f.uctl_lv_Samenstelling.Items.Cast(Of ListViewItem))
            Row.Selected = True
        Next
    End Sub

    Private Shared Function DataRows(ByVal Html As String) As Integer
        ' Counts each TR that opens directly with a TD cell. A row whose first cell is not a TD is
        ' not counted.
        Return Text.RegularExpressions.Regex.Matches(Html, "<TR>\s*<TD").Count
    End Function

    ' A layout on the composition copied as the designer's clipboard button does.
    Private Shared Function CopyWithLayout(ByVal Selection As String, ByVal ParamArray Columns() As Struc_LayoutColumn) As String
        ' Shorter form for the common case: the composition as base table with only a selection
        ' expression.
        Return CopyWithLayout(New Struc_LayoutGlobal With {.BasisTabel = "Samenstelling", .SelectieExpressie = Selection}, Columns)
    End Function

    Private Shared Function CopyWithLayout(ByVal Globaal As Struc_LayoutGlobal, ByVal ParamArray Columns() As Struc_LayoutColumn) As String
        ' The columns are cleared even on a new designer object. The layout settings are shared,
        ' so columns from earlier tests would otherwise show up.
        Dim Lay As New cls_LayoutDesigner
        Lay.LayoutColumnsClear()
        Lay.LayoutGlobalSet(Globaal)
        For Each Column In Columns
            Lay.LayoutFieldAdd(Column)
        Next
        ' The builder gets False and a throw-away progress bar. Its result, cast to a string, is
        ' the clipboard text with its offset header.
        Return CStr(Lay.LayoutHTMLTableGet(False, New ToolStripProgressBar))
    End Function

    Private Shared Function Field(ByVal Name As String) As Struc_LayoutColumn
        ' A column with only its field name set; all other properties keep their defaults.
        Return New Struc_LayoutColumn With {.Veldnaam = Name}
    End Function

    Private Shared Function LinkedValues(ByVal Html As String) As String()
        ' Returns the text of every cell whose tag contains LINKCELL, in document order. A cell
        ' that holds nested tags does not match.
        Return Text.RegularExpressions.Regex.Matches(Html, "LINKCELL [^>]*>([^<]*)</TD>").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToArray
    End Function

    <Fact>
    Public Sub SelectionExpressionKeepsTheRowOverItsTotalAndDropsTheOther()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' Row 101 has 200 g and row 107 has 50 g, so only the first passes HvUsrT >
                   ' 100.
                   Dim Html = CopyWithLayout("HvUsrT > 100", Field("Omschrijving"), Field("HvUsrT"))
                   Assert.Equal(1, DataRows(Html))
                   Assert.Contains(">Volkorenbrood</TD>", Html)
                   Assert.DoesNotContain("Ei gekookt", Html)
                   ' A duplicate of the description before the total declares no variable of its own.
                   Html = CopyWithLayout("HvUsrT > 10", New Struc_LayoutColumn With {.Veldnaam = "@Naam", .DuplicaatVanVeld = "Omschrijving"}, Field("HvUsrT"))
                   Assert.Equal(2, DataRows(Html))
               End Sub)
    End Sub

    <Fact>
    Public Sub LinkExpressionKeepsOnlyTheMatchingNutrientRows()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' The column takes HvUsrT from the nutrient lines whose code is PROT, one value
                   ' for each matching line.
                   Dim Html = CopyWithLayout("", Field("Omschrijving"), New Struc_LayoutColumn With {.Veldnaam = "@Eiwit", .LinkMetTabel = "Nutriënten", .LinkMetVeld = "HvUsrT", .LinkExpressie = "NutrientCode = ""PROT"""})
                   ' PROT: 200 g x 10 / 100 and 50 g x 6 / 50; the NA lines (800, 70) are left out.
                   Assert.Equal({"20.00", "6.00"}, LinkedValues(Html))
               End Sub)
    End Sub

    ' Actief1 is the rule's Min switch: with it off for every rule the linked cells stay empty, not the template's
    ' markers; switched on for PROT, its lines come back.
    <Fact>
    Public Sub LinkExpressionOnTheRulesMinSwitch()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' The link expression is only the switch, so it is true just where the rule's
                   ' Min switch is on.
                   Dim Eiwit = New Struc_LayoutColumn With {.Veldnaam = "@Eiwit", .LinkMetTabel = "Nutriënten", .LinkMetVeld = "HvUsrT", .LinkExpressie = "Actief1"}
                   Dim Html = CopyWithLayout("", Field("Omschrijving"), Eiwit)
                   ' Both composition rows are still copied; only the linked cells change.
                   Assert.Equal(2, DataRows(Html))
                   Assert.Empty(LinkedValues(Html))
                   ' No unfilled template markers may be left in the output.
                   Assert.DoesNotContain("@merge", Html)
                   ' Index 1 is the first rule added, PROT, so switching it on gives the same
                   ' values as a link on NutrientCode = PROT.
                   InMem_Rekenregels(1).UseMin = True
                   Assert.Equal({"20.00", "6.00"}, LinkedValues(CopyWithLayout("", Field("Omschrijving"), Eiwit)))
               End Sub)
    End Sub

    ' On the rules, linked to the composition: the composition's Min switch and a decimal Min, under a culture with
    ' a decimal comma, reach the link expression.
    <Fact>
    Public Sub LinkFromTheRulesOnTheCompositionsMinSwitchAndADecimalMin()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' Both rows get Min 1.5, but only row 1 (product 101) has its switch on.
                   ' Actief1 And Min > 1 therefore holds for 101 only.
                   InMem_Samenstelling(1).Min = 1.5
                   InMem_Samenstelling(1).UseMin = True
                   InMem_Samenstelling(2).Min = 1.5
                   Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
                   ' Under nl-NL, 1.5 is written as 1,5. The expected result shows the comparison
                   ' still sees 1.5.
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("nl-NL")
                   Dim Html As String
                   Try
                       Html = CopyWithLayout(New Struc_LayoutGlobal With {.BasisTabel = "Nutriënten"}, Field("Omschrijving"),
                                             New Struc_LayoutColumn With {.Veldnaam = "@Product", .LinkMetTabel = "Samenstelling", .LinkMetVeld = "ProductCode", .LinkExpressie = "Actief1 And Min > 1"})
                   Finally
                       ' Restored in Finally, so a failing copy does not leave the thread in the
                       ' other culture for later tests.
                       Threading.Thread.CurrentThread.CurrentCulture = Culture
                   End Try
                   ' There are two nutrient rules, and each is linked to the one composition row
                   ' that qualifies, so 101 appears once per rule.
                   Assert.Equal({"101", "101"}, LinkedValues(Html))
               End Sub)
    End Sub

    ' Past 99999 bytes (a long title here) the clipboard header's offsets still count the whole text.
    <Fact>
    Public Sub ClipboardOffsetsOfAnHtmlCopyOverAHundredThousandBytes()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' A 100000-character title pushes the copy past 99999 bytes, where the offsets
                   ' need one more digit.
                   Dim Html = CopyWithLayout(New Struc_LayoutGlobal With {.BasisTabel = "Samenstelling", .Titel = New String("x"c, 100000)}, Field("Omschrijving"))
                   ' Reads the number after a header name such as EndHTML:. The header gives byte
                   ' offsets into the whole text.
                   Dim Offset = Function(Name As String) CInt(Text.RegularExpressions.Regex.Match(Html, Name & ":(\d+)").Groups(1).Value)
                   ' EndHTML must equal the UTF-8 length of the whole copy.
                   Assert.Equal(Text.Encoding.UTF8.GetByteCount(Html), Offset("EndHTML"))
                   ' Substring counts characters while StartHTML counts bytes. They agree here
                   ' because everything before <HTML> is ASCII.
                   Assert.Equal("<HTML>", Html.Substring(Offset("StartHTML"), 6))
                   ' EndFragment must fall after the table's closing tag; only whitespace may come
                   ' between them.
                   Assert.EndsWith("</TABLE>", Html.Substring(0, Offset("EndFragment")).TrimEnd())
               End Sub)
    End Sub

    <Fact>
    Public Sub SyntaxErrorInTheSelectionShowsTheErrorAndCopiesNoRows()
        Ui.Run(Sub()
                   TwoRowsAndTwoRules()
                   ' The expression ends right after its operator, which makes it a syntax error.
                   Dim Html = CopyWithLayout("HvUsrT >", Field("HvUsrT"))
                   ' The error is shown as a message, and the copy still returns HTML, just with
                   ' no data rows.
                   Assert.StartsWith("Fout in expressie.", Ui.Messages.Last)
                   Assert.Equal(0, DataRows(Html))
               End Sub)
    End Sub

    ' Through the designer as the user opens it. The steps run as a posted call inside its modal loop, so
    ' the field dialog they open gets its answer from FieldAnswer; the designer is closed from a later tick.
    Private Shared FieldAnswer As Action(Of cls_PropertyBox)

    Private Shared Sub InDesigner(ByVal Opener As ToolStripItem, ByVal Steps As Action(Of frm_LayoutDesigner))
        ' Flags shared with the dialog handler. Started keeps the steps from being posted twice,
        ' Done marks them finished, and Closed keeps the close from being scheduled twice.
        Dim Started As Boolean = False, Done As Boolean = False, Closed As Boolean = False
        Ui.DialogHandler = Sub(f)
                               ' The answer is taken and cleared, so it serves exactly one field
                               ' dialog. A later field dialog with no new answer is left alone.
                               If TypeOf f Is frm_LayoutDesignerFieldAdd AndAlso FieldAnswer IsNot Nothing Then
                                   Dim Answer = FieldAnswer
                                   FieldAnswer = Nothing
                                   ' Posted, so it runs inside the field dialog's own modal loop
                                   ' after the dialog is shown. OK then closes the dialog.
                                   f.BeginInvoke(Sub()
                                                     Answer(CType(f, frm_LayoutDesignerFieldAdd).pbox_NewField)
                                                     CType(f, frm_LayoutDesignerFieldAdd).pbox_NewField.tool_OK.PerformClick()
                                                 End Sub)
                               ElseIf TypeOf f Is frm_LayoutDesigner Then
                                   ' The handler runs again on later ticks. Once the steps are
                                   ' done, the designer is closed exactly once, through
                                   ' Ui.OutsideDoEvents.
                                   If Done AndAlso Not Closed Then Closed = True : Ui.OutsideDoEvents(AddressOf f.Close)
                                   ' While pnlDoorman is still visible the designer is not ready,
                                   ' so the steps wait for a later call.
                                   If Started OrElse CType(f, frm_LayoutDesigner).pnlDoorman.Visible Then Exit Sub ' Shown hides it last
                                   Started = True
                                   ' Done is set in Finally, so the designer is still closed when
                                   ' a step throws.
                                   f.BeginInvoke(Sub()
                                                     Try
                                                         Steps(CType(f, frm_LayoutDesigner))
                                                     Finally
                                                         Done = True
                                                     End Try
                                                 End Sub)
                               ElseIf Not TypeOf f Is frm_LayoutDesignerFieldAdd Then
                                   ' Any other dialog is closed at once. The steps choose their
                                   ' folder by setting dlgFolder.SelectedPath beforehand.
                                   f.Close() ' the folder dialog keeps the folder it was opened on
                               End If
                           End Sub
        ' The designer opens modally, so this call returns only after the handler has closed it.
        Opener.PerformClick()
    End Sub

    ''' <summary>Selects the property row and picks the value in the list beside it.</summary>
    Private Shared Sub Pick(ByVal Box As cls_PropertyBox, ByVal Row As Integer, ByVal Value As String)
        ' Selecting the property row offers its choices in lvListSelector. The value is matched on
        ' the second column (First throws if it is absent), and Enter confirms it.
        Box.LvProperties.ItemSelectAndFocus(Row)
        Box.lvListSelector.ItemSelectAndFocus(Box.lvListSelector.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = Value).Index)
        Jobs.Press(Box.lvListSelector, Keys.Enter)
    End Sub

    <Fact>
    Public Sub LayoutTitleTypedWithNoLayoutFileRowSelected()
        Ui.Run(Sub()
                   Dim Titel As String = Nothing
                   InDesigner(TORVIBEX.My.MyProject.Forms.frm_Start.tool_lay,
                              Sub(d)
                                  ' A fresh folder for this test, so no layout file from another
                                  ' test is listed.
                                  d.dlgFolder.SelectedPath = IO.Directory.CreateDirectory("layouts-titel").FullName
                                  d.pbox_LayoutFiles.tool_Folder.PerformClick()
                                  d.pbox_LayoutFiles.tool_Add.PerformClick()
                                  ' The new file row is deselected, so the title is typed while no
                                  ' layout-file row is selected.
                                  d.pbox_LayoutFiles.lvObj.SelectedIndices.Clear()
                                  ' Property row 3 is the title, and column 2 holds its value.
                                  d.pbox_LayoutFiles.LvProperties.ItemSelectAndFocus(3)
                                  Jobs.TypeInCell(d.pbox_LayoutFiles.LvProperties, 2, "Lunch")
                                  ' Read before saving, from a new designer object, to show the
                                  ' typed title already sits in the shared layout settings.
                                  Titel = New cls_LayoutDesigner().LayoutGlobalGet.Titel
                                  d.pbox_LayoutFiles.tool_Save.PerformClick()
                              End Sub)
                   Assert.Equal("Lunch", Titel)
               End Sub)
    End Sub

    <Fact>
    Public Sub NewLayoutSavedAndLoadedKeepsItsColumnsAndCopiesALinePerRowAndNutrient()
        ' Both strings hold quotes, and the selection also holds an apostrophe. The test reads
        ' them back unchanged after saving and loading.
        Dim Selection = "Omschrijving <> ""Appel"" ' alle rijen", Link = "NutrientCode <> ""FOL"""
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   TwoRowsAndTwoRules()
                   InDesigner(f.cm_KopierenTabel_HTML_Layout,
                              Sub(d)
                                  d.dlgFolder.SelectedPath = IO.Path.GetFullPath("layouts")
                                  IO.Directory.CreateDirectory(d.dlgFolder.SelectedPath)
                                  d.pbox_LayoutFiles.tool_Folder.PerformClick()
                                  d.pbox_LayoutFiles.tool_Add.PerformClick()
                                  ' Row 2 takes the base table, row 3 the title, and row 5 the
                                  ' selection expression typed into txtRTBox.
                                  Pick(d.pbox_LayoutFiles, 2, "Samenstelling")
                                  d.pbox_LayoutFiles.LvProperties.ItemSelectAndFocus(3)
                                  Jobs.TypeInCell(d.pbox_LayoutFiles.LvProperties, 2, "Maaltijd één")
                                  d.pbox_LayoutFiles.LvProperties.ItemSelectAndFocus(5)
                                  d.pbox_LayoutFiles.txtRTBox.Text = Selection
                                  ' Each answer is used by the next field dialog that the Add tool
                                  ' opens.
                                  FieldAnswer = Sub(b) Pick(b, 0, "Omschrijving")
                                  d.pbox_Cols.tool_Add.PerformClick()
                                  FieldAnswer = Sub(b)
                                                    ' The second answer selects item 1 of lvObj, then
                                                    ' picks the link table and link field, and names the
                                                    ' column Eiwit in property row 0.
                                                    b.lvObj.ItemSelectAndFocus(1)
                                                    Pick(b, 2, "Nutriënten")
                                                    Pick(b, 3, "HvUsrT")
                                                    b.LvProperties.ItemSelectAndFocus(0)
                                                    Jobs.TypeInCell(b.LvProperties, 2, "Eiwit")
                                                End Sub
                                  d.pbox_Cols.tool_Add.PerformClick()
                                  ' Property row 5 of the second column takes the link expression.
                                  d.pbox_Cols.lvObj.ItemSelectAndFocus(1)
                                  d.pbox_Cols.LvProperties.ItemSelectAndFocus(5)
                                  d.pbox_Cols.txtRTBox.Text = Link
                                  d.pbox_LayoutFiles.tool_Save.PerformClick()
                              End Sub)
                   ' As after a restart: nothing of the layout left in memory.
                   Dim Lay As New cls_LayoutDesigner
                   ' Both parts of the shared layout are cleared, so the second opening depends
                   ' only on the saved file.
                   Lay.LayoutColumnsClear()
                   Lay.LayoutGlobalClear()
                   Dim Names As String() = Nothing
                   InDesigner(f.tool_lay, Sub(d)
                                              ' Column 3 of the column list holds the name shown
                                              ' for each column.
                                              Names = d.pbox_Cols.lvObj.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray
                                              ' The clipboard button copies using the layout
                                              ' loaded from the file.
                                              d.tool_ClipBoard.PerformClick()
                                          End Sub)
                   Assert.Equal({"Omschrijving", "Eiwit"}, Names)
                   Assert.Equal(Selection, Lay.LayoutGlobalGet.SelectieExpressie)
                   Assert.Equal("Maaltijd één", Lay.LayoutGlobalGet.Titel)
                   Assert.Equal(Link, Lay.LayoutColumnGet(2).LinkExpressie)
                   Dim Html = Text.Encoding.UTF8.GetString(CType(Clipboard.GetData(DataFormats.Html), IO.MemoryStream).ToArray)
                   ' Each of the two rows is copied once for each nutrient line the link keeps
                   ' (PROT and NA, none being FOL), which gives four data rows and Ei gekookt
                   ' twice.
                   Assert.Equal(4, DataRows(Html))
                   Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Html, ">Ei gekookt</TD>").Count)
                   ' The title contains é, so its byte count differs from its character count.
                   ' EndHTML must still match the UTF-8 bytes.
                   Assert.Equal(Text.Encoding.UTF8.GetByteCount(Html), CInt(Text.RegularExpressions.Regex.Match(Html, "EndHTML:(\d+)").Groups(1).Value))
               End Sub)
    End Sub

End Class
