' Prints one or more tabular report parts as a paged document, each part drawn from a list view on
' the start form, with a fixed page header, header lines, a footer and striped rows. A SetReport_
' method fills the header and footer text and registers each part's properties and columns in the
' shared mod_common tables through AddReportProperties and AddReportDef. It also lists the part
' numbers in ReportPartOrder and ends the list with 0. BeginPrint then builds the fonts and
' rewinds the paging state. PrintPage walks the listed parts from _ReportPart and _RowIndex,
' returns with HasMorePages set when a page fills, and resumes from those fields on its next call.
' A completed run stores its page count, so the following run prints the date and "Pagina n/total"
' instead of placeholders.
Imports System.Drawing
Imports System.Drawing.Printing
Imports TORVIBEX.mod_common
Imports TORVIBEX.frm_Start

Public Class cls_ReportPrinter

    Inherits PrintDocument


    ' This class needs components from the main form

    ' Define the printing fonts
    Dim _Pagina As Integer = 0
    ''' <summary>
    ''' _RowIndex is the list view row where the current part resumes on the next page. PrintPage
    ''' sets it back to 0 whenever a part finishes, and at the same time advances _ReportPart, which
    ''' indexes ReportPartOrder.
    ''' </summary>
    Dim _RowIndex As Integer = 0

    Dim _HeaderFont As Font
    Dim _HeaderDetailFont As Font
    Dim _DetailFont As Font
    Dim _ColHeader As Font

    ''' <summary>
    ''' Layout values are page coordinates in hundredths of an inch. Every table row, band and
    ''' right-aligned header item ends at _MaxPrintWidth itself, not at _LeftMargin plus that width.
    ''' </summary>
    Dim _MaxPrintWidth As Integer = 780
    Dim _LeftMargin As Integer = 25
    Dim _HeaderMargin As Integer = 25
    ''' <summary>
    ''' Caps the body lines per page. Captions, column headers, gap lines and total lines are
    ''' counted along with the data rows.
    ''' </summary>
    Dim _MaxDetailRows As Integer = 55
    Dim _ReportPart As Integer = 0
    ''' <summary>
    ''' Holds the page count of the last completed print run and stays 0 until a run has ended.
    ''' _MaxPaginaSet, fixed in BeginPrint, decides whether the page header shows the real date and
    ''' page numbers or placeholders.
    ''' </summary>
    Dim _MaxPagina As Integer = 0
    ''' <summary>
    ''' Top of the three footer lines. Body rows are limited only by _MaxDetailRows, so changing
    ''' this position or the row cap means checking the other.
    ''' </summary>
    Dim _FooterMargin As Integer = 1075
    Dim _MaxPaginaSet As Boolean = False

    ''' <summary>
    ''' Last row index that will be printed for the current part. It is recomputed for each part on
    ''' each page and is -1 when the part prints no rows.
    ''' </summary>
    Dim _EndingRow As Integer = -1

    ''' <summary>
    ''' Part numbers in print order, read from index 0 up to the first entry that is not positive,
    ''' so an appended 0 ends the run. ReportPartOrderPtr is the index of the last entry written.
    ''' </summary>
    Dim ReportPartOrder(100) As Integer
    Dim ReportPartOrderPtr As Integer

    ''' <summary>
    ''' Index 0 is not used: header lines run from 1 to 7 and footer lines from 1 to 3, matching the
    ''' loops in PrintPage.
    ''' </summary>
    Dim ReportHeaderLines(7) As String
    Dim ReportFooterLines(3) As String

    ''' <summary>
    ''' Running total of the part's TotalID1 column. It is cleared when a part starts at row 0, so
    ''' it keeps summing across a page break inside a part.
    ''' </summary>
    Dim TotalSum1 As Single = 0

    ''' <summary>
    ''' The layout fields keep their declared defaults, and no report exists until a SetReport_
    ''' method runs.
    ''' </summary>
    Sub New()

    End Sub

    ' getters/setters so that additional properties are hanlded automatically
    Public Property MaxDetailRows()
        Get
            Return _MaxDetailRows
        End Get
        Set(value)
            _MaxDetailRows = value
        End Set
    End Property
    ''' <summary>
    ''' These layout properties are declared without a type, so values pass as Object and are
    ''' converted to Integer when stored. The SetReport_ methods read _MaxPrintWidth and _LeftMargin
    ''' when they size the description column, so set margins and width before calling them.
    ''' </summary>
    Public Property HeaderMargin()
        Get
            Return _HeaderMargin
        End Get
        Set(value)
            _HeaderMargin = value
        End Set
    End Property
    Public Property FooterMargin()
        Get
            Return _FooterMargin
        End Get
        Set(value)
            _FooterMargin = value
        End Set
    End Property

    Public Property LeftMargin()
        Get
            Return _LeftMargin
        End Get
        Set(value)
            _LeftMargin = value
        End Set
    End Property
    Public Property MaxPrintWidth()
        Get
            Return _MaxPrintWidth
        End Get
        Set(value)
            _MaxPrintWidth = value
        End Set
    End Property

    ' Set up a report called "samenstelling"
    Public Sub SetReport_Samenstelling(Optional AddToExisting As Boolean = False, Optional TableTitlePrfix As String = "")

        ' fill the header
        If AddToExisting = False Then
            ReportHeaderLines(1) = "Samenstelling"
            ReportHeaderLines(2) = ""
            ReportHeaderLines(3) = "Werkblad : " + Werkblad.BestandNaam
            ReportHeaderLines(4) = "Optimalisatie : " + Werkblad.OptimalisatieInformatie
            ReportHeaderLines(5) = Werkblad.Omschrijving
            ReportHeaderLines(6) = Werkblad.Omschrijving1
            ReportHeaderLines(7) = ""

            ReportFooterLines(1) = ""
            ReportFooterLines(2) = "Berekend met het Nederlands voedingsstoffen bestand (NEVO) van het Rijksinstituut voor Volksgezondheid en Milieu, Bilthoven."
            ReportFooterLines(3) = "Prireza innovative engineering, Voorbeeldstraat 1 1000 AA Voorbeeldstad Nederland, Tel. 000-000.00.00. Ook voor uw maatwerk!"

            ClearReportDef()
        End If

        ' Report samenstelling
        Dim Rp As Integer = 1

        ' Part 1 prints only the rows selected in the list view. It sums field 5 over those rows
        ' and prints the total with format "0.0", a label to its left and "g" to its right.
        AddReportProperties(Rp, "samenstelling", "L01 : " + TableTitlePrfix + "Ingevoerde aantallen en hoeveelheden", True, 5, "0.0", "Totaal ingevoerd gewicht :", "g")

        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Product code", 100, 1, 1)
        ' The description column takes the remaining width so the row ends at _MaxPrintWidth. With
        ' the defaults, 780 - (25 + 130 + 425) = 200, and 30 + 100 + 200 + 75 + 125 + 50 + 125 +
        ' 50 = 755, which starts at x = 25 and ends at 780.
        Dim dsc As Integer = _MaxPrintWidth - (_LeftMargin + 130 + 425)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Aantal", 75, 1, 3)
        AddReportDef(Rp, "Hoevh pst", 125, 1, 4)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)
        AddReportDef(Rp, "Hoevh tot", 125, 1, 5)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)

        ' Part numbers need not follow the L labels: part 3 is L02 and part 2 is L03. The printed
        ' order comes from the AddReportToPrint calls below.
        Rp = 3
        AddReportProperties(Rp, "samenstelling", "L02 : " + TableTitlePrfix + "Door optimalisatie berekende hoeveelheden", True, 11, "0.0", "Totaal opt gewicht :", "g")

        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Product code", 100, 1, 1)
        dsc = _MaxPrintWidth - (_LeftMargin + 130 + 425)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Aantal", 75, 1, 3)
        AddReportDef(Rp, "Hoevh opt pst", 125, 1, 10)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)
        AddReportDef(Rp, "Hoevh opt tot", 125, 1, 11)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)

        ' Report Grenzen
        Rp = 2
        ' With no total given, TotalID1 stays -1 and matches no FieldIndex, so nothing is summed
        ' and the line after the part's last row stays blank.
        AddReportProperties(Rp, "samenstelling", "L03 : " + TableTitlePrfix + "Onder en Bovengrezen", True)

        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Product code", 100, 1, 1)
        ' This part has nine columns, so 450 is subtracted: 780 - 605 = 175, and the widths again
        ' add up to 755.
        dsc = _MaxPrintWidth - (_LeftMargin + 130 + 450)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Min", 125, 1, 6)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)
        AddReportDef(Rp, "Actief", 50, 0, 7)
        AddReportDef(Rp, "Max", 125, 1, 8)
        AddReportDef(Rp, "Eenh.", 50, 0, 12)
        AddReportDef(Rp, "Actief", 50, 0, 9)

        ' A combined report keeps the order list built so far and appends its parts to it. A
        ' standalone report starts a fresh list.
        If AddToExisting = False Then
            ResetReportsToPrint()
        End If

        AddReportToPrint(1)
        AddReportToPrint(3)
        AddReportToPrint(2)

        ' The 0 terminator is appended here only for a standalone report. SetReport_All appends it
        ' after the last group instead.
        If AddToExisting = False Then
            AddReportToPrint(0)
        End If

    End Sub

    ' Set up a report called "rekenregels"
    Public Sub SetReport_Rekenregels(Optional AddToExisting As Boolean = False, Optional TableTitlePrfix As String = "")

        ' fill the header
        If AddToExisting = False Then
            ReportHeaderLines(1) = "Macronutriënten"
            ReportHeaderLines(2) = ""
            ReportHeaderLines(3) = "Werkblad : " + Werkblad.BestandNaam
            ReportHeaderLines(4) = "Optimalisatie : " + Werkblad.OptimalisatieInformatie
            ReportHeaderLines(5) = Werkblad.Omschrijving
            ReportHeaderLines(6) = Werkblad.Omschrijving1
            ReportHeaderLines(7) = ""

            ReportFooterLines(1) = ""
            ReportFooterLines(2) = "Berekend met het Nederlands voedingsstoffen bestand (NEVO) van het Rijksinstituut voor Volksgezondheid en Milieu, Bilthoven."
            ReportFooterLines(3) = "Prireza innovative engineering, Voorbeeldstraat 1 1000 AA Voorbeeldstad Nederland, Tel. 000-000.00.00. Ook voor uw maatwerk!"

            ClearReportDef()
        End If


        ' Report Rekenregels
        Dim Rp As Integer = 4

        ' Part 5 lists the selected products from the samenstelling view ahead of the nutrient
        ' parts. It is left out of a combined report, where the samenstelling parts already list
        ' those products.
        If AddToExisting = False Then
            ' we need product inputs, so we need a piece of the samenstelling part
            AddReportProperties(5, "samenstelling", "L04 : " + TableTitlePrfix + "Product selectie", True)
            AddReportDef(5, "#", 30, 0, 0)
            AddReportDef(5, "Product code", 100, 1, 1)
            AddReportDef(5, "Omschrijving", 300, 0, 2)
        End If

        AddReportProperties(Rp, "rekenregels", "L05 : " + TableTitlePrfix + "Ingevoerde hoeveelheden", True)
        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Nutriënt code", 100, 0, 1)
        ' Five columns: 780 - (25 + 130 + 175) = 450, giving 30 + 100 + 450 + 125 + 50 = 755.
        Dim dsc As Integer = _MaxPrintWidth - (_LeftMargin + 130 + 175)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Hoevh", 125, 1, 8)
        AddReportDef(Rp, "Eenh.", 50, 0, 10)

        Rp = 6
        AddReportProperties(Rp, "rekenregels", "L06 : " + TableTitlePrfix + "Door optimalisatie berekende hoeveelheden", True)
        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Nutriënt code", 100, 0, 1)
        dsc = _MaxPrintWidth - (_LeftMargin + 130 + 175)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Hoevh", 125, 1, 9)
        AddReportDef(Rp, "Eenh.", 50, 0, 10)

        Rp = 7
        AddReportProperties(Rp, "rekenregels", "L07 : " + TableTitlePrfix + "Onder en Bovengrezen", True)
        AddReportDef(Rp, "#", 30, 0, 0)
        AddReportDef(Rp, "Nutriënt code", 100, 0, 1)
        dsc = _MaxPrintWidth - (_LeftMargin + 130 + 450)
        AddReportDef(Rp, "Omschrijving", dsc, 0, 2)
        AddReportDef(Rp, "Min", 125, 1, 3)
        AddReportDef(Rp, "Eenh.", 50, 0, 10)
        AddReportDef(Rp, "Actief", 50, 0, 4)
        AddReportDef(Rp, "Max", 125, 1, 5)
        AddReportDef(Rp, "Eenh.", 50, 0, 10)
        AddReportDef(Rp, "Actief", 50, 0, 6)

        ' A standalone run prints parts 5, 4, 6 and 7, then stops at 0.
        If AddToExisting = False Then
            ResetReportsToPrint()
            AddReportToPrint(5)
        End If
        AddReportToPrint(4)
        AddReportToPrint(6)
        AddReportToPrint(7)

        If AddToExisting = False Then
            AddReportToPrint(0)
        End If

    End Sub

    ''' <summary>
    ''' Builds a combined document. The header, footer, definitions and order list are set or
    ''' cleared once here, then both report methods append their parts without resetting, giving the
    ''' order 1, 3, 2, 4, 6, 7 followed by 0.
    ''' </summary>
    Public Sub SetReport_All()

        ReportHeaderLines(1) = "Werkblad"
        ReportHeaderLines(2) = ""
        ReportHeaderLines(3) = "Werkblad : " + Werkblad.BestandNaam
        ReportHeaderLines(4) = "Optimalisatie : " + Werkblad.OptimalisatieInformatie
        ReportHeaderLines(5) = Werkblad.Omschrijving
        ReportHeaderLines(6) = Werkblad.Omschrijving1
        ReportHeaderLines(7) = ""

        ReportFooterLines(1) = ""
        ReportFooterLines(2) = "Berekend met het Nederlands voedingsstoffen bestand (NEVO) van het Rijksinstituut voor Volksgezondheid en Milieu, Bilthoven."
        ReportFooterLines(3) = "Prireza innovative engineering, Voorbeeldstraat 1 1000 AA Voorbeeldstad Nederland, Tel. 000-000.00.00. Ook voor uw maatwerk!"

        ClearReportDef()
        ResetReportsToPrint()

        ' Both calls pass True, so they skip their own header text and ClearReportDef, and the
        ' header set above is kept.
        SetReport_Samenstelling(True, "Samenstelling : ")
        SetReport_Rekenregels(True, "Macronutriënten : ")
        AddReportToPrint(0)

    End Sub

    ''' <summary>
    ''' Runs before the first page of each print or preview run. It disposes the previous fonts and
    ''' rebuilds them, then restarts paging at page 1 with the first listed part.
    ''' </summary>
    Public Sub Afdrukken_BeginPrint(sender As Object, e As PrintEventArgs) Handles Me.BeginPrint

        If _HeaderFont IsNot Nothing Then _HeaderFont.Dispose()
        If _HeaderDetailFont IsNot Nothing Then _HeaderDetailFont.Dispose()
        If _ColHeader IsNot Nothing Then _ColHeader.Dispose()
        If _DetailFont IsNot Nothing Then _DetailFont.Dispose()
        _HeaderFont = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold, GraphicsUnit.Point)
        _HeaderDetailFont = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold, GraphicsUnit.Point)
        _ColHeader = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold, GraphicsUnit.Point)
        _DetailFont = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Regular, GraphicsUnit.Point)
        _Pagina = 1
        _ReportPart = 0

        ' _MaxPagina is known only after a run has reached its last page. So the first run prints
        ' placeholders, and a later run, such as printing after a preview, prints the date and
        ' page n of total.
        If _MaxPagina > 0 Then
            _MaxPaginaSet = True
        Else
            _MaxPaginaSet = False
        End If

    End Sub

    ''' <summary>
    ''' Called once per page. Draws the fixed page header and footer, then continues the listed
    ''' parts from _ReportPart and _RowIndex until the page's line count passes _MaxDetailRows or
    ''' the parts run out.
    ''' </summary>
    Private Sub Afdrukken_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Me.PrintPage

        Dim yPositie As Single = 0
        Dim xPositie As Single = 0
        Dim ColSize As Integer = 0
        ' Mono's printer graphics place text in points whatever the page unit: on paper, draw in points scaled to 1/100 inch.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not PrintController.IsPreview Then e.Graphics.PageUnit = GraphicsUnit.Point : e.Graphics.ScaleTransform(0.72, 0.72)

        ' sd paints the light band on alternate detail rows and hd paints the column header band.
        ' Both brushes are disposed on each of the two exits.
        Dim sd As SolidBrush = New SolidBrush(Color.LightGray)
        Dim hd As SolidBrush = New SolidBrush(Color.Silver)

        ' Static keeps the stripe counter between pages, so the banding continues across a page
        ' break. It is reset when a part begins at row 0.
        Static lastDetailRow As Integer = -1

        Dim hmg As SizeF
        Dim y As Single
        Dim x As Single

        ' print the main header notes
        xPositie = _LeftMargin
        yPositie = _HeaderMargin

        LPrint(xPositie, yPositie, _MaxPrintWidth, "Prireza's Nutriënten Rekenaar, Voorjaar 2021", _HeaderDetailFont, e)

        ' margin voor Datum/Tijd/Pagina
        hmg = e.Graphics.MeasureString("X", _HeaderDetailFont)
        x = hmg.Height

        If _MaxPaginaSet = True Then

            Dim maxwd1 As Integer = 250

            ' The right edges line up at _MaxPrintWidth: with the defaults, the 250-wide slot
            ' starts at 780 - 250 = 530.
            RPrint(_MaxPrintWidth - maxwd1, yPositie, maxwd1, Now, _HeaderDetailFont, e)
            Dim maxwd2 As Integer = 250

            RPrint(_MaxPrintWidth - maxwd2, yPositie + x, maxwd2, "Pagina " + _Pagina.ToString + "/" + _MaxPagina.ToString, _HeaderDetailFont, e)
        Else
            Dim maxwd1 As Integer = 250

            RPrint(_MaxPrintWidth - maxwd1, yPositie, maxwd1, "{Print Datum}", _HeaderDetailFont, e)

            Dim maxwd2 As Integer = 250

            RPrint(_MaxPrintWidth - maxwd2, yPositie + x, maxwd2, "{Pagina Indicator}", _HeaderDetailFont, e)
        End If

        ' Header lines start 30 below the top line. ReportHeaderLines(1) uses the large font and
        ' advances by its height; the others advance by x.
        yPositie = _HeaderMargin + 30

        LPrint(xPositie, yPositie, _MaxPrintWidth, ReportHeaderLines(1), _HeaderFont, e)
        hmg = e.Graphics.MeasureString("X", _HeaderFont)
        y = hmg.Height
        yPositie += y

        ' bepaal de hoogte van een line, zodat we de pagina kunnen vullen

        For i As Integer = 2 To 7

            LPrint(xPositie, yPositie, _MaxPrintWidth, ReportHeaderLines(i), _DetailFont, e)
            yPositie += x
        Next

        ' footer
        yPositie = _FooterMargin
        ' The footer lines sit at a fixed position, however much body has been printed.
        For i As Integer = 1 To 3
            LPrint(xPositie, yPositie, _MaxPrintWidth, ReportFooterLines(i), _DetailFont, e)
            yPositie += x
        Next

        ' report header
        yPositie = _HeaderMargin + 150

        ' DetailRow counts all body lines on this page, including captions, column headers, gaps
        ' and totals, for the page-full check.
        Dim DetailRow As Integer = 0

        ' The body starts 150 below the header margin, at 175 with the defaults. The loop stops at
        ' the first order entry that is not positive, normally the appended 0.
        Do While (ReportPartOrder(_ReportPart) > 0)

            ' maak een hernieuwde ruimte
            If _ReportPart > 0 Then
                ' A gap line goes between parts only when something is already printed on this
                ' page, so a part resumed at the top of a new page starts without one.
                If (yPositie > _HeaderMargin + 150) Then
                    yPositie = yPositie + e.Graphics.MeasureString("X", _ColHeader).Height
                    DetailRow += 1
                End If
            End If

            '-----------------------------------------------------
            ' start rapporteren
            '-----------------------------------------------------
            ' print the header for the correct ReportNo

            ' hierin zit een potentiëel probleem, als Report Properties meer dan 1 dataImport kent.
            ' in dat geval pakt ie de kleinste indexPtr, dus het is even raak watwordt afgedrukt.
            Dim Cnt As Integer = 0
            ' Cnt becomes the first ReportProperties index whose ReportNo matches; it stays 0 if
            ' none does.
            For p As Integer = 1 To ReportPropertiesPtr
                If ReportProperties(p).ReportNo = ReportPartOrder(_ReportPart) Then
                    Cnt = p
                    Exit For
                End If
            Next

            ' print the caption line
            Dim DetailLines As Integer = 0
            ' DetailLines is the last row index of the part's list view. An empty view gives -1,
            ' so the caption, the column header and all row loops below are skipped.
            Select Case ReportProperties(Cnt).DataSource
                Case "samenstelling"
                    DetailLines = frm_Start.uctl_lv_Samenstelling.Items.Count() - 1
                Case "rekenregels"
                    DetailLines = frm_Start.uctl_lv_Rekenregels.Items.Count() - 1
            End Select

            ' The caption and column header print whenever rows remain from _RowIndex on, so they
            ' repeat on each continuation page of a part.
            If _RowIndex <= DetailLines Then

                LPrint(_LeftMargin, yPositie, _MaxPrintWidth, UCase(ReportProperties(Cnt).Title), _DetailFont, e)
                yPositie = yPositie + e.Graphics.MeasureString("X", _DetailFont).Height
                DetailRow += 1
            End If

            ' print the header row
            If _RowIndex <= DetailLines Then

                ' The silver band runs from _LeftMargin to _MaxPrintWidth and is one column-header
                ' line high.
                e.Graphics.FillRectangle(hd, New Rectangle(_LeftMargin, yPositie, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _ColHeader).Height))

                xPositie = _LeftMargin
                Dim HdColName As String = ""

                ' The part's columns are placed left to right in the order AddReportDef registered
                ' them, each starting where the previous ColSize ended.
                For i = 1 To ReportDefsPtr
                    If ReportDefs(i).ReportNo <> ReportPartOrder(_ReportPart) Then
                        Continue For
                    End If
                    HdColName = ReportDefs(i).HeaderText
                    ColSize = ReportDefs(i).ColSize

                    If ReportDefs(i).Align = 0 Then
                        LPrint(xPositie, yPositie, ColSize, HdColName, _ColHeader, e)
                    Else
                        RPrint(xPositie, yPositie, ColSize, HdColName, _ColHeader, e)
                    End If

                    xPositie = xPositie + ColSize
                Next

                yPositie = yPositie + e.Graphics.MeasureString("X", _ColHeader).Height
                DetailRow += 1
            End If

            ' A part starting at row 0 clears the total and the stripe counter; a part resumed on
            ' a new page keeps both.
            If _RowIndex = 0 Then
                TotalSum1 = 0
                lastDetailRow = -1
            End If

            ' determine the last selected row
            _EndingRow = -1
            ' With OnlySelected, _EndingRow becomes the last selected row, for example 7 when rows
            ' 2 and 7 of 0 to 9 are selected; otherwise it is the last row. It stays -1 when
            ' nothing is selected. The total line and the part-finished decision both depend on
            ' it.
            For r = 0 To DetailLines
                If ReportProperties(Cnt).OnlySelected = True Then

                    Select Case ReportProperties(Cnt).DataSource
                        Case "samenstelling"
                            If frm_Start.uctl_lv_Samenstelling.Items(r).Selected = True Then
                                _EndingRow = r
                            End If
                        Case "rekenregels"
                            If frm_Start.uctl_lv_Rekenregels.Items(r).Selected = True Then
                                _EndingRow = r
                            End If
                    End Select
                Else
                    _EndingRow = r
                End If

            Next


            ' rapporteer de Detail Row(s)
            For r = _RowIndex To DetailLines
                Dim DtlData As String = ""
                Dim skip As Boolean = False

                If ReportProperties(Cnt).OnlySelected = True Then
                    Select Case ReportProperties(Cnt).DataSource

                        Case "samenstelling"
                            If frm_Start.uctl_lv_Samenstelling.Items(r).Selected = False Then
                                skip = True
                            End If
                        Case "rekenregels"
                            If frm_Start.uctl_lv_Rekenregels.Items(r).Selected = False Then
                                skip = True
                            End If
                    End Select
                End If

                If skip = False Then

                    lastDetailRow += 1

                    ' Odd stripe numbers get the grey band. After the reset to -1, the first
                    ' printed row is 0 and stays plain, and the second is 1 and is shaded.
                    If Int(lastDetailRow / 2) * 2 <> lastDetailRow Then
                        e.Graphics.FillRectangle(sd, New Rectangle(_LeftMargin, yPositie, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _DetailFont).Height))
                    End If

                    xPositie = _LeftMargin

                    For i = 1 To ReportDefsPtr
                        If ReportDefs(i).ReportNo <> ReportPartOrder(_ReportPart) Then
                            Continue For
                        End If

                        Select Case ReportProperties(Cnt).DataSource
                            Case "samenstelling"
                                DtlData = frm_Start.uctl_lv_Samenstelling.Items(r).SubItems(ReportDefs(i).FieldIndex).Text

                                ' A second field, when defined, is appended after a space, but
                                ' only when the first value is not empty.
                                If DtlData <> "" AndAlso ReportDefs(i).FieldIndex1 > -1 Then
                                    DtlData = DtlData + " " + frm_Start.uctl_lv_Samenstelling.Items(r).SubItems(ReportDefs(i).FieldIndex1).Text
                                End If
                            Case "rekenregels"
                                DtlData = frm_Start.uctl_lv_Rekenregels.Items(r).SubItems(ReportDefs(i).FieldIndex).Text

                                If DtlData <> "" AndAlso ReportDefs(i).FieldIndex1 > -1 Then
                                    DtlData = DtlData + " " + frm_Start.uctl_lv_Rekenregels.Items(r).SubItems(ReportDefs(i).FieldIndex1).Text
                                End If
                        End Select

                        ' Each column whose FieldIndex equals TotalID1 adds to the total. The "0"
                        ' prefix makes an empty cell count as zero: "" becomes "0" and "12.5"
                        ' becomes "012.5".
                        If ReportProperties(Cnt).TotalID1 = ReportDefs(i).FieldIndex Then
                            TotalSum1 = TotalSum1 + CDbl("0" + DtlData)
                        End If

                        ColSize = ReportDefs(i).ColSize
                        If ReportDefs(i).Align = 0 Then
                            LPrint(xPositie, yPositie, ColSize, DtlData, _DetailFont, e)
                        Else
                            RPrint(xPositie, yPositie, ColSize, DtlData, _DetailFont, e)
                        End If

                        xPositie = xPositie + ColSize
                    Next

                    yPositie = yPositie + e.Graphics.MeasureString("X", _DetailFont).Height
                    DetailRow += 1

                    ' A total line follows the last printed row of the part.
                    If r = _EndingRow Then
                        ' yp steps through the same cumulative column positions as the detail row
                        ' to find the total column. For part 1 that is field 5: 25 + 30 + 100 +
                        ' 200 + 75 + 125 + 50 = 605. The value is right-aligned in 605 to 730, the
                        ' label in 530 to 605, and the unit starts at 730.
                        Dim yp As Single = _LeftMargin

                        For i = 1 To ReportDefsPtr
                            If ReportDefs(i).ReportNo <> ReportPartOrder(_ReportPart) Then
                                Continue For
                            End If
                            If ReportProperties(Cnt).TotalID1 = ReportDefs(i).FieldIndex Then

                                ' The total line takes its own stripe number, so the shading keeps
                                ' alternating with the rows above it.
                                lastDetailRow += 1

                                If Int(lastDetailRow / 2) * 2 <> lastDetailRow Then
                                    e.Graphics.FillRectangle(sd, New Rectangle(_LeftMargin, yPositie, _MaxPrintWidth - _LeftMargin, e.Graphics.MeasureString("X", _DetailFont).Height))
                                End If

                                ' VB Format applies the part's number pattern, such as "0.0" for
                                ' one decimal place.
                                Dim Txt As String = Format(TotalSum1, ReportProperties(Cnt).FmtTotalID1)

                                If ReportDefs(i).Align = 0 Then
                                    LPrint(yp, yPositie, ReportDefs(i).ColSize, Txt, _DetailFont, e)
                                Else
                                    RPrint(yp, yPositie, ReportDefs(i).ColSize, Txt, _DetailFont, e)
                                End If
                                RPrint(yp - 75, yPositie, 75, ReportProperties(Cnt).PreTextTotalID1, _DetailFont, e)
                                yp = yp + ReportDefs(i).ColSize
                                LPrint(yp, yPositie, 50, ReportProperties(Cnt).PostTextTotalID1, _DetailFont, e)

                                Exit For
                            End If
                            yp = yp + ReportDefs(i).ColSize
                        Next

                        ' This advance happens even when no column matches TotalID1, which leaves
                        ' a blank line after the part's last row.
                        yPositie = yPositie + e.Graphics.MeasureString("X", _DetailFont).Height
                        DetailRow += 1
                    End If

                    ' The check happens after a full row, plus its total row if any, so a page can
                    ' hold a row or two more than _MaxDetailRows. The next page resumes at r + 1,
                    ' or at the next part when r was the last printed row of this part.
                    If DetailRow > _MaxDetailRows AndAlso (r <> _EndingRow OrElse ReportPartOrder(_ReportPart + 1) > 0) Then
                        _RowIndex = r + 1
                        If r = _EndingRow Then
                            _ReportPart += 1
                            _RowIndex = 0
                        End If
                        _Pagina += 1
                        sd.Dispose()
                        hd.Dispose()
                        e.HasMorePages = True
                        Return
                    End If

                End If
            Next

            ' The part has finished on this page, so move on to the next listed part, starting
            ' from its first row.
            _ReportPart += 1
            _RowIndex = 0

        Loop

        sd.Dispose()
        hd.Dispose()
        e.HasMorePages = False
        ' Storing the page count here is what lets the next BeginPrint switch on real page
        ' numbers.
        _MaxPagina = _Pagina

    End Sub

    ''' <summary>
    ''' Writes to the slot after the last one written. After ResetReportsToPrint the first part goes
    ''' to index 0, where PrintPage starts reading. Indexes 0 to 100 hold 101 entries, including the
    ''' 0 terminator.
    ''' </summary>
    Public Sub AddReportToPrint(intReportNo As Integer)
        ReportPartOrderPtr += 1
        ReportPartOrder(ReportPartOrderPtr) = intReportNo
    End Sub

    Public Sub ResetReportsToPrint()
        Dim i As Integer
        For i = 0 To 100
            ReportPartOrder(i) = 0
        Next

        ' Set to -1 so that the next AddReportToPrint writes index 0.
        ReportPartOrderPtr = -1
    End Sub


    ''' <summary>
    ''' Only the counters are reset. The old entries stay in the shared arrays and are overwritten
    ''' as new definitions are added, since the print loops read only up to these pointers.
    ''' </summary>
    Public Sub ClearReportDef()
        mod_common.ReportPropertiesPtr = 0
        mod_common.ReportDefsPtr = 0
    End Sub

    ''' <summary>
    ''' Align 0 means left aligned, any other value right aligned. FieldIndex and FieldIndex1 are
    ''' subitem indexes in the list view of the report's data source.
    ''' </summary>
    Public Sub AddReportDef(ReportNo As Integer, HeaderText As String, ColSize As Integer, Align As Integer, FieldIndex As Integer, Optional FieldIndex1 As Integer = -1)
        ' A blank or all-whitespace header is stored as a single space.
        If Trim(HeaderText) = "" Then
            HeaderText = " "
        End If

        ' The pointer is advanced before writing, so definitions occupy indexes 1 to
        ' ReportDefsPtr, as the print loops expect.
        ReportDefsPtr += 1
        ReportDefs(ReportDefsPtr).HeaderText = HeaderText
        ReportDefs(ReportDefsPtr).ReportNo = ReportNo
        ReportDefs(ReportDefsPtr).ColSize = ColSize
        ReportDefs(ReportDefsPtr).Align = Align
        ReportDefs(ReportDefsPtr).FieldIndex = FieldIndex
        ReportDefs(ReportDefsPtr).FieldIndex1 = FieldIndex1

    End Sub

    ''' <summary>
    ''' TotalID1 names the FieldIndex to sum, or -1 for none. FmtTotalID1 is its Format pattern, and
    ''' the Pre and Post texts are printed to the left and right of the total.
    ''' </summary>
    Public Sub AddReportProperties(ReportNo As Integer, DataSource As String, Title As String,
                                   Optional OnlySelected As Boolean = False,
                                   Optional TotalID1 As Integer = -1, Optional FmtTotalID1 As String = "0",
                                   Optional PreTextTotalID1 As String = "", Optional PostTextTotalID1 As String = "",
                                   Optional TotalID2 As Integer = -1, Optional FmtTotalID2 As String = "0",
                                   Optional PreTextTotalID2 As String = "", Optional PostTextTotalID2 As String = "")
        ' Entries start at index 1 after ClearReportDef, which matches the lookup loop in
        ' PrintPage that runs from 1.
        ReportPropertiesPtr += 1

        ReportProperties(ReportPropertiesPtr).ReportNo = ReportNo
        ReportProperties(ReportPropertiesPtr).Title = Title
        ReportProperties(ReportPropertiesPtr).DataSource = DataSource
        ReportProperties(ReportPropertiesPtr).OnlySelected = OnlySelected
        ReportProperties(ReportPropertiesPtr).TotalID1 = TotalID1
        ReportProperties(ReportPropertiesPtr).FmtTotalID1 = FmtTotalID1
        ReportProperties(ReportPropertiesPtr).PreTextTotalID1 = PreTextTotalID1
        ReportProperties(ReportPropertiesPtr).PostTextTotalID1 = PostTextTotalID1
        ReportProperties(ReportPropertiesPtr).TotalID2 = TotalID2
        ReportProperties(ReportPropertiesPtr).FmtTotalID2 = FmtTotalID2
        ReportProperties(ReportPropertiesPtr).PreTextTotalID2 = PreTextTotalID2
        ReportProperties(ReportPropertiesPtr).PostTextTotalID2 = PostTextTotalID2
    End Sub

    ''' <summary>
    ''' Draws left-aligned text at (x, y) in a box w wide and one font line high, so longer text is
    ''' clipped. The coordinates are rounded to whole units when the Rectangle is built.
    ''' </summary>
    Private Sub LPrint(ByVal x As Single, ByVal y As Single, ByVal w As Integer, ByVal strText As String, f As Font, ByVal e As PrintPageEventArgs)
        Dim sf As StringFormat
        sf = New StringFormat(CType(0, StringFormatFlags))

        Dim sz As SizeF
        sz = e.Graphics.MeasureString("X", f)
        Dim yp As Single = sz.Height

        Dim rc As Rectangle

        ' lees de juiste breedte af
        Dim wd As Integer = w

        rc = New Rectangle(x, y, wd, yp)
        e.Graphics.DrawString(strText, f, Brushes.Black, rc, sf)

    End Sub
    ''' <summary>
    ''' Right-aligns by measuring the text and shifting its box so the text ends at x + w. For x =
    ''' 605, w = 125 and text 40 wide, the box starts at 690. Text wider than w starts left of x.
    ''' </summary>
    Private Sub RPrint(ByVal x As Single, ByVal y As Single, ByVal w As Integer, ByVal strText As String, f As Font, ByVal e As PrintPageEventArgs)
        Dim wd As SizeF
        wd = e.Graphics.MeasureString(strText, f)

        Dim sf As StringFormat
        sf = New StringFormat(CType(0, StringFormatFlags))

        Dim sz As SizeF
        sz = e.Graphics.MeasureString("X", f)

        Dim yp = sz.Height

        ' Re-adjust the position to the column width
        Dim rc As Rectangle
        ' The box is made 20 wider than the measured text so DrawString has room for the whole
        ' string on one line.
        rc = New Rectangle(x + (w - wd.Width), y, (wd.Width + 20), yp)

        e.Graphics.DrawString(strText, f, Brushes.Black, rc, sf)
    End Sub
End Class
