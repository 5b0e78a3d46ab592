' Prints the rows of frm_Start.uctl_lv_Samenstelling as two consecutive tables through the
' PrintDocument BeginPrint and PrintPage events. BeginPrint resets the page counter and report
' part, and decides whether real date and page-of-total text can be shown. PrintPage is raised
' once per page and resumes from _ReportPart and _RowIndex, which persist between calls. Each page
' repeats the same heading block, continues the current table, and may start the second table on
' the same page once the first ends. LPrint and RPrint draw left- and right-aligned text inside
' fixed-width columns.
Imports System.Drawing.Printing

Public Class cls_PrintRekenregels
    Inherits PrintDocument
    Private _Pagina As Integer = 0
    ''' <summary>
    ''' Index of the next list item to print in the current part; set at a page break and reset to 0
    ''' when a part finishes.
    ''' </summary>
    Private _RowIndex As Integer = 0
    Private _HeaderFont As Font
    Private _HeaderDetailFont As Font
    Private _DetailFont As Font
    Private _ColHeader As Font
    ''' <summary>
    ''' Right edge of the table area: both tables' column widths sum to 755, so starting at the 25
    ''' left margin the last column ends exactly at 780.
    ''' </summary>
    Private _MaxPrintWidth As Integer = 780
    Private _LeftMargin As Integer = 25
    Private _TopMargin As Integer = 25
    ''' <summary>
    ''' Tested with &gt;, so a page holds 56 counted lines, the column header included: header plus
    ''' 55 rows on page 1.
    ''' </summary>
    Private _MaxDetailRows As Integer = 55
    ''' <summary>
    ''' 0 while the first table prints, 1 for the second, 2 once both are done.
    ''' </summary>
    Private _ReportPart As Integer = 0
    ''' <summary>
    ''' Set to the last page number when a run finishes, so only a later run of the same instance
    ''' knows the total.
    ''' </summary>
    Private _MaxPagina As Integer = 0
    Private _MaxPaginaSet As Boolean = False

    ''' <summary>
    ''' Runs before the first PrintPage of every run. On a first run _MaxPagina is still 0, so the
    ''' header shows placeholder text instead of the date and page count.
    ''' </summary>
    Private Sub Rekenregels_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeginPrint
        _HeaderFont = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold, GraphicsUnit.Point)
        _HeaderDetailFont = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold, GraphicsUnit.Point)
        _ColHeader = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold, GraphicsUnit.Point)
        _DetailFont = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Regular, GraphicsUnit.Point)
        _Pagina = 1
        _ReportPart = 0
        If _MaxPagina > 0 Then
            _MaxPaginaSet = True
        Else
            _MaxPaginaSet = False
        End If
    End Sub

    ''' <summary>
    ''' Worked example with 100 items: page 1 prints the header and items 0-54 (detailrow reaches
    ''' 56). Page 2 prints items 55-99, then the second table's gap, header and items 0-7. Page 3
    ''' prints items 8-61, and page 4 prints items 62-99, giving _MaxPagina = 4.
    ''' </summary>
    Private Sub Rekenregels_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Me.PrintPage
        Dim y As Single = 0
        Dim x As Single = 0
        Dim w As Integer = 0
        Dim line As Single = 0
        Dim sb As SolidBrush
        Dim sb_grey As SolidBrush
        sb = New SolidBrush(Color.LightGray)
        sb_grey = New SolidBrush(Color.Silver)

        Dim detailrow As Integer = 0

        x = _LeftMargin
        y = _TopMargin
        LPrint(x, y, _MaxPrintWidth, "Prireza's Nutriënten Rekenaar, Voorjaar 2021", _HeaderDetailFont, e)
        ' Height of one header-detail line, used to step down between heading lines.
        line = e.Graphics.MeasureString("X", _HeaderDetailFont).Height
        Dim tmp As Single = e.Graphics.MeasureString("X", _HeaderFont).Height
        If _MaxPaginaSet = True Then
            ' Now is converted to its default date-time text here.
            RPrint(_MaxPrintWidth - 250, y, 250, Now, _HeaderDetailFont, e)
            RPrint(_MaxPrintWidth - 250, y + line, 250, "Pagina " & _Pagina.ToString & "/" & _MaxPagina.ToString, _HeaderDetailFont, e)
        Else
            RPrint(_MaxPrintWidth - 250, y, 250, "{Print Datum}", _HeaderDetailFont, e)
            RPrint(_MaxPrintWidth - 250, y + line, 250, "{Pagina Indicator}", _HeaderDetailFont, e)
        End If


        ' Heading positions are fixed offsets from the top margin rather than accumulated from the
        ' lines above.
        y = _TopMargin + 30
        LPrint(x, y, _MaxPrintWidth, "Macronutriënten", _HeaderFont, e)
        tmp = e.Graphics.MeasureString("X", _HeaderFont).Height
        y = y + tmp
        y = y + line

        LPrint(x, y, _MaxPrintWidth, "Werkblad: ", _DetailFont, e)
        y = y + line
        LPrint(x, y, _MaxPrintWidth, mod_common.Werkblad.BestandNaam, _DetailFont, e)

        ' Tables always start at y = 175, whatever height the heading block took.
        y = _TopMargin + 150
        detailrow = 0

        If _ReportPart = 0 Then
            ' Grey band behind the column headers, spanning from the left margin to
            ' _MaxPrintWidth.
            e.Graphics.FillRectangle(sb_grey, New Rectangle(_LeftMargin, y, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _ColHeader).Height))

            Dim txt As String = ""
            x = _LeftMargin
            txt = "#"
            w = 30
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Product code"
            w = 100
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Omschrijving"
            w = 300
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Aantal"
            w = 75
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Hoevh pst"
            w = 125
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Hoevh tot"
            w = 125
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            y = y + e.Graphics.MeasureString(txt.ToString, _ColHeader).Height
            detailrow = detailrow + 1

            ' Starts at _RowIndex, so a continuation page picks up where the previous page broke
            ' off.
            For i As Integer = _RowIndex To frm_Start.uctl_lv_Samenstelling.Items.Count - 1
                ' True for odd i. Shading follows the item index rather than the printed position,
                ' so the stripe pattern carries on unchanged across pages.
                If Int(i / 2) * 2 <> i Then
                    e.Graphics.FillRectangle(sb, New Rectangle(_LeftMargin, y, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _DetailFont).Height))
                End If
                x = _LeftMargin
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(0).Text
                w = 30
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(1).Text
                w = 100
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(2).Text
                w = 300
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(3).Text
                w = 75
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(4).Text
                ' SubItems(12) is appended after a space to both quantity columns.
                txt = txt & " " & frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(12).Text
                w = 125
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(5).Text
                txt = txt & " " & frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(12).Text
                w = 125
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w

                ' Advances by the height of the last column's text measured in the detail font.
                y = y + e.Graphics.MeasureString(txt.ToString, _DetailFont).Height

                detailrow = detailrow + 1
                ' The page is full. The next PrintPage call resumes at item i + 1 in the same
                ' part.
                If detailrow > _MaxDetailRows Then
                    _RowIndex = i + 1
                    _Pagina = _Pagina + 1
                    e.HasMorePages = True
                    Exit Sub
                End If
            Next
            ' Reached only when every item was printed. The second table then starts on this same
            ' page.
            _ReportPart = _ReportPart + 1
            _RowIndex = 0
        End If
        If _ReportPart = 1 Then
            ' With the fixed start of 175, y is always above 150 here, so a blank header-height
            ' line separates the second table from whatever precedes it.
            If y > 150 Then
                y = y + e.Graphics.MeasureString("X", _ColHeader).Height
                detailrow = detailrow + 1
            End If
            e.Graphics.FillRectangle(sb_grey, New Rectangle(_LeftMargin, y, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _ColHeader).Height))

            Dim txt As String = ""
            x = _LeftMargin
            txt = "#"
            w = 30
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Product code"
            w = 100
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Omschrijving"
            w = 300
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Min"
            w = 75
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Actief"
            w = 50
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Max"
            w = 75
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Actief"
            w = 50
            LPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            txt = "Hoevh. opt"
            w = 75
            RPrint(x, y, w, txt, _ColHeader, e)

            x = x + w
            y = y + e.Graphics.MeasureString(txt.ToString, _ColHeader).Height
            detailrow = detailrow + 1

            For i As Integer = _RowIndex To frm_Start.uctl_lv_Samenstelling.Items.Count - 1
                If Int(i / 2) * 2 <> i Then  ' odd zebra strips
                    e.Graphics.FillRectangle(sb, New Rectangle(_LeftMargin, y, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _DetailFont).Height))
                End If
                x = _LeftMargin
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(0).Text
                w = 30
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(1).Text
                w = 100
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(2).Text
                w = 300
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                ' The Min value prints only when SubItems(7) is "Ja"; the flag text itself appears
                ' in the next column.
                If frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(7).Text = "Ja" Then
                    txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(6).Text
                    txt = txt & " " & frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(12).Text
                Else
                    txt = ""
                End If
                w = 75
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(7).Text
                w = 50
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                ' Same rule for Max, controlled by SubItems(9).
                If frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(9).Text = "Ja" Then
                    txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(8).Text
                    txt = txt & " " & frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(12).Text
                Else
                    txt = ""
                End If
                w = 75
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(9).Text
                w = 50
                LPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                txt = frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(11).Text
                txt = txt & " " & frm_Start.uctl_lv_Samenstelling.Items(i).SubItems(12).Text
                w = 75
                RPrint(x, y, w, txt, _DetailFont, e)

                x = x + w
                ' This table advances by a fixed "X" height, not by the measured text of the row.
                y = y + e.Graphics.MeasureString("X", _DetailFont).Height

                detailrow = detailrow + 1
                If detailrow > _MaxDetailRows Then
                    _RowIndex = i + 1
                    _Pagina = _Pagina + 1
                    e.HasMorePages = True
                    Exit Sub
                End If
            Next
            _ReportPart = _ReportPart + 1
            _RowIndex = 0

        End If
        ' Reached only after both parts are done. Storing the page number lets the next run print
        ' "Pagina n/m".
        e.HasMorePages = False
        _MaxPagina = _Pagina
    End Sub

    ''' <summary>
    ''' Draws text in a rectangle w wide and one measured line tall, starting at x. The Single
    ''' coordinates are converted to whole numbers for the Rectangle.
    ''' </summary>
    Private Sub LPrint(ByVal x As Single, ByVal y As Single, ByVal w As Integer, ByVal strText As String, ByVal f As Font, ByVal e As PrintPageEventArgs)
        Dim DrawFormat As New StringFormat

        Dim cellHeight As Single = e.Graphics.MeasureString(strText.ToString, f).Height
        Dim r As New Rectangle(x, y, w, cellHeight)
        e.Graphics.DrawString(strText, f, Brushes.Black, r, DrawFormat)
    End Sub
    Private Sub RPrint(ByVal x As Single, ByVal y As Single, ByVal w As Integer, ByVal strText As String, ByVal f As Font, ByVal e As PrintPageEventArgs)
        Dim cellWidth As Single = e.Graphics.MeasureString(strText, f).Width

        Dim DrawFormat As New StringFormat
        Dim cellHeight As Single = e.Graphics.MeasureString(strText.ToString, f).Height
        ' Right-aligns by starting the rectangle at x + w minus the text width. For example, w =
        ' 100 and text 40 wide starts at x + 60. The extra 20 of width keeps DrawString from
        ' wrapping text that measures exactly to the edge. Text wider than w starts left of x.
        Dim r As New Rectangle(x + (w - cellWidth), y, cellWidth + 20, cellHeight)
        e.Graphics.DrawString(strText, f, Brushes.Black, r, DrawFormat)
    End Sub
End Class
