' Copying the selected composition rows through the copy menu (Ctrl+numpad Plus in the list).
Public Class CopyTests

    ''' <summary>Two composition rows selected, the copy menu opened as the list's shortcut does, one item clicked.</summary>
    Private Shared Function CopyTwoRows(ByVal Item As Func(Of TORVIBEX.frm_Start, ToolStripMenuItem), ByVal Format As String) As String
        Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
        Jobs.NewWorksheet()
        Jobs.AddProduct("101")
        Jobs.AddProduct("104")
        ' Every row is selected so both products end up in the copied table.
        For Each Row As ListViewItem In f.uctl_lv_Samenstelling.Items
            Row.Selected = True
        Next
        ' Ctrl+numpad Plus in the list is the shortcut that opens cm_copyToMenu, which the
        ' assertion confirms is visible.
        Jobs.Press(f.uctl_lv_Samenstelling, Keys.Control Or Keys.Add)
        Assert.True(f.cm_copyToMenu.Visible)
        Item(f).PerformClick()
        f.cm_copyToMenu.Close()
        ' The clipboard entry in Format is read back as a MemoryStream and decoded as UTF-8. CType
        ' throws if the data is stored in another form.
        Return Text.Encoding.UTF8.GetString(CType(Clipboard.GetData(Format), IO.MemoryStream).ToArray)
    End Function

    <Fact>
    Public Sub CsvWithHeadersHoldsTheHeaderAndBothRows()
        Ui.Run(Sub()
                   ' The CSV holds a header line and one line per row. Fields are separated by
                   ' semicolons and rows are numbered from 1.
                   Dim Lines = CopyTwoRows(Function(f) f.cm_KopierenTabel_CSV_Alles, DataFormats.CommaSeparatedValue).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                   Assert.Equal(3, Lines.Length)
                   Assert.StartsWith("#;Product code;Omschrijving;St;", Lines(0))
                   Assert.StartsWith("1;101;Volkorenbrood;", Lines(1))
                   Assert.StartsWith("2;104;Appel;", Lines(2))
               End Sub)
    End Sub

    <Fact>
    Public Sub HtmlWithoutHeadersHoldsJustTheTwoRows()
        Ui.Run(Sub()
                   Dim Html = CopyTwoRows(Function(f) f.cm_KopierenTabel_HTML_zonder_Koppen, DataFormats.Html)
                   ' Only rows that start with three cells match the pattern, and group 3 holds
                   ' the third cell, the description.
                   Dim Rows = Text.RegularExpressions.Regex.Matches(Html, "<TR><TD>(.*?)</TD><TD>(.*?)</TD><TD>(.*?)</TD>")
                   Assert.Equal({"Volkorenbrood", "Appel"}, Rows.Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(3).Value))
               End Sub)
    End Sub

    ' The rules list copies nothing: the text item puts an empty value on the clipboard.
    <Fact>
    Public Sub TextFromTheRulesListIsEmpty()
        Ui.Run(Sub()
                   Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                   ' The clipboard is first filled with "oud", so the empty result shows the copy
                   ' overwrote it rather than leaving it untouched.
                   Clipboard.SetText("oud")
                   Jobs.Press(f.uctl_lv_Rekenregels, Keys.Control Or Keys.Add)
                   f.cm_KopierenTabel_Tekst_Alles.PerformClick()
                   f.cm_copyToMenu.Close()
                   Assert.Equal("", Clipboard.GetText())
               End Sub)
    End Sub

End Class
