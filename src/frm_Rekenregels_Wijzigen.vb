''' <summary>
''' Edits the calculation rule of one nutrient in a vertical list view: each row is one field,
''' column 2 holds its value, and only the Min, Min actief, Max and Max actief rows (2 to 5) can be
''' reached by row navigation. SetNutrientCode must run before the form loads. Load then builds the
''' fixed rows with LoadView and fills them from the matching InMem_Rekenregels record with
''' LoadRecordRekenregel. Edits set m_Changed, and Calculeren normalises the values. The save,
''' cancel, Escape and closing paths all decide on m_Changed and call SaveRecordRekenregel, which
''' writes back only the four editable values. UpdateContextMenu rebuilds the right-click menu on
''' most input events, so Ja/Nee is offered only while column 2 of row 3 or 5 is being edited.
''' </summary>
Public Class frm_Rekenregels_Wijzigen
    ''' <summary>
    ''' Key used to find the record in InMem_Rekenregels; the value "GEWICHT" also switches LoadView
    ''' and LoadRecordRekenregel to their weight texts.
    ''' </summary>
    Private m_CurrentEditedNutrientCode As String
    ''' <summary>
    ''' Empty means the code was not changed, and GetNewNutrientCode then falls back to the original
    ''' code.
    ''' </summary>
    Private m_CurrentNutrientCodeChangedTo As String
    ''' <summary>
    ''' Set by typing, by edit-box changes and by the Ja/Nee menu items; cleared after saving or
    ''' discarding. Every close path reads it to decide whether to ask before closing.
    ''' </summary>
    Private m_Changed As Boolean
    ''' <summary>
    ''' Replaced by a fresh ContextMenu on every UpdateContextMenu call.
    ''' </summary>
    Private WithEvents cm_lv_Rekenregels_ContextMenu As New ContextMenu
    ''' <summary>
    ''' The same Ja and Nee items are added to each new menu, so their Click handlers stay wired
    ''' through WithEvents.
    ''' </summary>
    Private WithEvents cmi_Ja As New MenuItem
    Private WithEvents cmi_Nee As New MenuItem
    ''' <summary>
    ''' Leaves 62 pixels of form height below the splitter. Any exception is ignored, such as the
    ''' one SplitContainer raises when the distance falls outside its allowed range on a very small
    ''' or minimised form.
    ''' </summary>
    Private Sub SetSplitterDistance()
        Try
            Me.splitter.SplitterDistance = Me.Height - 62
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the columns and the ten fixed rows. Other methods address cells by these row
    ''' indexes: 0 code, 1 description, 2 Min, 3 Min actief, 4 Max, 5 Max actief, 6 HvAna, 7 HvUsrT,
    ''' 8 HvUsrOpt, 9 Eenheid. It must therefore run before LoadRecordRekenregel.
    ''' </summary>
    Private Sub LoadView()
        Me.Lv_Rekenregels_Vertical.Clear()
        Me.Lv_Rekenregels_Vertical.Columns.Clear()

        Me.Lv_Rekenregels_Vertical.Columns.Add("Veld code")
        Me.Lv_Rekenregels_Vertical.Columns.Add("Veld naam")
        Me.Lv_Rekenregels_Vertical.Columns.Add("Waarde")
        Me.Lv_Rekenregels_Vertical.Columns.Add("Bron")
        Me.Lv_Rekenregels_Vertical.Columns.Add("Omschrijving")

        'hardcoded col width

        Me.Lv_Rekenregels_Vertical.Columns.Item(0).Width = 90
        Me.Lv_Rekenregels_Vertical.Columns.Item(1).Width = 200
        Me.Lv_Rekenregels_Vertical.Columns.Item(2).Width = 400
        Me.Lv_Rekenregels_Vertical.Columns.Item(3).Width = 100
        Me.Lv_Rekenregels_Vertical.Columns.Item(4).Width = 400

        'right align veldnaam
        Me.Lv_Rekenregels_Vertical.Columns.Item(1).TextAlign = HorizontalAlignment.Right

        ' Index 2, the Waarde column, is the only False entry in these per-column flags handed to
        ' NoEdit.
        Dim arrEditable(4) As Boolean
        arrEditable(0) = True
        arrEditable(1) = True
        arrEditable(2) = False
        arrEditable(3) = True
        arrEditable(4) = True

        Me.Lv_Rekenregels_Vertical.NoEdit = arrEditable

        ' The row navigation handlers skip locked rows. With rows 0, 1 and 6 to 9 locked, Next and
        ' Previous can only land on rows 2 to 5.
        Me.Lv_Rekenregels_Vertical.ResetLockedRows()
        Me.Lv_Rekenregels_Vertical.SetLockedRow(0)
        Me.Lv_Rekenregels_Vertical.SetLockedRow(1)
        Me.Lv_Rekenregels_Vertical.SetLockedRow(6)
        Me.Lv_Rekenregels_Vertical.SetLockedRow(7)
        Me.Lv_Rekenregels_Vertical.SetLockedRow(8)
        Me.Lv_Rekenregels_Vertical.SetLockedRow(9)

        Me.Lv_Rekenregels_Vertical.ResetForeColorOptions()
        ' Column 1 of rows 0 to 11 gets colour option 1; column 2 of each locked row is then given
        ' option 2.
        For i = 0 To 11
            Me.Lv_Rekenregels_Vertical.SetCellForeColor(i, 1, 1)
        Next

        Me.Lv_Rekenregels_Vertical.SetCellForeColor(0, 2, 2)
        Me.Lv_Rekenregels_Vertical.SetCellForeColor(1, 2, 2)
        Me.Lv_Rekenregels_Vertical.SetCellForeColor(6, 2, 2)
        Me.Lv_Rekenregels_Vertical.SetCellForeColor(7, 2, 2)
        Me.Lv_Rekenregels_Vertical.SetCellForeColor(8, 2, 2)
        Me.Lv_Rekenregels_Vertical.SetCellForeColor(9, 2, 2)

        Dim arrLabels(4) As String 'make an array for my rows with the column names that I need
        Dim lvit1 As New ListViewItem 'for my listview starting with rowcount one
        ' Each row code is "R" plus the value returned by pfunc_StepUp, formatted to two digits;
        ' for example 3 becomes "R03".
        Dim iRowCount As Integer = 1

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Nutriënt code"
        arrLabels(2) = ""
        arrLabels(3) = "NEVO"
        arrLabels(4) = "Nutriënt code, Ingevoerd door gebruiker, Rechts-klik op veld voor opties."

        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Omschrijving"
        arrLabels(2) = ""
        arrLabels(3) = "NEVO"
        arrLabels(4) = "Nutriënt omschrijving."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Min"
        arrLabels(2) = ""
        arrLabels(3) = "INVOER"
        arrLabels(4) = "Minimale waarde, Ingevoerd door gebruiker."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Min actief"
        arrLabels(2) = ""
        arrLabels(3) = "INVOER"
        arrLabels(4) = "Min rekenregel toepassen, Door gebruiker ingesteld, Rechts-klik op veld voor opties."

        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Max"
        arrLabels(2) = ""
        arrLabels(3) = "INVOER"
        arrLabels(4) = "Maximale waarde, Ingevoerd door gebruiker."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "Max actief"
        arrLabels(2) = ""
        arrLabels(3) = "INVOER"
        arrLabels(4) = "Max rekenregel toepassen, Door gebruiker ingesteld, Rechts-klik op veld voor opties."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        ' The GEWICHT and other variants differ only in the description column.
        If m_CurrentEditedNutrientCode = "GEWICHT" Then
            arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
            arrLabels(1) = "HvAna"
            arrLabels(2) = ""
            arrLabels(3) = "NEVO"
            arrLabels(4) = "Het gewicht van het analyse sample."
        Else
            arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
            arrLabels(1) = "HvAna"
            arrLabels(2) = ""
            arrLabels(3) = "NEVO"
            arrLabels(4) = "Hoeveelheid van de stof dat aanwezig is in het analyse sample."

        End If
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "HvUsrT"
        arrLabels(2) = ""
        arrLabels(3) = "INVOER"
        arrLabels(4) = "Hoeveelheid gewicht, Ingevoerd door gebruiker."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
        arrLabels(1) = "HvUsrOpt"
        arrLabels(2) = ""
        arrLabels(3) = "REKENAAR"
        arrLabels(4) = "Hoeveelheid geoptimaliseerd."
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)

        If m_CurrentEditedNutrientCode = "GEWICHT" Then
            arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
            arrLabels(1) = "Eenheid"
            arrLabels(2) = ""
            arrLabels(3) = "NEVO"
            arrLabels(4) = "De eenheid van het sample."
        Else
            arrLabels(0) = "R" & Format(pfunc_StepUp(iRowCount), "00")
            arrLabels(1) = "Eenheid"
            arrLabels(2) = ""
            arrLabels(3) = "NEVO"
            arrLabels(4) = "De eenheid van het gehalte."
        End If
        lvit1 = New ListViewItem(arrLabels)
        Me.Lv_Rekenregels_Vertical.Items.Add(lvit1)


        ' Load later moves this selection to row 2.
        If Me.Lv_Rekenregels_Vertical.Items.Count > 0 Then
            Me.Lv_Rekenregels_Vertical.Items.Item(0).Focused = True
            Me.Lv_Rekenregels_Vertical.Items.Item(0).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' Searches records 1 to gint_Rekenregels_LaatsteRecord and fills column 2 from the first
    ''' record whose NutrientCode matches. With no match, the value cells keep the empty text
    ''' LoadView gave them.
    ''' </summary>
    Private Sub LoadRecordRekenregel()
        Me.m_Changed = False
        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = m_CurrentEditedNutrientCode Then
                Me.Lv_Rekenregels_Vertical.Items(0).SubItems(2).Text = InMem_Rekenregels(i).NutrientCode
                ' GEWICHT skips the database lookup and gets a fixed description; the "g" put in
                ' row 2 is overwritten by Min a few lines further down.
                If InMem_Rekenregels(i).NutrientCode = "GEWICHT" Then
                    Me.Lv_Rekenregels_Vertical.Items(1).SubItems(2).Text = "Gewicht product"
                    Me.Lv_Rekenregels_Vertical.Items(2).SubItems(2).Text = "g"
                Else
                    Dim tbl As DataTable
                    ' Single quotes in the code are doubled so it fits inside the SQL string
                    ' literal, e.g. O'X becomes O''X. Only the first returned row is used; with no
                    ' rows, rows 1 and 9 keep their current text.
                    tbl = gfunc_dt_get("productcodezoeken", "select nederlandse_nutrientnaam, meeteenheid_nutrient from Nutrienten where veldnaam = '" & Replace(m_CurrentEditedNutrientCode, "'", "''") & "'")
                    For Each rw As DataRow In tbl.Rows
                        Me.Lv_Rekenregels_Vertical.Items(1).SubItems(2).Text = CStr(rw.Item(0))
                        ' This unit in row 9 is replaced by the record's own Eenheid at the end of
                        ' the fill.
                        Me.Lv_Rekenregels_Vertical.Items(9).SubItems(2).Text = CStr(rw.Item(1))
                        Exit For
                    Next
                End If
                Me.Lv_Rekenregels_Vertical.Items(2).SubItems(2).Text = CStr(InMem_Rekenregels(i).Min)
                ' The flags are shown as "Ja" or "Nee"; Calculeren and SaveRecordRekenregel read
                ' back only the first letter.
                Me.Lv_Rekenregels_Vertical.Items(3).SubItems(2).Text = CStr(IIf(InMem_Rekenregels(i).UseMin = True, "Ja", "Nee"))
                Me.Lv_Rekenregels_Vertical.Items(4).SubItems(2).Text = CStr(InMem_Rekenregels(i).Max)
                Me.Lv_Rekenregels_Vertical.Items(5).SubItems(2).Text = CStr(IIf(InMem_Rekenregels(i).UseMax = True, "Ja", "Nee"))
                ' When more than one line is selected in the start form's Samenstelling list and
                ' Start_CurrentControlFocus is not 1, no single HvAna applies, so "nvt " is shown.
                ' Otherwise the value gets two decimals in the current culture, e.g. 3.456 shows
                ' as 3.46.
                If frm_Start.uctl_lv_Samenstelling.SelectedItems.Count > 1 And Start_CurrentControlFocus <> 1 Then
                    Me.Lv_Rekenregels_Vertical.Items(6).SubItems(2).Text = "nvt "
                Else
                    Me.Lv_Rekenregels_Vertical.Items(6).SubItems(2).Text = Format(InMem_Rekenregels(i).HvAna, "0.00")
                End If
                Me.Lv_Rekenregels_Vertical.Items(7).SubItems(2).Text = CStr(InMem_Rekenregels(i).HvUsrT)
                ' HvOptT is the value shown in the row labelled HvUsrOpt.
                Me.Lv_Rekenregels_Vertical.Items(8).SubItems(2).Text = CStr(InMem_Rekenregels(i).HvOptT)
                Me.Lv_Rekenregels_Vertical.Items(9).SubItems(2).Text = InMem_Rekenregels(i).Eenheid
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Call this before the form loads, because Load looks the record up by this code. It also
    ''' clears any earlier changed-to code.
    ''' </summary>
    Public Sub SetNutrientCode(ByVal strCode As String)
        m_CurrentEditedNutrientCode = strCode
        m_CurrentNutrientCodeChangedTo = ""
    End Sub
    Public Function GetOrgNutrientCode() As String
        GetOrgNutrientCode = Me.m_CurrentEditedNutrientCode
    End Function
    ''' <summary>
    ''' Returns the changed-to code when one is set, otherwise the code given to SetNutrientCode.
    ''' </summary>
    Public Function GetNewNutrientCode() As String
        If Me.m_CurrentNutrientCodeChangedTo <> "" Then
            GetNewNutrientCode = m_CurrentNutrientCodeChangedTo
        Else
            GetNewNutrientCode = m_CurrentEditedNutrientCode
        End If
    End Function
    ''' <summary>
    ''' Writes back only Min, UseMin, Max and UseMax; the other rows are never saved. CDbl parses
    ''' with the current culture; Calculeren has already set an empty or non-numeric Min or Max
    ''' cell to 0.
    ''' </summary>
    Public Sub SaveRecordRekenregel()
        ' Only the first record with the edited code is updated. If no record matches, nothing is
        ' written and Werkblad.Gewijzigd stays as it was.
        For i = 1 To gint_Rekenregels_LaatsteRecord
            If InMem_Rekenregels(i).NutrientCode = m_CurrentEditedNutrientCode Then

                InMem_Rekenregels(i).Min = CDbl(Me.Lv_Rekenregels_Vertical.Items(2).SubItems(2).Text)
                ' Only the first letter counts, case-insensitively: "ja", "J" or "Jawel" gives
                ' True, while "Nee" or an empty cell gives False.
                InMem_Rekenregels(i).UseMin = CBool(IIf(UCase(VB.Left(Me.Lv_Rekenregels_Vertical.Items(3).SubItems(2).Text, 1)) = "J", True, False))
                InMem_Rekenregels(i).Max = CDbl(Me.Lv_Rekenregels_Vertical.Items(4).SubItems(2).Text)
                InMem_Rekenregels(i).UseMax = CBool(IIf(UCase(VB.Left(Me.Lv_Rekenregels_Vertical.Items(5).SubItems(2).Text, 1)) = "J", True, False))
                ' Set on every save, even when the values equal the stored ones.
                Werkblad.Gewijzigd = True


                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Called after each edit-box change so the cells always hold values SaveRecordRekenregel can
    ''' read.
    ''' </summary>
    Public Sub Calculeren()
        ' An empty Min or Max, or text that is no number, becomes 0, as an empty cell in the rules list.
        For Each iRow As Integer In {2, 4}
            If Not IsNumeric(Me.Lv_Rekenregels_Vertical.Items(iRow).SubItems(2).Text) Then Me.Lv_Rekenregels_Vertical.Items(iRow).SubItems(2).Text = "0"
        Next
        ' Rewrites both flag cells to a canonical value: text starting with j or J becomes "Ja",
        ' and anything else, empty included, becomes "Nee". For example "jx" becomes "Ja" and "x"
        ' becomes "Nee".
        If UCase(VB.Left(Me.Lv_Rekenregels_Vertical.Items(3).SubItems(2).Text, 1)) = "J" Then
            Me.Lv_Rekenregels_Vertical.Items(3).SubItems(2).Text = "Ja"
        Else
            Me.Lv_Rekenregels_Vertical.Items(3).SubItems(2).Text = "Nee"
        End If
        If UCase(VB.Left(Me.Lv_Rekenregels_Vertical.Items(5).SubItems(2).Text, 1)) = "J" Then
            Me.Lv_Rekenregels_Vertical.Items(5).SubItems(2).Text = "Ja"
        Else
            Me.Lv_Rekenregels_Vertical.Items(5).SubItems(2).Text = "Nee"
        End If
    End Sub
    ''' <summary>
    ''' Reads the colour entry from config.ini in the ini folder, using section ModKleuren and key
    ''' RekenregelsPaneel. When that entry is empty it uses the AlgemeneVensters key, and the result
    ''' is passed on with the "Paneel:Rekenregels:" prefix.
    ''' </summary>
    Private Sub SetColors()
        Dim objIniFile As New IniFile(GetIniFolderName() & "config.ini")
        Dim strSection As String = "ModKleuren"
        Dim strKey As String = "RekenregelsPaneel"
        Dim strEntry As String = objIniFile.GetString(strSection, strKey, "")
        If strEntry = "" Then
            strSection = "ModKleuren"
            strKey = "AlgemeneVensters"
            strEntry = objIniFile.GetString(strSection, strKey, "")
        End If
        SetColorOfLV(Me.Lv_Rekenregels_Vertical, "Paneel:Rekenregels:" & strEntry)
    End Sub
    ''' <summary>
    ''' The order matters. Rows must exist before the stored column widths and the record values are
    ''' applied, and a row must be selected before UpdateContextMenu reads SelectedItems(0). The
    ''' form opens with column 2 of the Min row in edit mode.
    ''' </summary>
    Private Sub frm_Rekenregels_Wijzigen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'load the place of the window
        LoadWinPosFromIni(Me, "RekenregelsDetailWin")
        'fil splitter
        Me.splitter.Dock = DockStyle.Fill
        SetColors()
        LoadView()
        ' Runs after LoadView so stored widths override its hardcoded ones.
        LoadColWidthFromIniFile(Me.Lv_Rekenregels_Vertical, "RekenregelsDetail")
        LoadRecordRekenregel()
        Me.Lv_Rekenregels_Vertical.SetNav(2)
        Me.Lv_Rekenregels_Vertical.Focus()
        ' Drops the row-0 selection left by LoadView, so only the Min row ends up selected.
        Me.Lv_Rekenregels_Vertical.SelectedItems.Clear()
        Me.Lv_Rekenregels_Vertical.Items(2).Focused = True
        Me.Lv_Rekenregels_Vertical.Items(2).Selected = True
        UpdateContextMenu()
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(2)
    End Sub

    ''' <summary>
    ''' Shown and Activated both resize the splitter and reopen the edit box on column 2, so
    ''' returning to the form resumes editing.
    ''' </summary>
    Private Sub frm_Rekenregels_Wijzigen_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        SetSplitterDistance()
        Me.Lv_Rekenregels_Vertical.Focus()
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(2)
        UpdateContextMenu()
    End Sub
    Private Sub frm_Rekenregels_Wijzigen_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        SetSplitterDistance()
        Me.Lv_Rekenregels_Vertical.Focus()
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(2)
        UpdateContextMenu()
    End Sub
    ''' <summary>
    ''' Asks only while m_Changed is set. Yes saves, Cancel keeps the form open with m_Changed still
    ''' set, and No leaves the in-memory record untouched. The other close paths clear m_Changed
    ''' before calling Close, so this prompt does not appear a second time.
    ''' </summary>
    Private Sub frm_Rekenregels_Wijzigen_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Lv_Rekenregels_Vertical.SetNav(2)
        If Me.m_Changed = True Then
            ' The list's CommitChanges runs before the question, ahead of any save.
            Me.Lv_Rekenregels_Vertical.CommitChanges()
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Yes
                    SaveRecordRekenregel()
                    Me.m_Changed = False
                    'zetten wij de pagewissel boolean op gewijzigd
                    Werkblad.Gewijzigd = True

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
                Case MsgBoxResult.No
                    'niets.
            End Select
            ' Reached after Yes or No, because the Cancel branch exits earlier.
            Me.m_Changed = False
        End If
    End Sub

    ''' <summary>
    ''' Stores position and column widths under the same keys that Load reads them from.
    ''' </summary>
    Private Sub frm_Rekenregels_Wijzigen_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        SaveWinPosToIni(Me, "RekenregelsDetailWin")
        SaveColWidthToIniFile(Me.Lv_Rekenregels_Vertical, "RekenregelsDetail")
    End Sub
    Private Sub frm_Rekenregels_Wijzigen_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        SetSplitterDistance()
    End Sub

    ''' <summary>
    ''' Builds a new menu on every call, hands it to the list and passes it to EditBoxContentMenu,
    ''' then adds Ja/Nee only for column 2 of row 3 or 5. With nothing selected, SelectedItems(0)
    ''' throws; the exception is ignored and the menu stays as it was.
    ''' </summary>
    Public Sub UpdateContextMenu()
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer
        Try
            iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
            iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex
            Me.cm_lv_Rekenregels_ContextMenu = New ContextMenu
            Me.Lv_Rekenregels_Vertical.ContextMenu = Me.cm_lv_Rekenregels_ContextMenu
            Me.Lv_Rekenregels_Vertical.EditBoxContentMenu(cm_lv_Rekenregels_ContextMenu)
            If iSubItemIndex = 2 And (iRowIndex = 3 Or iRowIndex = 5) Then
                Me.cmi_Ja.Text = "Ja"
                Me.cm_lv_Rekenregels_ContextMenu.MenuItems.Add(Me.cmi_Ja)
                Me.cmi_Nee.Text = "Nee"
                Me.cm_lv_Rekenregels_ContextMenu.MenuItems.Add(Me.cmi_Nee)
            End If
        Catch ex As Exception

        End Try
    End Sub
    'ja
    Private Sub handle_contextmenu_Ja_Click() Handles cmi_Ja.Click
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer

        If Me.Lv_Rekenregels_Vertical.SelectedItems.Count = 0 Then Exit Sub
        iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
        iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex
        Me.m_Changed = True
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).SubItems(iSubItemIndex).Text = "Ja"
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)
    End Sub
    'nee
    Private Sub handle_contextmenu_Nee_Click() Handles cmi_Nee.Click
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer

        If Me.Lv_Rekenregels_Vertical.SelectedItems.Count = 0 Then Exit Sub
        iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
        iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex
        Me.m_Changed = True
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).SubItems(iSubItemIndex).Text = "Nee"
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)
    End Sub
    ''' <summary>
    ''' Marks the rule changed and normalises immediately, so a non-numeric Min or Max shows as 0
    ''' right after editing.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_EditBoxChanged(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.EditBoxChanged
        Me.m_Changed = True
        Me.Calculeren()
    End Sub
    Private Sub Lv_Rekenregels_Vertical_EditBoxUserIsTyping(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.EditBoxUserIsTyping
        Me.m_Changed = True
    End Sub
    ''' <summary>
    ''' Yes saves and closes, No closes without saving, and Cancel keeps the form open. Unlike the
    ''' toolbar and KeyPress paths, no CommitChanges call is made before asking.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_EditBoxRequestedForEscape(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.EditBoxRequestedForEscape
        If Me.m_Changed = True Then
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    Me.SaveRecordRekenregel()
                    Me.m_Changed = False
                    Me.Close()
                Case MsgBoxResult.No
                    Me.m_Changed = False
                    Me.Close()
            End Select
        Else
            Me.m_Changed = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the right-click menu matched to the newly selected row.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.SelectedIndexChanged
        Me.UpdateContextMenu()
    End Sub

    Private Sub Lv_Rekenregels_Vertical_MouseUp(sender As Object, e As MouseEventArgs) Handles Lv_Rekenregels_Vertical.MouseUp
        Me.UpdateContextMenu()
    End Sub

    Private Sub Lv_Rekenregels_Vertical_MouseDown(sender As Object, e As MouseEventArgs) Handles Lv_Rekenregels_Vertical.MouseDown
        Me.UpdateContextMenu()
    End Sub
    ''' <summary>
    ''' Searches down from the next row for the first unlocked row and keeps the edit column. With
    ''' the locks from LoadView, row 2 moves to 3, while row 5 stays on 5 because rows 6 to 9 are
    ''' locked.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_NextRowRequested(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.NextRowRequested
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer
        Dim iNewRowIndex As Integer
        Dim i As Integer

        Me.Lv_Rekenregels_Vertical.SetCursorVis(False)
        iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
        iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex

        iNewRowIndex = iRowIndex + 1
        'vind de eerste niet gelockte rij.
        Dim iUnlockedNewRow As Integer
        iUnlockedNewRow = -1
        For i = iNewRowIndex To Me.Lv_Rekenregels_Vertical.Items.Count - 1
            If Me.Lv_Rekenregels_Vertical.IsRowLocked(i) = False Then
                iUnlockedNewRow = i
                Exit For
            End If
        Next
        If iUnlockedNewRow > -1 Then
            iRowIndex = iUnlockedNewRow
        End If
        Me.Lv_Rekenregels_Vertical.SelectedItems.Clear()
        ' Processes pending window messages between clearing the old selection and setting the new
        ' one.
        Application.DoEvents()
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).Focused = True
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).Selected = True
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)

        UpdateContextMenu()
    End Sub
    ''' <summary>
    ''' Searches upward for the first unlocked row. Row 4 moves to 3, while row 2 stays because rows
    ''' 1 and 0 are locked.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_PreviousRowRequested(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.PreviousRowRequested
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer
        Dim iNewRowIndex As Integer
        Dim i As Integer

        Me.Lv_Rekenregels_Vertical.SetCursorVis(False)
        iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
        iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex

        iNewRowIndex = iRowIndex - 1
        'vind de eerste niet gelockte rij.
        Dim iUnlockedNewRow As Integer
        iUnlockedNewRow = -1
        For i = iNewRowIndex To 0 Step -1
            If Me.Lv_Rekenregels_Vertical.IsRowLocked(i) = False Then
                iUnlockedNewRow = i
                Exit For
            End If
        Next

        If iUnlockedNewRow > -1 Then
            iRowIndex = iUnlockedNewRow
        End If
        Me.Lv_Rekenregels_Vertical.SelectedItems.Clear()
        Application.DoEvents()
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).Focused = True
        Me.Lv_Rekenregels_Vertical.Items(iRowIndex).Selected = True
        Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)

        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Refreshes the menu after each key so it follows the edit position.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_KeyUp(sender As Object, e As KeyEventArgs) Handles Lv_Rekenregels_Vertical.KeyUp
        Me.UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Right and Left move navigation to the column chosen by the gfunc_LV_Get_*ZeroSizeCol
    ''' helpers, and F2 reopens editing in the current column. Up, Down and Space keep the current
    ''' column; Home, End, PageUp and PageDown do nothing. Exceptions, such as having no selected
    ''' row, are ignored, and the menu is refreshed afterwards in every case.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_KeyDown(sender As Object, e As KeyEventArgs) Handles Lv_Rekenregels_Vertical.KeyDown
        Dim iRowIndex As Integer
        Dim iSubItemIndex As Integer
        Dim iColIndex As Integer

        Try
            iRowIndex = Me.Lv_Rekenregels_Vertical.SelectedItems(0).Index
            iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex

            Select Case e.KeyCode
                Case Keys.Right
                    e.Handled = True
                    iColIndex = gfunc_LV_Get_NextZeroSizeCol(Me.Lv_Rekenregels_Vertical, iSubItemIndex)
                    Me.Lv_Rekenregels_Vertical.SetNav(iColIndex)
                Case Keys.Left
                    e.Handled = True
                    iColIndex = gfunc_LV_Get_PrevZeroSizeCol(Me.Lv_Rekenregels_Vertical, iSubItemIndex)
                    Me.Lv_Rekenregels_Vertical.SetNav(iColIndex)
                Case Keys.Up, Keys.Down
                    Me.Lv_Rekenregels_Vertical.SetNav(iSubItemIndex)

                Case Keys.F2
                    e.Handled = True
                    Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)
                Case Keys.Space
                    Me.Lv_Rekenregels_Vertical.SetNav(iSubItemIndex)
                Case Keys.Home
                Case Keys.End
                Case Keys.PageUp
                Case Keys.PageDown
            End Select
        Catch ex As Exception

        End Try
        Me.UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Saves only when something changed. The flag is cleared before Close, so the Closing handler
    ''' does not ask again.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_EditBoxRequestedForSave(sender As Object, e As System.EventArgs) Handles Lv_Rekenregels_Vertical.EditBoxRequestedForSave
        If Me.m_Changed = True Then
            Me.SaveRecordRekenregel()
            Me.m_Changed = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Works like the Escape request, but commits the list first. Answering Yes here still saves.
    ''' </summary>
    Private Sub tool_annuleren_Click(sender As Object, e As System.EventArgs) Handles tool_annuleren.Click
        If Me.m_Changed = True Then
            Me.Lv_Rekenregels_Vertical.CommitChanges()
            Select Case MsgBox("U heeft de wijzigingen nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                Case MsgBoxResult.Cancel
                    Exit Sub
                Case MsgBoxResult.Yes
                    Me.SaveRecordRekenregel()
                    Me.m_Changed = False
                    Me.Close()
                Case MsgBoxResult.No
                    Me.m_Changed = False
                    Me.Close()
            End Select
        Else
            Me.m_Changed = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' With no changes it just closes. Otherwise it commits, saves and clears the flag, so Closing
    ''' closes without a prompt.
    ''' </summary>
    Private Sub tool_bewaren_Click(sender As Object, e As System.EventArgs) Handles tool_bewaren.Click
        If Me.m_Changed = True Then
            Me.Lv_Rekenregels_Vertical.CommitChanges()
            Me.SaveRecordRekenregel()
            Me.m_Changed = False
            'zetten wij de pagewissel boolean op gewijzigd
            Werkblad.Gewijzigd = True
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' Enter reopens editing in the current column. Escape asks like the cancel button; its Yes and
    ''' No branches close and exit before the menu refresh, while the unchanged branch falls through
    ''' to it after Close.
    ''' </summary>
    Private Sub Lv_Rekenregels_Vertical_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Lv_Rekenregels_Vertical.KeyPress
        Dim iSubItemIndex As Integer

        If (e.KeyChar = vbCr) Then
            e.Handled = True
            iSubItemIndex = Me.Lv_Rekenregels_Vertical.GetEditBoxSubItemIndex
            Me.Lv_Rekenregels_Vertical.ActivateEditMode(iSubItemIndex)
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
            If Me.m_Changed = True Then
                Me.Lv_Rekenregels_Vertical.CommitChanges()
                Select Case MsgBox("U heeft deze regel nog niet opgeslagen. Wilt u het opslaan?", MsgBoxStyle.YesNoCancel, "Annuleren")
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        If Me.m_Changed = True Then
                            Me.SaveRecordRekenregel()
                            Me.m_Changed = False
                        End If
                        Me.Close()
                        Exit Sub
                    Case MsgBoxResult.No
                        Me.m_Changed = False
                        Me.Close()
                        Exit Sub
                End Select
            Else
                Me.m_Changed = False
                Me.Close()
            End If
        End If
        Me.UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. On Yes the record is removed through
    ''' gsub_Rekenregels_DeleteNutrientcode, and m_Changed is cleared so Closing does not offer to
    ''' save the deleted rule. Werkblad.Gewijzigd is set after Close returns.
    ''' </summary>
    Private Sub tool_Verwijderen_Click(sender As Object, e As System.EventArgs) Handles tool_Verwijderen.Click
        If (MsgBox("Weet u zeker dat u deze regel wilt verwijderen?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Verwijderen") = MsgBoxResult.Yes) Then

            gsub_Rekenregels_DeleteNutrientcode(m_CurrentEditedNutrientCode)
            Me.m_Changed = False
            Me.Close()
            'zetten wij de pagewissel boolean op gewijzigd
            Werkblad.Gewijzigd = True
        End If
    End Sub
End Class
