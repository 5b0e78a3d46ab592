' Edits one composition entry, found by product code in the 1-based in-memory array
' InMem_Samenstelling, as a 13-row vertical list view whose column 2 holds the values.
' SetProductCode must be called before the form loads, because LoadRecordSamenstelling picks the
' record by that code. Load then builds the rows with LoadView and fills column 2 with
' LoadRecordSamenstelling, which looks up the description, analysis quantity and unit in
' NutrientGehaltes. Each edit sets m_Changed and runs Calculeren, which checks the code again and
' recomputes the derived values. The save, cancel, escape and close paths share that flag, and
' SaveRecordSamenstelling writes the cells back and sets Werkblad.Gewijzigd.
Imports VB = Microsoft.VisualBasic

Public Class frm_Samenstelling_Wijzigen
    ''' <summary>
    ''' Key used to find the record in InMem_Samenstelling; it keeps the code the form was opened
    ''' with, even after the user types another one.
    ''' </summary>
    Private m_CurrentEditedProductCode As String
    ''' <summary>
    ''' Empty until Calculeren finds a NutrientGehaltes row for the code in row 0; GetNewProductCode
    ''' falls back to the original code while it is empty.
    ''' </summary>
    Private m_CurrentProductCodeChangedTo As String
    ''' <summary>
    ''' Set by typing, edit-box changes and the Ja/Nee/paste menu items; cleared after saving or
    ''' discarding, so Closing only prompts while it is True.
    ''' </summary>
    Private m_Changed As Boolean

    ''' <summary>
    ''' Replaced by a fresh menu on every UpdateContextMenu call, so it only ever holds the items
    ''' that fit the current cell.
    ''' </summary>
    Private WithEvents cm_lv_Samenstelling_ContextMenu As New System.Windows.Forms.ContextMenu


    ''' <summary>
    ''' Shared items that are re-added to each new menu; their Click handlers stay attached through
    ''' the WithEvents fields.
    ''' </summary>
    Private WithEvents cmi_Ja As New MenuItem
    Private WithEvents cmi_Nee As New MenuItem

    Private WithEvents cmi_PasteProductCode As New MenuItem


    ''' <summary>
    ''' Copies the record whose ProductCode equals m_CurrentEditedProductCode into column 2. Only
    ''' the first match is used; if none matches, the values stay empty. Row indices follow the
    ''' order in which LoadView adds the rows.
    ''' </summary>
    Private Sub LoadRecordSamenstelling()
        Dim dr As DataRow

        m_Changed = False

        'Vullen van alle velden
        For idx As Integer = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(idx).ProductCode = m_CurrentEditedProductCode Then

                Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text = InMem_Samenstelling(idx).ProductCode


                ' Snel aanpassen
                For Each dr In gfunc_dt_get("productcodezoeken", ProductCodeQuery(m_CurrentEditedProductCode)).Rows
                    Lv_Samenstelling_Vertical.Items(1).SubItems(2).Text = dr(0)
                    Lv_Samenstelling_Vertical.Items(2).SubItems(2).Text = dr(1)
                    Lv_Samenstelling_Vertical.Items(12).SubItems(2).Text = dr(2)
                    Exit For
                Next

                Lv_Samenstelling_Vertical.Items(3).SubItems(2).Text = InMem_Samenstelling(idx).Aantal
                Lv_Samenstelling_Vertical.Items(4).SubItems(2).Text = InMem_Samenstelling(idx).HoeveelheidIngesteld
                ' Derived total, for example 3 pieces of 50 give 150; it is not stored back by
                ' SaveRecordSamenstelling.
                Lv_Samenstelling_Vertical.Items(5).SubItems(2).Text = InMem_Samenstelling(idx).Aantal * InMem_Samenstelling(idx).HoeveelheidIngesteld

                Lv_Samenstelling_Vertical.Items(6).SubItems(2).Text = InMem_Samenstelling(idx).Min
                Lv_Samenstelling_Vertical.Items(7).SubItems(2).Text = IIf(InMem_Samenstelling(idx).UseMin = True, "Ja", "Nee")
                Lv_Samenstelling_Vertical.Items(8).SubItems(2).Text = InMem_Samenstelling(idx).Max
                Lv_Samenstelling_Vertical.Items(9).SubItems(2).Text = IIf(InMem_Samenstelling(idx).UseMax = True, "Ja", "Nee")

                Lv_Samenstelling_Vertical.Items(10).SubItems(2).Text = InMem_Samenstelling(idx).HoeveelhedenOptimalisatie
                ' Optimised total is the optimised quantity times the count, for example 20 × 3 =
                ' 60; it is display only.
                Lv_Samenstelling_Vertical.Items(11).SubItems(2).Text = InMem_Samenstelling(idx).HoeveelhedenOptimalisatie * InMem_Samenstelling(idx).Aantal

                ' This assignment runs after the lookup, so row 12 shows "g" after loading
                ' whatever the lookup returned; Calculeren later replaces it with the looked-up
                ' unit.
                Lv_Samenstelling_Vertical.Items(12).SubItems(2).Text = "g"

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the editable cells back to the record matched by the original code, including the
    ''' possibly changed product code in row 0. Rows 1, 2, 5, 11 and 12 are lookup or derived values
    ''' and are not written. Text is converted implicitly to the record's numeric types, which
    ''' Calculeren keeps possible for rows 3, 4, 6 and 8 by replacing non-numbers with "0".
    ''' </summary>
    Private Sub SaveRecordSamenstelling()
        For idx As Integer = 1 To gint_Samenstelling_LaatsteRecord
            If InMem_Samenstelling(idx).ProductCode = m_CurrentEditedProductCode Then

                InMem_Samenstelling(idx).ProductCode = Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text

                InMem_Samenstelling(idx).Aantal = Lv_Samenstelling_Vertical.Items(3).SubItems(2).Text
                InMem_Samenstelling(idx).HoeveelheidIngesteld = Lv_Samenstelling_Vertical.Items(4).SubItems(2).Text

                InMem_Samenstelling(idx).Min = Lv_Samenstelling_Vertical.Items(6).SubItems(2).Text
                ' Any text other than exactly "Ja" stores False; Calculeren normalises rows 7 and
                ' 9 to "Ja" or "Nee" after each edit.
                InMem_Samenstelling(idx).UseMin = IIf(Lv_Samenstelling_Vertical.Items(7).SubItems(2).Text = "Ja", True, False)
                InMem_Samenstelling(idx).Max = Lv_Samenstelling_Vertical.Items(8).SubItems(2).Text
                InMem_Samenstelling(idx).UseMax = IIf(Lv_Samenstelling_Vertical.Items(9).SubItems(2).Text = "Ja", True, False)
                InMem_Samenstelling(idx).HoeveelhedenOptimalisatie = Lv_Samenstelling_Vertical.Items(10).SubItems(2).Text
                ' Marks the worksheet as modified only when a record was actually found and
                ' written.
                Werkblad.Gewijzigd = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the columns and the 13 fixed rows. Row indices 0–12 (S01–S13) are relied on by
    ''' every other method, so the rows must stay in this order.
    ''' </summary>
    Private Sub LoadView()
        Lv_Samenstelling_Vertical.Clear()
        Lv_Samenstelling_Vertical.Columns.Clear()

        'Kolommen
        Lv_Samenstelling_Vertical.Columns.Add("Veld code")
        Lv_Samenstelling_Vertical.Columns.Add("Veld naam")
        Lv_Samenstelling_Vertical.Columns.Add("Waarde")
        Lv_Samenstelling_Vertical.Columns.Add("Bron")
        Lv_Samenstelling_Vertical.Columns.Add("Omschrijving")

        ' Set Column size
        Lv_Samenstelling_Vertical.Columns(0).Width = 90
        Lv_Samenstelling_Vertical.Columns(1).Width = 200
        Lv_Samenstelling_Vertical.Columns(2).Width = 400
        Lv_Samenstelling_Vertical.Columns(3).Width = 100
        Lv_Samenstelling_Vertical.Columns(4).Width = 400

        ' Set Column alignment
        Lv_Samenstelling_Vertical.Columns(1).TextAlign = HorizontalAlignment.Right

        'Initieel verbieden van toegang per Kolom
        Dim noEdit As Boolean() = {True, True, False, True, True}
        ' Only column 2 (Waarde) is editable; the other columns are flagged as not editable per
        ' column index.
        Lv_Samenstelling_Vertical.NoEdit = noEdit

        ' Locked rows are the lookup and derived fields; NextRowRequested and PreviousRowRequested
        ' skip them when moving.
        Lv_Samenstelling_Vertical.ResetLockedRows()
        Lv_Samenstelling_Vertical.SetLockedRow(1)
        Lv_Samenstelling_Vertical.SetLockedRow(2)
        Lv_Samenstelling_Vertical.SetLockedRow(5)
        Lv_Samenstelling_Vertical.SetLockedRow(10)
        Lv_Samenstelling_Vertical.SetLockedRow(11)
        Lv_Samenstelling_Vertical.SetLockedRow(12)

        Lv_Samenstelling_Vertical.ResetForeColorOptions()
        Dim strArr() As String
        Dim lvListViewItem As ListViewItem
        For i As Integer = 0 To 12
            Lv_Samenstelling_Vertical.SetCellForeColor(i, 1, 1)
        Next

        ' Locked rows 1, 2, 5, 10 and 11 get their own colour setting in the value column; row 12
        ' is locked but keeps the default.
        Lv_Samenstelling_Vertical.SetCellForeColor(1, 2, 2)
        Lv_Samenstelling_Vertical.SetCellForeColor(2, 2, 2)
        Lv_Samenstelling_Vertical.SetCellForeColor(5, 2, 2)
        Lv_Samenstelling_Vertical.SetCellForeColor(10, 2, 2)
        Lv_Samenstelling_Vertical.SetCellForeColor(11, 2, 2)

        ' One array is reused for every row; each ListViewItem is built from the strings at
        ' construction, so later changes to the array do not affect rows already added.
        ReDim strArr(4)
        lvListViewItem = New ListViewItem
        strArr(0) = "S01"
        strArr(1) = "Product code"
        strArr(2) = ""
        strArr(3) = "NEVO"
        strArr(4) = "Product code, Ingevoerd door gebruiker, Rechts-klik op veld voor opties."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S02"
        strArr(1) = "Omschrijving"
        strArr(2) = ""
        strArr(3) = "NEVO"
        strArr(4) = "Product omschrijving."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S03"
        strArr(1) = "HvAna"
        strArr(2) = ""
        strArr(3) = "NEVO"
        strArr(4) = "Hoeveelheid gewicht van het analyse sample."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S04"
        strArr(1) = "St"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Aantal stuks, Ingevoerd door gebruiker."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S05"
        strArr(1) = "HvUsr"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Hoeveelheid gewicht, Ingevoerd door gebruiker."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S06"
        strArr(1) = "HvUsrT"
        strArr(2) = ""
        strArr(3) = "AUTOM"
        strArr(4) = "Hoeveelheid totaal (St * HvUsr)."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S07"
        strArr(1) = "Min"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Minimale waarde, Ingevoerd door gebruiker."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S08"
        strArr(1) = "Min actief"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Min rekenregel toepassen, Door gebruiker ingesteld, Rechts-klik op veld voor opties."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S09"
        strArr(1) = "Max"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Maximale waarde, Ingevoerd door gebruiker."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S10"
        strArr(1) = "Max actief"
        strArr(2) = ""
        strArr(3) = "INVOER"
        strArr(4) = "Max rekenregel toepassen, Door gebruiker ingesteld, Rechts-klik op veld voor opties."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S11"
        strArr(1) = "HvUsrOpt"
        strArr(2) = ""
        strArr(3) = "REKENAAR"
        strArr(4) = "Hoeveelheid geoptimaliseerd."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S12"
        strArr(1) = "HvUsrOptT"
        strArr(2) = ""
        strArr(3) = "REKENAAR"
        strArr(4) = "Hoeveelheid geoptimaliseerd."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        strArr(0) = "S13"
        strArr(1) = "Eenheid"
        strArr(2) = ""
        strArr(3) = "NEVO"
        strArr(4) = "De eenheid van het produkt."
        lvListViewItem = New ListViewItem(strArr)
        Lv_Samenstelling_Vertical.Items.Add(lvListViewItem)

        'Select the first Row
        If Lv_Samenstelling_Vertical.Items.Count > 0 Then
            Lv_Samenstelling_Vertical.Items(0).Focused = True
            Lv_Samenstelling_Vertical.Items(0).Selected = True
        End If

    End Sub


    ''' <summary>
    ''' Must be called before the form is shown; it also clears any code remembered from an earlier
    ''' edit.
    ''' </summary>
    Public Sub SetProductCode(ByVal strCode As String)
        m_CurrentEditedProductCode = strCode
        m_CurrentProductCodeChangedTo = ""
    End Sub

    Public Function GetOrgProductCode() As String
        Return m_CurrentEditedProductCode
    End Function

    ''' <summary>
    ''' Returns the code the record now uses once Calculeren has accepted one, otherwise the code
    ''' the form was opened with.
    ''' </summary>
    Public Function GetNewProductCode() As String
        If m_CurrentProductCodeChangedTo <> "" Then
            Return m_CurrentProductCodeChangedTo
        Else
            Return m_CurrentEditedProductCode
        End If

    End Function

    ''' <summary>
    ''' The Try swallows the exception SplitterDistance throws when the value is out of range, for
    ''' example on a form only a few dozen pixels high.
    ''' </summary>
    Private Sub SetSplitterDistance()
        Try
            splitter.SplitterDistance = Me.Height - 62
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True if the code in row 0 matches a NutrientGehaltes row and, as a side effect,
    ''' refreshes rows 1, 2 and 12 from it. An empty or non-numeric code gives "= NULL", which
    ''' matches nothing, so the result is False.
    ''' </summary>
    Private Function IsValidProductCode() As Boolean
        ' if Product is correct then Fast update solution
        Dim dr As DataRow

        For Each dr In gfunc_dt_get("productcodezoeken", ProductCodeQuery(Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text)).Rows
            Lv_Samenstelling_Vertical.Items(1).SubItems(2).Text = dr(0)
            Lv_Samenstelling_Vertical.Items(2).SubItems(2).Text = dr(1)
            Lv_Samenstelling_Vertical.Items(12).SubItems(2).Text = dr(2)
            Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only a parsed decimal goes into the SQL text, formatted with the invariant culture. For
    ''' example " 42 " becomes 42 and "-7" stays -7, while "12,3" or "abc" fail to parse (Float
    ''' allows no thousands separator) and become NULL.
    ''' </summary>
    Private Function ProductCodeQuery(ByVal strCode As String) As String
        ' productcode is numeriek; alleen een getal wordt in de query opgenomen
        Dim decCode As Decimal
        Dim strLiteral As String = "NULL"
        If Decimal.TryParse(strCode, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, decCode) Then
            strLiteral = decCode.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "select Product_omschrijving, hoeveelheid, meeteenheid from NutrientGehaltes where productcode = " & strLiteral
    End Function

    ''' <summary>
    ''' Runs after every edit. It checks the product code, refills the lookup rows, normalises the
    ''' numeric and Ja/Nee cells and recomputes HvUsrT. HvUsrOptT (row 11) is not recomputed here.
    ''' </summary>
    Private Sub Calculeren()
        ' bereken (?) het produkt
        ' lees hoeveelheid
        Dim dt As DataTable = gfunc_dt_get("productcodezoeken", ProductCodeQuery(Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text))
        Dim dr As DataRow

        ' When the lookup finds a row, the typed code is accepted and remembered for
        ' GetNewProductCode.
        If dt.Rows.Count > 0 Then
            For Each dr In dt.Rows
                Lv_Samenstelling_Vertical.Items(1).SubItems(2).Text = dr(0)
                Lv_Samenstelling_Vertical.Items(2).SubItems(2).Text = dr(1)
                Lv_Samenstelling_Vertical.Items(12).SubItems(2).Text = dr(2)
                ' Fast update solution
                m_CurrentProductCodeChangedTo = Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text
                Exit For
            Next
        Else
            ' fast update solution, if nohing found, reset to original codde.
            Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text = m_CurrentEditedProductCode

            ' Repeats the lookup with the restored original code so that the description, quantity
            ' and unit match it again.
            dt = gfunc_dt_get("productcodezoeken", ProductCodeQuery(Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text))
            If dt.Rows.Count > 0 Then
                For Each dr In dt.Rows
                    Lv_Samenstelling_Vertical.Items(1).SubItems(2).Text = dr(0)
                    Lv_Samenstelling_Vertical.Items(2).SubItems(2).Text = dr(1)
                    Lv_Samenstelling_Vertical.Items(12).SubItems(2).Text = dr(2)
                    ' Fast update solution
                    m_CurrentProductCodeChangedTo = Lv_Samenstelling_Vertical.Items(0).SubItems(2).Text
                    Exit For
                Next
            End If
        End If


        ' An empty count, quantity, Min or Max, or text that is no number, becomes 0, as an empty
        ' cell in the main list; SaveRecordSamenstelling reads these cells as numbers.
        For Each iRow As Integer In {3, 4, 6, 8}
            If Not IsNumeric(Lv_Samenstelling_Vertical.Items(iRow).SubItems(2).Text) Then Lv_Samenstelling_Vertical.Items(iRow).SubItems(2).Text = "0"
        Next
        ' Text is converted to Double by Visual Basic rules under the current culture. Example: St
        ' 3 and HvUsr 50 give HvUsrT 150.
        Dim dblAantal As Double = Lv_Samenstelling_Vertical.Items(3).SubItems(2).Text
        Dim dblHvIngevoerd As Double = Lv_Samenstelling_Vertical.Items(4).SubItems(2).Text
        Lv_Samenstelling_Vertical.Items(5).SubItems(2).Text = dblAantal * dblHvIngevoerd

        ' Only the first letter counts and case is ignored: "j" or "ja" become "Ja", while "yes"
        ' or an empty cell become "Nee".
        If UCase(VB.Left(Lv_Samenstelling_Vertical.Items(7).SubItems(2).Text, 1)) = "J" Then
            Lv_Samenstelling_Vertical.Items(7).SubItems(2).Text = "Ja"
        Else
            Lv_Samenstelling_Vertical.Items(7).SubItems(2).Text = "Nee"
        End If

        If UCase(VB.Left(Lv_Samenstelling_Vertical.Items(9).SubItems(2).Text, 1)) = "J" Then
            Lv_Samenstelling_Vertical.Items(9).SubItems(2).Text = "Ja"
        Else
            Lv_Samenstelling_Vertical.Items(9).SubItems(2).Text = "Nee"
        End If

    End Sub

    ''' <summary>
    ''' The panel-specific colour key in config.ini takes precedence; when it is empty, the general
    ''' window setting is used, and the result is passed with the "Paneel:Samenstelling:" prefix.
    ''' </summary>
    Private Sub SetColors()
        Dim sKey As String
        Dim sSubKey As String
        Dim sSpecificPaneel As String

        Dim objIniFile As New IniFile(GetIniFolderName() & "config.ini")

        sKey = "ModKleuren"
        sSubKey = "SamenstellingPaneel"
        sSpecificPaneel = objIniFile.GetString(sKey, sSubKey, "")
        If sSpecificPaneel = "" Then ' Get from General
            sKey = "ModKleuren"
            sSubKey = "AlgemeneVensters"
            sSpecificPaneel = objIniFile.GetString(sKey, sSubKey, "")
        End If
        SetColorOfLV(Lv_Samenstelling_Vertical, "Paneel:Samenstelling:" & sSpecificPaneel)

    End Sub
#Region "Form"
    ''' <summary>
    ''' Shown and Activated do the same work: they resize the splitter, put the value column into
    ''' edit mode and rebuild the menu for the current cell.
    ''' </summary>
    Private Sub frm_Samenstelling_Wijzigen_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        SetSplitterDistance()
        Lv_Samenstelling_Vertical.Focus()
        Lv_Samenstelling_Vertical.ActivateEditMode(2)
        UpdateContextMenu()
    End Sub

    Private Sub frm_Samenstelling_Wijzigen_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        SetSplitterDistance()
        Lv_Samenstelling_Vertical.Focus()
        Lv_Samenstelling_Vertical.ActivateEditMode(2)
        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Order matters: the columns must exist before their saved widths are applied, and the rows
    ''' must exist before LoadRecordSamenstelling writes into them.
    ''' </summary>
    Private Sub frm_Samenstelling_Wijzigen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadWinPosFromIni(Me, "SamenstellingDetailWin")
        splitter.Dock = DockStyle.Fill
        SetColors()
        LoadView()
        LoadColWidthFromIniFile(Lv_Samenstelling_Vertical, "SamenstellingDetail")
        LoadRecordSamenstelling()

        ' Selecteer eerste regel
        If Lv_Samenstelling_Vertical.Items.Count > 0 Then
            Lv_Samenstelling_Vertical.Items(0).Focused = True
            Lv_Samenstelling_Vertical.Items(0).Selected = True
        End If


        ' Navigation starts in the value column, the only editable one.
        Lv_Samenstelling_Vertical.SetNav(2)
        Lv_Samenstelling_Vertical.Focus()
        UpdateContextMenu()
    End Sub

    Private Sub frm_Samenstelling_Wijzigen_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        SaveWinPosToIni(Me, "SamenstellingDetailWin")
        SaveColWidthToIniFile(Lv_Samenstelling_Vertical, "SamenstellingDetail")
    End Sub

    ''' <summary>
    ''' Runs for every close, including the Me.Close calls in the other handlers; these clear
    ''' m_Changed first, so the user is not asked twice. Cancel keeps the form open by setting
    ''' e.Cancel.
    ''' </summary>
    Private Sub frm_Samenstelling_Wijzigen_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'Spring "defnitief" uit de editcel
        Lv_Samenstelling_Vertical.SetNav(2)
        If m_Changed = True Then
            ' Commits the open edit cell before asking, so a Yes saves the text still being typed.
            Lv_Samenstelling_Vertical.CommitChanges()
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Yes
                    SaveRecordSamenstelling()
                    m_Changed = False
                    Werkblad.Gewijzigd = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case MsgBoxResult.No
                    m_Changed = False ' nee te kiezen.
            End Select
        End If
    End Sub

    Private Sub frm_Samenstelling_Wijzigen_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSplitterDistance()
    End Sub


#End Region

#Region "Context menu"

    ''' <summary>
    ''' Rebuilds the context menu for the selected row and current column: row 0 can take the
    ''' product selected in the start form's product list, and rows 7 and 9 offer Ja/Nee. With no
    ''' row selected, SelectedItems(0) throws, the Try swallows it and the earlier menu stays in
    ''' place.
    ''' </summary>
    Public Sub UpdateContextMenu()
        Dim irow As Integer
        Dim icol As Integer

        Try
            irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
            icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex

            cm_lv_Samenstelling_ContextMenu = New System.Windows.Forms.ContextMenu
            Lv_Samenstelling_Vertical.ContextMenu = cm_lv_Samenstelling_ContextMenu
            Lv_Samenstelling_Vertical.EditBoxContentMenu(cm_lv_Samenstelling_ContextMenu)

            If icol = 2 Then

                If irow = 0 Then 'product code 
                    If frm_start.uctl_lv_producten.SelectedItems.Count > 0 Then
                        ' Shows subitems 1 and 2 of the selected product; the paste handler copies
                        ' subitem 1 as the code.
                        cmi_PasteProductCode.Text = "Vervangen met " & frm_start.uctl_lv_producten.SelectedItems(0).SubItems(1).Text & ", " & frm_start.uctl_lv_producten.SelectedItems(0).SubItems(2).Text
                        cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_PasteProductCode)
                    End If


                End If

                If irow = 7 Or irow = 9 Then
                    cmi_Ja.Text = "Ja"
                    cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_Ja)

                    cmi_Nee.Text = "Nee"
                    cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_Nee)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the current cell to "Ja" without running Calculeren. SaveRecordSamenstelling reads
    ''' exactly this text as True.
    ''' </summary>
    Private Sub handle_contextmenu_Ja_Click() Handles cmi_Ja.Click
        Dim irow As Integer
        Dim icol As Integer

        If Lv_Samenstelling_Vertical.SelectedItems.Count = 0 Then Exit Sub

        irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
        icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex

        m_Changed = True
        Lv_Samenstelling_Vertical.Items(irow).SubItems(icol).Text = "Ja"

        Lv_Samenstelling_Vertical.ActivateEditMode(icol)
    End Sub

    ''' <summary>
    ''' Same as the Ja handler, but writes "Nee", which saves as False.
    ''' </summary>
    Private Sub handle_contextmenu_Nee_Click() Handles cmi_Nee.Click
        Dim irow As Integer
        Dim icol As Integer

        If Lv_Samenstelling_Vertical.SelectedItems.Count = 0 Then Exit Sub


        irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
        icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex

        m_Changed = True
        Lv_Samenstelling_Vertical.Items(irow).SubItems(icol).Text = "Nee"

        Lv_Samenstelling_Vertical.ActivateEditMode(icol)
    End Sub

    ''' <summary>
    ''' Only reachable when the start form had a selected product, since UpdateContextMenu adds this
    ''' item only then. Calculeren then checks the pasted code and restores the original if
    ''' NutrientGehaltes has no match.
    ''' </summary>
    Private Sub handle_contextmenu_PasteProductCode_Click() Handles cmi_PasteProductCode.Click
        Dim irow As Integer
        Dim icol As Integer

        If Lv_Samenstelling_Vertical.SelectedItems.Count = 0 Then Exit Sub


        irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
        icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex

        m_Changed = True
        Lv_Samenstelling_Vertical.Items(irow).SubItems(icol).Text = frm_start.uctl_lv_producten.SelectedItems(0).SubItems(1).Text
        Lv_Samenstelling_Vertical.ActivateEditMode(icol)
        Lv_Samenstelling_Vertical.FireChange()
        Calculeren()

    End Sub


#End Region

#Region "Listview"

    ''' <summary>
    ''' Moves to the next unlocked row below the current one, for example from row 4 to row 6,
    ''' skipping locked row 5. From row 9, rows 10–12 are all locked, so the selection stays on row
    ''' 9.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_NextRowRequested(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.NextRowRequested
        Dim irow As Integer
        Dim icol As Integer
        Dim sNewrow As Integer

        Lv_Samenstelling_Vertical.SetCursorVis(False)

        irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
        icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex

        sNewrow = -1
        For i As Integer = irow + 1 To Lv_Samenstelling_Vertical.Items.Count - 1
            If Not Lv_Samenstelling_Vertical.IsRowLocked(i) Then
                sNewrow = i
                Exit For
            End If
        Next

        If sNewrow > -1 Then
            irow = sNewrow
        End If

        Lv_Samenstelling_Vertical.SelectedItems.Clear()
        ' Lets the list view handle the cleared selection before the new row is selected and the
        ' edit box reopened.
        System.Windows.Forms.Application.DoEvents()

        Lv_Samenstelling_Vertical.Items(irow).Focused = True
        Lv_Samenstelling_Vertical.Items(irow).Selected = True
        Lv_Samenstelling_Vertical.ActivateEditMode(icol)
        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Mirror of NextRowRequested going upwards, for example row 3 skips locked rows 2 and 1 and
    ''' lands on row 0; on row 0 the selection stays put.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_PreviousRowRequested(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.PreviousRowRequested
        Dim irow As Integer
        Dim icol As Integer


        Lv_Samenstelling_Vertical.SetCursorVis(False)
        irow = Lv_Samenstelling_Vertical.SelectedItems(0).Index
        icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex
        Dim sNewrow As Integer = -1
        For i As Integer = irow - 1 To 0 Step -1
            If Not Lv_Samenstelling_Vertical.IsRowLocked(i) Then
                sNewrow = i
                Exit For
            End If
        Next

        If sNewrow > -1 Then
            irow = sNewrow
        End If

        Lv_Samenstelling_Vertical.SelectedItems.Clear()
        System.Windows.Forms.Application.DoEvents()

        Lv_Samenstelling_Vertical.Items(irow).Focused = True
        Lv_Samenstelling_Vertical.Items(irow).Selected = True
        Lv_Samenstelling_Vertical.ActivateEditMode(icol)
        UpdateContextMenu()
    End Sub

    Private Sub Lv_Samenstelling_Vertical_NextColRequested(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.NextColRequested
        UpdateContextMenu()
    End Sub

    Private Sub Lv_Samenstelling_Vertical_PreviousColRequested(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.PreviousColRequested
        UpdateContextMenu()
    End Sub


    ''' <summary>
    ''' A committed edit-box change triggers a full recalculation, so the lookup fields and totals
    ''' follow each edit.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_EditBoxChanged(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.EditBoxChanged
        m_Changed = True
        Calculeren()
    End Sub


    Private Sub Lv_Samenstelling_Vertical_EditBoxUserIsTyping(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.EditBoxUserIsTyping
        m_Changed = True
    End Sub

    ''' <summary>
    ''' An unknown product code blocks both saving and closing, so the user stays in the form to
    ''' correct it.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_EditBoxRequestedForSave(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.EditBoxRequestedForSave
        ' eerst saven (dit ivm Var m_changed niet verliezen

        If Not IsValidProductCode() Then Exit Sub

        If m_Changed Then
            SaveRecordSamenstelling()
            m_Changed = False
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel keeps the form open; both Yes and No close it, with m_Changed cleared first so
    ''' Closing does not ask again.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_EditBoxRequestedForEscape(sender As Object, e As EventArgs) Handles Lv_Samenstelling_Vertical.EditBoxRequestedForEscape
        If m_Changed = True Then
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    SaveRecordSamenstelling()
                    m_Changed = False
                    Me.Close()
                    Exit Sub
                Case MsgBoxResult.No
                    m_Changed = False ' nee te kiezen.
                    Me.Close()
                    Exit Sub
            End Select
        End If
        m_Changed = False
        Me.Close()
    End Sub


    ''' <summary>
    ''' Rebuilds the menu after each key so it matches the row and column the key moved to.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_KeyUp(sender As Object, e As KeyEventArgs) Handles Lv_Samenstelling_Vertical.KeyUp
        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Left and Right are marked handled and move to the column returned by the helper functions;
    ''' Up, Down and Space only reset navigation to the current column. If no row is selected, the
    ''' Try swallows the error and only the menu is refreshed.
    ''' </summary>
    Private Sub Lv_Samenstelling_Vertical_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Lv_Samenstelling_Vertical.KeyDown
        Dim irow As Integer
        Dim icol As Integer

        Try
            irow = CInt(Lv_Samenstelling_Vertical.SelectedItems(0).Index)
            icol = CInt(Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex)

            Select Case e.KeyCode
                Case Keys.Up
                    Lv_Samenstelling_Vertical.SetNav(icol)
                    Exit Select
                Case Keys.Down
                    Lv_Samenstelling_Vertical.SetNav(icol)
                    Exit Select
                Case Keys.Left
                    e.Handled = True
                    icol = CInt(gfunc_LV_Get_PrevZeroSizeCol(Lv_Samenstelling_Vertical, icol))
                    Lv_Samenstelling_Vertical.SetNav(icol)
                    Exit Select
                Case Keys.Right
                    e.Handled = True
                    icol = CInt(gfunc_LV_Get_NextZeroSizeCol(Lv_Samenstelling_Vertical, icol))
                    Lv_Samenstelling_Vertical.SetNav(icol)
                    Exit Select
                Case Keys.F2
                    e.Handled = True
                    Lv_Samenstelling_Vertical.ActivateEditMode(icol)
                    Exit Select
                Case Keys.Space
                    Lv_Samenstelling_Vertical.SetNav(icol)
                Case Keys.PageUp
                    Exit Select
                Case Keys.PageDown
                    Exit Select
                Case Keys.End
                    Exit Select
                Case Keys.Home
                    Exit Select
                Case Else
                    Exit Select
            End Select
        Catch ex As Exception

        End Try
        UpdateContextMenu()
    End Sub

    Private Sub Lv_Samenstelling_Vertical_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Lv_Samenstelling_Vertical.KeyPress
        Dim icol As Integer

        ' Return reopens the edit box in the current column instead of passing the key on to the
        ' list view.
        If e.KeyChar = Chr(Keys.Return) Then
            e.Handled = True
            icol = Lv_Samenstelling_Vertical.GetEditBoxSubItemIndex
            Lv_Samenstelling_Vertical.ActivateEditMode(icol)
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            ' z-actie voor escape
            e.Handled = True
            If m_Changed = True Then
                Lv_Samenstelling_Vertical.CommitChanges()
                ' Same choices as the Annuleren button: Cancel keeps the form open, and Yes or No
                ' close it after m_Changed is cleared.
                Select Case MsgBox("U heeft deze regel nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        If m_Changed Then
                            SaveRecordSamenstelling()
                            m_Changed = False
                        End If
                        Me.Close()
                        Exit Sub
                    Case MsgBoxResult.No
                        m_Changed = False
                        Me.Close()
                        Exit Sub
                End Select
            End If

            m_Changed = False ' Nee te kiezen.
            Me.Close()

        End If
        UpdateContextMenu()
    End Sub


    Private Sub Lv_Samenstelling_Vertical_MouseUp(sender As Object, e As MouseEventArgs) Handles Lv_Samenstelling_Vertical.MouseUp
        UpdateContextMenu()
    End Sub

    Private Sub Lv_Samenstelling_Vertical_MouseDown(sender As Object, e As MouseEventArgs) Handles Lv_Samenstelling_Vertical.MouseDown
        UpdateContextMenu()
    End Sub

#End Region

#Region "Toolstrip"

    ''' <summary>
    ''' Discards or saves after asking, only when something changed; without changes the form closes
    ''' without a prompt.
    ''' </summary>
    Private Sub tool_Annuleren_Click(sender As Object, e As EventArgs) Handles tool_Annuleren.Click
        If m_Changed = True Then
            Lv_Samenstelling_Vertical.CommitChanges()
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    SaveRecordSamenstelling()
                    m_Changed = False
                    Me.Close()
                    Exit Sub
                Case MsgBoxResult.No
                    m_Changed = False
                    Me.Close()
                    Exit Sub
            End Select
        End If
        m_Changed = False ' Nee te kiezen.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Saves only when something changed, but closes either way as long as the product code is
    ''' found in NutrientGehaltes.
    ''' </summary>
    Private Sub tool_bewaren_Click(sender As Object, e As EventArgs) Handles tool_bewaren.Click


        If Not IsValidProductCode() Then Exit Sub

        If m_Changed Then
            SaveRecordSamenstelling()
            m_Changed = False
            Werkblad.Gewijzigd = True
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. The record is deleted by the original code, and m_Changed
    ''' is cleared so Closing does not offer to save the deleted entry.
    ''' </summary>
    Private Sub tool_Verwijderen_Click(sender As Object, e As EventArgs) Handles tool_Verwijderen.Click
        If MsgBox("Weet u zeker dat u deze regel wilt verwijderen?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Verwijderen") = MsgBoxResult.Yes Then
            gsub_Samenstelling_DeleteProductcode(m_CurrentEditedProductCode)
            m_Changed = False
            Me.Close()
            Werkblad.Gewijzigd = True
        End If
    End Sub

    ''' <summary>
    ''' Saves without closing, after committing the open edit cell, and only if the product code is
    ''' found and something changed.
    ''' </summary>
    Private Sub tool_Changed_Click(sender As Object, e As EventArgs)
        If Not IsValidProductCode() Then Exit Sub

        If m_Changed Then
            Lv_Samenstelling_Vertical.CommitChanges()
            SaveRecordSamenstelling()
            m_Changed = False
        End If

    End Sub

#End Region

End Class
