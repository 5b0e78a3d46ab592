' Worksheets, printing, kept column widths: the program's own load/save subs (called with a path, as
' its handlers do after the file dialog), the print preview with the PDF printer, the configuration window.
Public Class WorksheetTests

    Private Shared Function Rows(ByVal lv As ListView, ParamArray ByVal Cols() As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", Cols.Select(Function(c) i.SubItems(c).Text))).ToArray
    End Function

    <Fact>
    Public Sub SlwxSavedInADottedFolderOpensAfterNewWithTheSameWorksheet()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("101")
                   Jobs.TypeInCell(f.uctl_lv_Samenstelling, LvCols.Samenstelling_HoeveelheidIngesteld, "200")
                   Jobs.AddProduct("107")
                   Jobs.NutrientsWritten()
                   For Each Code In {"PROT", "FOL"}
                       f.uctl_Lv_Nutrienten.SelectedItems.Clear()
                       f.uctl_Lv_Nutrienten.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(LvCols.Nutrienten_Nutrientcode).Text = Code).Selected = True
                       f.tool_Regels_Add_Nutrient.PerformClick()
                   Next
                   Ui.DialogHandler = Sub(d)
                                          Dim p = CType(d, frm_WerkbladProperties)
                                          p.txtWerkblad_Oms1.Text = "Ontbijt"
                                          p.txtWerkblad_Oms2.Text = "Week 3"
                                          p.btnOk.PerformClick()
                                      End Sub
                   f.tool_Werkblad_Properties.PerformClick()
                   Dim Samenstelling = Rows(f.uctl_lv_Samenstelling, 1, 2, 3, 4, 5)
                   Dim Regels = Rows(f.uctl_lv_Rekenregels, 1, 2, 10)
                   Dim Bestand = IO.Path.Combine(IO.Directory.CreateDirectory("werk.bladen").FullName, "ontbijt.slwx")

                   f.BewarenWerkblad(Bestand, False)
                   Assert.DoesNotContain("Samenstelling", IO.File.ReadAllText(Bestand))
                   Jobs.NewWorksheet()
                   Assert.Empty(f.uctl_lv_Samenstelling.Items)
                   f.LadenWerkblad(Bestand)

                   Assert.Equal({"101|Volkorenbrood|1|200.0|200.0", "107|Ei gekookt|1||"}, Rows(f.uctl_lv_Samenstelling, 1, 2, 3, 4, 5))
                   Assert.Equal(Samenstelling, Rows(f.uctl_lv_Samenstelling, 1, 2, 3, 4, 5))
                   Assert.Equal({"PROT|Eiwit|g", "FOL|Foliumzuur|µg"}, Rows(f.uctl_lv_Rekenregels, 1, 2, 10))
                   Assert.Equal(Regels, Rows(f.uctl_lv_Rekenregels, 1, 2, 10))
                   Assert.Equal({"Ontbijt", "Week 3", Bestand}, {Werkblad.Omschrijving, Werkblad.Omschrijving1, f.lblBestandNaam.Text})
               End Sub)
    End Sub

    <Fact>
    Public Sub PlainSlwSaveIsRefusedUnderTheFreeLicence()
        Ui.Run(Sub()
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("104")
                   Dim Geannuleerd As Boolean = False
                   TORVIBEX.My.MyProject.Forms.frm_Start.BewarenWerkblad("appel.slw", False, Geannuleerd)
                   Assert.StartsWith("Het uitvoer-filter dat u heeft gekozen is niet aanwezig", Ui.Messages.Last)
                   Assert.True(Geannuleerd)
                   Assert.False(IO.File.Exists("appel.slw"))
               End Sub)
    End Sub

    ' A save that writes nothing (a folder that isn't there, an extension without a format) counts as cancelled and
    ' keeps the worksheet marked as changed; leaving by the menu with Yes and a cancelled file dialog keeps the
    ' window open.
    <Fact>
    Public Sub ASaveThatWritesNothingKeepsTheWorksheetChanged()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Jobs.NewWorksheet()
                   Jobs.AddProduct("104")
                   Dim Label = f.lblBestandNaam.Text
                   For Each Bestand In {IO.Path.Combine("geen-map", "appel.slwx"), "appel.txt"}
                       Dim Geannuleerd As Boolean = False
                       Werkblad.Gewijzigd = True
                       f.BewarenWerkblad(Bestand, False, Geannuleerd)
                       Assert.True(Geannuleerd AndAlso Werkblad.Gewijzigd, Bestand)
                       Assert.Equal(Label, f.lblBestandNaam.Text)
                   Next
                   ' No file name yet: Yes opens the file dialog, which is cancelled.
                   Werkblad.BestandNaam = ""
                   Ui.Answer = "Yes"
                   f.cmi_Aflsuiten.PerformClick()
                   Assert.True(f.Visible AndAlso Werkblad.Gewijzigd)
               End Sub)
    End Sub

    ''' <summary>Loads a copy of the sample .slw after New; returns its path.</summary>
    Private Shared Function LoadSample() As String
        Jobs.NewWorksheet()
        Dim Blad As String = IO.Path.GetFullPath("lunch.slw")
        IO.File.Copy(Ui.SourceFile("tests/Data/sample.slw"), Blad, True)
        TORVIBEX.My.MyProject.Forms.frm_Start.LadenWerkblad(Blad)
        Return Blad
    End Function

    ''' <summary>The text of the PDF that the PDF printer wrote (to ~/PDF) since Started and that holds Marker.</summary>
    Private Shared Function PrintedText(ByVal Started As Date, ByVal Marker As String) As String
        Dim PdfFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim Deadline = Now.AddSeconds(30)
        Do While Now < Deadline
            Threading.Thread.Sleep(500)
            For Each Pdf In If(IO.Directory.Exists(PdfFolder), IO.Directory.GetFiles(PdfFolder, "*.pdf"), {})
                If IO.File.GetLastWriteTime(Pdf) < Started Then Continue For
                Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim t = p.StandardOutput.ReadToEnd()
                If t.Contains(Marker) Then IO.File.Delete(Pdf) : Return t
            Next
        Loop
        Return Nothing
    End Function

    ' The sample .slw selects Volkorenbrood (2 x 35 g) and Appel (150 g), not Bier pils; the preview's report is
    ' printed to the PDF printer (cups-pdf writes it to ~/PDF) and read back with pdftotext.
    <Fact>
    Public Sub CompositionReportHoldsTheSelectedRowsAndTheirTotal()
        Dim Blad As String = Nothing
        Dim Started = Now.AddSeconds(-1)
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   Blad = LoadSample()
                   Dim Ticks As Integer = 0
                   Ui.DialogHandler = Sub(d)
                                          Ticks += 1
                                          If d.Text = "Samenstelling voorbeeld" Then CType(d, frm_PrintPreview).tool_print.PerformClick()
                                          If Ticks > 100 Then d.Close()
                                      End Sub
                   f.tool_Printen_Samenstelling.PerformClick()
               End Sub)
        Dim Text As String = PrintedText(Started, Blad)
        Assert.NotNull(Text)
        Assert.Matches("1 +101 ?Volkorenbrood +2 +35\.0 ?g +70\.0 ?g", Text)
        Assert.Matches("2 +104 ?Appel +1 +150\.0 ?g +150\.0 ?g", Text)
        Assert.Matches("Totaal ingevoerd gewicht : +220\.0 g", Text)
        Assert.DoesNotContain("Bier", Text)
    End Sub

    ' Caption, column header and the two selected rows make 4 lines a part, 5 with a total: with at most 3 a page,
    ' each break falls after a part's last selected row. The next page starts the next part; no caption and column
    ' header are printed again for the unselected Bier pils row, and no page follows the last part.
    <Fact>
    Public Sub CompositionReportThatBreaksAfterAPartsLastSelectedRowStartsTheNextPart()
        Dim Started = Now.AddSeconds(-1)
        Ui.Run(Sub()
                   Dim ini As New IniFile("config.ini")
                   ini.WriteInteger("Printing", "MaxDetailRows", 3)
                   LoadSample()
                   Ui.AnswerEach(Sub(d)
                                     Ui.WaitFor(Function() d.Text = "Samenstelling voorbeeld")
                                     CType(d, frm_PrintPreview).tool_print.PerformClick()
                                 End Sub)
                   Try
                       TORVIBEX.My.MyProject.Forms.frm_Start.tool_Printen_Samenstelling.PerformClick()
                   Finally
                       ini.WriteInteger("Printing", "MaxDetailRows", 55)
                   End Try
               End Sub)
        Dim Text As String = PrintedText(Started, "lunch.slw")
        For Each Caption In {"L01 :", "L02 :", "L03 :"}
            Assert.Single(Text.Split(ChrW(12)), Function(Page) Page.Contains(Caption))
        Next
        Assert.Contains("Pagina 3/3", Text)
    End Sub

    ' A description changed from the preview's properties button is in the preview and in the printed report.
    <Fact>
    Public Sub PrintAfterThePreviewsPropertiesHasTheNewDescription()
        Dim Started = Now.AddSeconds(-1)
        Ui.Run(Sub()
                   LoadSample()
                   Ui.AnswerEach(Sub(d)
                                     If TypeOf d Is frm_WerkbladProperties Then
                                         CType(d, frm_WerkbladProperties).txtWerkblad_Oms1.Text = "Avondeten"
                                         CType(d, frm_WerkbladProperties).btnOk.PerformClick()
                                     Else
                                         Ui.WaitFor(Function() d.Text = "Samenstelling voorbeeld")
                                         CType(d, frm_PrintPreview).tool_werkblad_properties.PerformClick()
                                         CType(d, frm_PrintPreview).tool_print.PerformClick()
                                     End If
                                 End Sub)
                   TORVIBEX.My.MyProject.Forms.frm_Start.tool_Printen_Samenstelling.PerformClick()
               End Sub)
        Assert.NotNull(PrintedText(Started, "Avondeten"))
    End Sub

    <Fact>
    Public Sub ConfigurationWindowKeepsAColumnWidth()
        Ui.Run(Sub()
                   Dim Breedte As Integer = 0
                   Ui.DialogHandler = Sub(d)
                                          CType(d, frm_Configuratie).uctl_lv_Config.Columns(1).Width = 217
                                          d.Close()
                                      End Sub
                   TORVIBEX.My.MyProject.Forms.frm_Start.tool_settings.PerformClick()
                   Ui.DialogHandler = Sub(d)
                                          Breedte = CType(d, frm_Configuratie).uctl_lv_Config.Columns(1).Width
                                          d.Close()
                                      End Sub
                   TORVIBEX.My.MyProject.Forms.frm_Start.tool_settings.PerformClick()
                   Assert.Equal(217, Breedte)
               End Sub)
    End Sub

End Class
