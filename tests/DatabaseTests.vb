' J17: open another database from the menu; a file that is not a database keeps the old one.
Public Class DatabaseTests

    <Fact>
    Public Sub AnotherDatabaseReloadsTheListsAndAFileThatIsNoDatabaseKeepsTheOldOne()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Dim Sample As String = IO.Path.GetFullPath("nevo_sample.db")
                   IO.File.WriteAllText("geen_database.mdb", "dit is geen database")
                   Ui.DialogHandler = Jobs.PickFile(IO.Path.GetFullPath("geen_database.mdb"))
                   f.cmi_Database.PerformClick()
                   Assert.Contains("De database kan niet worden geopend.", Ui.Messages.Last)
                   Assert.Equal(7, f.uctl_lv_producten.Items.Count)

                   Dim Second As String = Ui.BuildSampleDatabase(IO.Path.GetFullPath("tweede.mdb"), "delete from NutrientGehaltes where productcode > ?", 103)
                   Ui.DialogHandler = Jobs.PickFile(Second)
                   f.cmi_Database.PerformClick()
                   Assert.Equal(3, f.uctl_lv_producten.Items.Count)

                   Ui.DialogHandler = Jobs.PickFile(Sample)
                   f.cmi_Database.PerformClick()
                   Assert.Equal(7, f.uctl_lv_producten.Items.Count)
               End Sub)
    End Sub

End Class
