' Open another database from the menu; a file that is not a database keeps the old one; the nutrients panel
' is refilled from the new one.
Public Class DatabaseTests

    <Fact>
    Public Sub AnotherDatabaseReloadsTheListsAndAFileThatIsNoDatabaseKeepsTheOldOne()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Dim Sample As String = IO.Path.GetFullPath("nevo_sample.db")
                   ' The file has a database extension but holds plain text, so opening it must
                   ' fail with a message and leave the product list unchanged.
                   IO.File.WriteAllText("geen_database.mdb", "dit is geen database")
                   Ui.DialogHandler = Jobs.PickFile(IO.Path.GetFullPath("geen_database.mdb"))
                   f.cmi_Database.PerformClick()
                   Assert.Contains("De database kan niet worden geopend.", Ui.Messages.Last)
                   ' Seven is the product count of the sample database loaded at start. It is
                   ' still seven after the failed open, so the old database stayed in use.
                   Assert.Equal(7, f.uctl_lv_producten.Items.Count)

                   ' This copy of the sample has its nutrient rows above product code 103 deleted,
                   ' which leaves three products in the list.
                   Dim Second As String = Ui.BuildSampleDatabase(IO.Path.GetFullPath("tweede.mdb"), "delete from NutrientGehaltes where productcode > ?", 103)
                   Ui.DialogHandler = Jobs.PickFile(Second)
                   f.cmi_Database.PerformClick()
                   Assert.Equal(3, f.uctl_lv_producten.Items.Count)

                   ' Opening the sample again brings back the seven products, so the tests that
                   ' follow start from the same data.
                   Ui.DialogHandler = Jobs.PickFile(Sample)
                   f.cmi_Database.PerformClick()
                   Assert.Equal(7, f.uctl_lv_producten.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnotherDatabaseRefillsTheNutrientsOfTheSelectedRow()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "100")
                   f.ActiveControl = f.uctl_lv_Samenstelling
                   Jobs.ClickRows(f.uctl_lv_Samenstelling, 0)
                   Jobs.NutrientsWritten()
                   Dim Sample As String = IO.Path.GetFullPath("nevo_sample.db")
                   ' The copy sets PROT of product 101 to 12. With 100 g entered for that product,
                   ' the PROT total in the nutrients panel must read 12 once the panel is
                   ' refilled.
                   Ui.DialogHandler = Jobs.PickFile(Ui.BuildSampleDatabase(IO.Path.GetFullPath("eiwitrijk.mdb"), "update NutrientGehaltes set PROT = ? where productcode = 101", 12))
                   Try
                       f.cmi_Database.PerformClick()
                       Jobs.NutrientsWritten()
                       Assert.Equal(12.0, CDbl(f.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text = "PROT").SubItems(LvCols.Nutrienten_HoeveelheidInvoerTotaal).Text), 5)
                   Finally
                       ' This runs even when the assertion fails, so the sample database is loaded
                       ' again for the other tests.
                       Ui.DialogHandler = Jobs.PickFile(Sample)
                       f.cmi_Database.PerformClick()
                   End Try
               End Sub)
    End Sub

End Class
