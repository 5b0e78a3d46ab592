' Handles the search boxes, the nutrient list's keys, the timers that rebuild and fill the
' nutrient list, and the toolbar commands for new, open, save, print and clipboard. Module-level
' state ties these together: clearing LastCacheKey before a rebuild, DatabaseLeesMode and
' RecalcMode steering the rebuild, Start_CurrentControlFocus marking the active pane, and the
' Nutrienten_slow_writer counters and buffer. The new and open commands clear state and then
' enable tmr_Launch_Nutrienten_Repopulate, whose single tick chooses a product code and calls
' gsub_Nutrienten_LV_Populate. tmr_Nutrienten_Slow_Writer then copies up to 25 buffered rows per
' tick into the nutrient list, overwriting existing rows or appending new ones.
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves a column cursor inside the selected nutrient row: F2 edits the current sub-item, Left
    ''' and Right ask a helper for the column to move to, and Up, Down and Space re-apply the
    ''' current column after the list's own handling.
    ''' </summary>
    Private Sub uctl_Lv_Nutrienten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_Lv_Nutrienten.KeyDown
        Try
            ' Throws when no row is selected, so the empty Catch below then ignores the key
            ' entirely.
            Dim lv_Index As Integer = uctl_Lv_Nutrienten.SelectedItems(0).Index
            Dim lv_Itemindex As Integer = uctl_Lv_Nutrienten.GetEditBoxSubItemIndex
            Select Case e.KeyCode
                Case Keys.F2
                    ' Marking the key handled keeps the ListView from also acting on it.
                    e.Handled = True
                    uctl_Lv_Nutrienten.ActivateEditMode(lv_Itemindex)
                Case Keys.Left
                    e.Handled = True
                    ' The helper gets the list and the current sub-item index and returns the
                    ' index that SetNav then highlights.
                    lv_Itemindex = gfunc_LV_Get_PrevZeroSizeCol(uctl_Lv_Nutrienten, lv_Itemindex)
                    uctl_Lv_Nutrienten.SetNav(lv_Itemindex)
                Case Keys.Right
                    e.Handled = True
                    lv_Itemindex = gfunc_LV_Get_NextZeroSizeCol(uctl_Lv_Nutrienten, lv_Itemindex)
                    uctl_Lv_Nutrienten.SetNav(lv_Itemindex)
                ' These keys are not marked handled, so the ListView still moves the row or
                ' toggles it, and SetNav keeps the same column index.
                Case Keys.Up, Keys.Down, Keys.Space
                    uctl_Lv_Nutrienten.SetNav(lv_Itemindex)
            End Select
        Catch ex As Exception
        End Try
    End Sub


    Private Sub txtProductSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductSearch.GotFocus
        ' Selecting all on focus lets the next keystroke replace the old search text.
        txtProductSearch.SelectAll()
    End Sub

    ''' <summary>
    ''' Enter runs the product search with the box text as filter; other characters pass through to
    ''' the box.
    ''' </summary>
    Private Sub txtProductSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProductSearch.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            e.KeyChar = ""
            gsub_Producten_LV_Populate(uctl_lv_producten, txtProductSearch.Text)
            txtProductSearch.SelectAll()
            ' When the search finds rows, the first is made the only selection and focus moves to
            ' the list so arrow keys work at once; with no hits, focus stays in the box.
            If uctl_lv_producten.Items.Count > 0 Then
                uctl_lv_producten.SelectedItems.Clear()
                uctl_lv_producten.Items(0).Selected = True
                uctl_lv_producten.Focus()
            End If
        End If
    End Sub

    Private Sub txtProductSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProductSearch.Click
        ' Records the product search as the active pane; UpdateRekenregels and tool_new_Click use
        ' the same value 1.
        Start_CurrentControlFocus = 1
        PaintFocus()
        txtProductSearch.Focus()
        txtProductSearch.SelectAll()
    End Sub

    Private Sub txtProductSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProductSearch.KeyDown
        ' F2 collapses the selection and puts the caret at the start, instead of leaving all text
        ' selected as on focus or click.
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
            txtProductSearch.SelectionStart = 0
            txtProductSearch.SelectionLength = 0
        End If
    End Sub

    Private Sub txtNutrientSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNutrientSearch.GotFocus
        txtNutrientSearch.SelectAll()
    End Sub

    Private Sub txtNutrientSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNutrientSearch.KeyPress
        ' Cleared on every keypress, not only on Enter, so any edit to the filter invalidates the
        ' cached key.
        LastCacheKey = ""
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            e.KeyChar = ""
            ' The filter is kept in the shared Nutrienten_Filter field rather than passed to the
            ' populate call, which gets an empty product code.
            Nutrienten_Filter = txtNutrientSearch.Text
            txtNutrientSearch.SelectAll()
            ' Emptying the list first means the slow writer's ticks append every row instead of
            ' overwriting old rows by index.
            uctl_Lv_Nutrienten.Items.Clear()
            gsub_Nutrienten_Reset_Slow_writer()
            gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
        End If
    End Sub

    Private Sub txtNutrientSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNutrientSearch.Click
        ' Marks the nutrient search as the active pane for PaintFocus.
        Start_CurrentControlFocus = 4
        PaintFocus()
        txtNutrientSearch.SelectAll()
        txtNutrientSearch.Focus()
    End Sub

    Private Sub txtNutrientSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNutrientSearch.KeyDown
        ' Same F2 behaviour as the product search box: caret to the start, no selection.
        If e.KeyCode = Keys.F2 Then
            e.Handled = True
            txtNutrientSearch.SelectionStart = 0
            txtNutrientSearch.SelectionLength = 0
        End If
    End Sub

    Private Sub tmr_Launch_Nutrienten_RePopulate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Launch_Nutrienten_Repopulate.Tick
        ' Disabling first makes this a one-shot timer, so each Enabled = True leads to exactly one
        ' rebuild.
        tmr_Launch_Nutrienten_Repopulate.Enabled = False
        If RecalcMode = 1 Then Exit Sub
        Dim SelectedProductCode As String = ""
        ' With no composition row selected, the product list's selection drives the rebuild and
        ' the cache key is reset; sub-item 1 of the product row holds the code passed on.
        If uctl_lv_Samenstelling.SelectedItems.Count = 0 Then
            LastCacheKey = ""
            DatabaseLeesMode = 0
            If uctl_lv_producten.SelectedItems.Count > 0 Then
                SelectedProductCode = uctl_lv_producten.SelectedItems(0).SubItems(1).Text
            End If
        Else
            ' Any failure here, such as no selected product or no focused leaf control, is
            ' swallowed and leaves the code empty.
            Try
                Dim f1 As Control = Me.ActiveControl
                ' The form's ActiveControl may be a container, so the search descends to the
                ' control that really has focus.
                Dim f2 As Control = FindFocussedControl(f1)
                If f2.Name = uctl_lv_producten.Name Then
                    SelectedProductCode = uctl_lv_producten.SelectedItems(0).SubItems(1).Text
                    DatabaseLeesMode = 0
                ElseIf (f2.Name = uctl_Lv_Nutrienten.Name Or f2.Name = uctl_lv_Rekenregels.Name) AndAlso DatabaseLeesMode = 0 Then
                    SelectedProductCode = uctl_lv_producten.SelectedItems(0).SubItems(1).Text
                    LastCacheKey = ""
                End If
            Catch ex As Exception
            End Try
        End If
        ' An empty code switches DatabaseLeesMode to 1 before the populate call; a found code
        ' leaves it as set above.
        If SelectedProductCode = "" Then
            DatabaseLeesMode = 1
        End If
        gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, SelectedProductCode)
    End Sub

    ''' <summary>
    ''' Follows ActiveControl down through nested ContainerControls until it reaches a control that
    ''' is not one. A control that is not a container is returned unchanged. A container whose
    ''' ActiveControl is Nothing ends the walk with Nothing.
    ''' </summary>
    Function FindFocussedControl(ByVal ctr As Control) As Control
        Dim cc As ContainerControl = TryCast(ctr, System.Windows.Forms.ContainerControl)
        While Not cc Is Nothing
            ctr = cc.ActiveControl
            cc = TryCast(ctr, System.Windows.Forms.ContainerControl)
        End While
        Return ctr
    End Function

    Private Sub tmr_Nutrienten_Slow_Writer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Nutrienten_Slow_Writer.Tick
        ' While RecalcMode is 1 the tick does nothing and the counters are left as they are, so
        ' filling resumes afterwards.
        If RecalcMode = 1 Then Exit Sub
        ' At most 25 rows per tick keeps the UI responsive; for example 100 buffered rows fill in
        ' four ticks. The timer is not stopped here, so once the counter reaches lastrecord the
        ' loop simply does nothing.
        For i As Integer = 1 To 25
            If Nutrienten_slow_writer_Current < Nutrienten_slow_writer_lastrecord Then
                SetCursorInWaitState(Me)
                ' List rows are zero-based while the buffer row is Current + 1, so list item 3
                ' takes buffer row 4. An existing row is overwritten in place; past the end of the
                ' list a new row is appended.
                If uctl_Lv_Nutrienten.Items.Count > Nutrienten_slow_writer_Current Then
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(0).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 0)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(1).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 1)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(2).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 2)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(3).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 3)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(4).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 4)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(5).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 5)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(6).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 6)
                    uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(7).Text = struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 7)
                    ' A value that formats exactly like zero with five decimals, in the current
                    ' culture, is shown blank in columns 3 to 5; other spellings of zero stay
                    ' visible.
                    If uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(3).Text <> "" AndAlso uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(3).Text = Format(0, "0.00000") Then
                        uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(3).Text = ""
                    End If
                    If uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(4).Text <> "" AndAlso uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(4).Text = Format(0, "0.00000") Then
                        uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(4).Text = ""
                    End If
                    If uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(5).Text <> "" AndAlso uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(5).Text = Format(0, "0.00000") Then
                        uctl_Lv_Nutrienten.Items(Nutrienten_slow_writer_Current).SubItems(5).Text = ""
                    End If
                Else
                    Dim StrSubItems() As String = {struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 0), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 1), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 2), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 3), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 4), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 5), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 6), _
                                                  struc_Nutrienten_slow_writer(Nutrienten_slow_writer_Current + 1, 7)}
                    ' Same zero blanking as the overwrite branch, done on the array before the row
                    ' is created.
                    If StrSubItems(3) <> "" AndAlso StrSubItems(3) = Format(0, "0.00000") Then
                        StrSubItems(3) = ""
                    End If
                    If StrSubItems(4) <> "" AndAlso StrSubItems(4) = Format(0, "0.00000") Then
                        StrSubItems(4) = ""
                    End If
                    If StrSubItems(5) <> "" AndAlso StrSubItems(5) = Format(0, "0.00000") Then
                        StrSubItems(5) = ""
                    End If
                    Dim LvListItem As New ListViewItem(StrSubItems)    'Creates a new item object.
                    uctl_Lv_Nutrienten.Items.Add(LvListItem)    'This adds the ListView.Items object to the ListView.
                End If
                ' The counter only advances when a row was written, so the progress label shows
                ' rows done out of lastrecord.
                Nutrienten_slow_writer_Current = Nutrienten_slow_writer_Current + 1
                lbl_Slow_Writer_Stats.Text = "Bezig met listen... " & Nutrienten_slow_writer_Current & " / " & Nutrienten_slow_writer_lastrecord
            End If
        Next

        ' The progress text is cleared only when the row count equals lastrecord exactly.
        If uctl_Lv_Nutrienten.Items.Count = Nutrienten_slow_writer_lastrecord Then
            lbl_Slow_Writer_Stats.Text = ""
        End If


        ' Runs on every tick, so if nothing is selected the first row is selected again and its
        ' first visible column is set.
        If uctl_Lv_Nutrienten.Items.Count > 0 AndAlso uctl_Lv_Nutrienten.SelectedItems.Count = 0 Then
            uctl_Lv_Nutrienten.Items(0).Selected = True
            SelectFirstVisibleColOf(uctl_Lv_Nutrienten)
        End If
    End Sub
    ''' <summary>
    ''' Finds the first calculation-rule row whose sub-item 1 equals StrItem(1) and writes
    ''' StrItem(3), (4) and (5) into columns 7 to 9 and StrItem(6) into column 10. With no match,
    ''' nothing changes.
    ''' </summary>
    Public Sub UpdateRekenregels(ByVal StrItem() As String)
        For i As Integer = 0 To uctl_lv_Rekenregels.Items.Count - 1
            If uctl_lv_Rekenregels.Items(i).SubItems(1).Text = StrItem(1) Then
                Dim HoeveelheidAnalyse As Double = 0
                Try
                    ' Prefixing "0" lets an empty field parse as 0: "" becomes "0" and gives 0,
                    ' "12.5" becomes "012.5" and gives 12.5. Only this parse is wrapped in Try; a
                    ' non-numeric StrItem(4) or StrItem(5) throws to the caller.
                    HoeveelheidAnalyse = CDbl("0" & StrItem(3))
                Catch ex As Exception
                End Try
                Dim HoeveelheidOptimalisatie As Double = CDbl("0" & StrItem(4))
                Dim HoeveelheidGebruiker As Double = CDbl("0" & StrItem(5))

                ' Zero is shown blank, any other value with two decimals, so 3.456 shows as 3.46.
                If HoeveelheidAnalyse = 0 Then
                    uctl_lv_Rekenregels.Items(i).SubItems(7).Text = ""
                Else
                    uctl_lv_Rekenregels.Items(i).SubItems(7).Text = Format(HoeveelheidAnalyse, "0.00")
                End If
                If HoeveelheidOptimalisatie = 0 Then
                    uctl_lv_Rekenregels.Items(i).SubItems(8).Text = ""
                Else
                    uctl_lv_Rekenregels.Items(i).SubItems(8).Text = Format(HoeveelheidOptimalisatie, "0.00")
                End If

                If HoeveelheidGebruiker = 0 Then
                    uctl_lv_Rekenregels.Items(i).SubItems(9).Text = ""
                Else
                    uctl_lv_Rekenregels.Items(i).SubItems(9).Text = Format(HoeveelheidGebruiker, "0.00")
                End If

                ' The GEWICHT row always shows 100.00 in column 7, whatever the analysis value
                ' was.
                If uctl_lv_Rekenregels.Items(i).SubItems(1).Text = "GEWICHT" Then
                    uctl_lv_Rekenregels.Items(i).SubItems(7).Text = Format(100, "0.00")
                End If
                ' Applied after the GEWICHT override, so with several composition rows selected
                ' and the product pane not active, column 7 shows "nvt " even on that row.
                If uctl_lv_Samenstelling.SelectedItems.Count > 1 And Not (Start_CurrentControlFocus = 1) Then
                    uctl_lv_Rekenregels.Items(i).SubItems(7).Text = "nvt "
                End If
                uctl_lv_Rekenregels.Items(i).SubItems(10).Text = StrItem(6)
                ' Stops at the first match; later rows with the same code are left unchanged.
                Exit Sub
            End If
        Next
    End Sub
    Private Sub tmr_logo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_logo.Tick
        ' Redraws the logo on every tick, using the current bLogoPos.
        logo_SetLogo()
    End Sub

    Private Sub tmr_Default_Dataset_Loader_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_Default_Dataset_Loader.Tick
        ' Only switches itself off; this tick does no loading.
        tmr_Default_Dataset_Loader.Enabled = False
    End Sub

    Private Sub tmr_logo_hide_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_logo_hide.Tick
        ' One-shot: flips the logo position once and redraws.
        tmr_logo_hide.Enabled = False
        ' The same toggle as a logo click, so both paths move the logo between the same two
        ' positions.
        bLogoPos = Not bLogoPos
        logo_SetLogo()
    End Sub

    Private Sub tmr_WaitStateOFF_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_WaitStateOFF.Tick
        tmr_WaitStateOFF.Enabled = False
        ' One-shot timer that puts the form cursor back to the default.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub pic_Logo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_Logo.Click
        bLogoPos = Not bLogoPos
        logo_SetLogo()
        ShowAboutMenu()
    End Sub

    Private Sub tool_exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_exit.Click
        ' Unsaved changes prompt Yes, No or Cancel. Yes saves to the current file name, or passes
        ' True as the second argument when there is no name yet, as tool_save_as_Click does.
        If Werkblad.Gewijzigd = True Then
            Dim Antwoord As MsgBoxResult
            Antwoord = MsgBox("Het werkblad is gewijzigd." & vbCrLf & vbCrLf & "Wilt u het opslaan ?", MsgBoxStyle.YesNoCancel, "Opslaan wijzigingen")
            If Antwoord = MsgBoxResult.Yes Then
                If Werkblad.BestandNaam <> "" Then
                    BewarenWerkblad(Werkblad.BestandNaam, False, False)
                Else
                    BewarenWerkblad("", True, False)
                End If
            End If
            If Antwoord = MsgBoxResult.Cancel Then Exit Sub
            ' Answered here; the Closing handler would ask again.
            If Antwoord = MsgBoxResult.No Then Werkblad.Gewijzigd = False
        End If
        ' Unlike tool_new_Click, a Yes answer goes on to Close without checking whether the save
        ' cleared Gewijzigd.
        Me.Close()
    End Sub

    Private Sub tool_mainmenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_mainmenu.Click

    End Sub

    ''' <summary>
    ''' Starts an empty worksheet: asks to save changes, clears the composition and calculation-rule
    ''' lists and their in-memory arrays, and reloads the unfiltered product list. It then resets
    ''' layout and focus and enables the repopulate timer.
    ''' </summary>
    Private Sub tool_new_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_new.Click
        If Werkblad.Gewijzigd = True Then
            Dim Antwoord As MsgBoxResult
            Antwoord = MsgBox("Het werkblad is gewijzigd." & vbCrLf & vbCrLf & "Wilt u het opslaan ?", MsgBoxStyle.YesNoCancel, "Opslaan wijzigingen")
            If Antwoord = MsgBoxResult.Yes Then
                If Werkblad.BestandNaam <> "" Then
                    BewarenWerkblad(Werkblad.BestandNaam, False, False)
                Else
                    BewarenWerkblad("", True, False)
                End If
            End If
            If Antwoord = MsgBoxResult.Cancel Then Exit Sub
            ' A cancelled or failed save leaves the worksheet marked as changed, and it is kept.
            If Antwoord = MsgBoxResult.Yes And Werkblad.Gewijzigd = True Then Exit Sub
        End If

        'disable repaint, disable resort
        uctl_lv_producten.BeginUpdate()
        ' All four lists stay frozen until the matching EndUpdate calls near the end, so the many
        ' changes below redraw once.
        uctl_Lv_Nutrienten.BeginUpdate()
        uctl_lv_Samenstelling.BeginUpdate()
        uctl_lv_Rekenregels.BeginUpdate()
        ' Cleared so the next nutrient rebuild does not reuse cached results from the previous
        ' worksheet.
        LastCacheKey = ""
        uctl_lv_Samenstelling.Items.Clear()
        uctl_lv_Rekenregels.Items.Clear()
        Dim emptySamenstelling As struc_InMem_Samenstelling
        Dim emptyRekenRegels As Struc_InMem_RekenRegels

        Werkblad.BestandNaam = ""
        Werkblad.OrgBestandNaam = ""
        Werkblad.OptimalisatieInformatie = ""
        Werkblad.Omschrijving = ""
        Werkblad.Omschrijving1 = ""
        emptySamenstelling.Aantal = 0
        emptySamenstelling.HoeveelheidIngesteld = 0
        emptySamenstelling.HoeveelhedenOptimalisatie = 0
        emptySamenstelling.Max = 0
        emptySamenstelling.Min = 0

        emptySamenstelling.ProductCode = ""
        emptySamenstelling.UseMax = False
        emptySamenstelling.UseMin = False
        ' Only slots 0 through the last-record index are overwritten; for example, with
        ' gint_Samenstelling_LaatsteRecord at 5, slots 0 to 5 are cleared and later slots are
        ' untouched.
        For i As Integer = 0 To gint_Samenstelling_LaatsteRecord
            InMem_Samenstelling(i) = emptySamenstelling
        Next
        ' The counter is reset only after the loop, because the loop uses it as its upper bound.
        gint_Samenstelling_LaatsteRecord = 0
        emptyRekenRegels.Eenheid = 0
        emptyRekenRegels.HvAna = 0
        emptyRekenRegels.HvOptT = 0
        emptyRekenRegels.HvUsrT = 0
        emptyRekenRegels.Max = 0
        emptyRekenRegels.Min = 0
        emptyRekenRegels.NutrientCode = ""
        emptyRekenRegels.Omschrijving = ""
        emptyRekenRegels.UseMax = False
        emptyRekenRegels.UseMin = False
        ' Same pattern as the composition array: clear up to the old last index, then reset the
        ' counter.
        For i As Integer = 0 To gint_Rekenregels_LaatsteRecord
            InMem_Rekenregels(i) = emptyRekenRegels
        Next
        gint_Rekenregels_LaatsteRecord = 0
        lblBestandNaam.Text = "Niet opgeslagen"
        lblDatumTijdOptimalisatie.Text = "Geen optimalisatie"
        txtProductSearch.Text = ""
        ' An empty filter lists all products; the first is selected so the repopulate tick below
        ' has a product code to use.
        gsub_Producten_LV_Populate(uctl_lv_producten, "")
        If uctl_lv_producten.Items.Count > 0 Then
            uctl_lv_producten.SelectedItems.Clear()
            uctl_lv_producten.Items(0).Selected = True
            uctl_lv_producten.Focus()
        End If

        ' The nutrient rows stay; only the value columns 3 to 5, which the slow writer also fills,
        ' are blanked until the rebuild.
        For i As Integer = 0 To uctl_Lv_Nutrienten.Items.Count - 1
            uctl_Lv_Nutrienten.Items(i).SubItems(3).Text = ""
            uctl_Lv_Nutrienten.Items(i).SubItems(4).Text = ""
            uctl_Lv_Nutrienten.Items(i).SubItems(5).Text = ""
        Next
        If uctl_Lv_Nutrienten.Items.Count > 0 Then
            uctl_Lv_Nutrienten.SelectedItems.Clear()
            uctl_Lv_Nutrienten.Items(0).Selected = True
        End If
        StandaardKollomBreedten()
        SelectFirstVisibleColOfAll()
        Reset_Zoom_Mode()
        Reset_Splitter_mode()
        Start_CurrentControlFocus = 1
        PaintFocus()
        ' Cleared after all the resets above, so the new sheet starts as unchanged.
        Werkblad.Gewijzigd = False

        'herstart repaint en resort
        uctl_lv_producten.EndUpdate()
        uctl_Lv_Nutrienten.EndUpdate()
        uctl_lv_Samenstelling.EndUpdate()
        uctl_lv_Rekenregels.EndUpdate()

        ' The composition list is now empty, so the tick takes the no-selection branch, uses the
        ' first product's code and sets DatabaseLeesMode to 0.
        tmr_Launch_Nutrienten_Repopulate.Enabled = True

    End Sub
    ''' <summary>
    ''' Applies fixed pixel widths to the four lists' columns. Columns not named here keep their
    ''' width, such as nutrient column 7 and rule column 10. Each index used must exist in that
    ''' list, or the Columns access throws.
    ''' </summary>
    Public Sub StandaardKollomBreedten()
        'disable repaint, disable resort
        uctl_lv_producten.BeginUpdate()
        ' Each BeginUpdate is matched by an EndUpdate below, so calling this inside
        ' tool_new_Click's own update block keeps the pairs balanced.
        uctl_Lv_Nutrienten.BeginUpdate()
        uctl_lv_Samenstelling.BeginUpdate()
        uctl_lv_Rekenregels.BeginUpdate()

        uctl_lv_producten.Columns(0).Width = 50
        uctl_lv_producten.Columns(1).Width = 100
        uctl_lv_producten.Columns(2).Width = 400

        uctl_Lv_Nutrienten.Columns(0).Width = 50
        uctl_Lv_Nutrienten.Columns(1).Width = 150
        uctl_Lv_Nutrienten.Columns(2).Width = 300
        uctl_Lv_Nutrienten.Columns(3).Width = 100
        uctl_Lv_Nutrienten.Columns(4).Width = 100
        uctl_Lv_Nutrienten.Columns(5).Width = 100
        uctl_Lv_Nutrienten.Columns(6).Width = 75

        uctl_lv_Samenstelling.Columns(0).Width = 50
        uctl_lv_Samenstelling.Columns(1).Width = 100
        uctl_lv_Samenstelling.Columns(2).Width = 400
        uctl_lv_Samenstelling.Columns(3).Width = 50
        uctl_lv_Samenstelling.Columns(4).Width = 75
        uctl_lv_Samenstelling.Columns(5).Width = 75
        uctl_lv_Samenstelling.Columns(10).Width = 75
        uctl_lv_Samenstelling.Columns(11).Width = 75
        uctl_lv_Samenstelling.Columns(6).Width = 75
        uctl_lv_Samenstelling.Columns(7).Width = 75
        uctl_lv_Samenstelling.Columns(8).Width = 75
        uctl_lv_Samenstelling.Columns(9).Width = 75
        uctl_lv_Samenstelling.Columns(12).Width = 75

        uctl_lv_Rekenregels.Columns(0).Width = 50
        uctl_lv_Rekenregels.Columns(1).Width = 150
        uctl_lv_Rekenregels.Columns(2).Width = 300
        uctl_lv_Rekenregels.Columns(3).Width = 75
        uctl_lv_Rekenregels.Columns(4).Width = 75
        uctl_lv_Rekenregels.Columns(5).Width = 75
        uctl_lv_Rekenregels.Columns(6).Width = 75
        uctl_lv_Rekenregels.Columns(7).Width = 75
        uctl_lv_Rekenregels.Columns(8).Width = 75
        uctl_lv_Rekenregels.Columns(9).Width = 75

        'enable repaint en resort
        uctl_lv_producten.EndUpdate()
        uctl_Lv_Nutrienten.EndUpdate()
        uctl_lv_Samenstelling.EndUpdate()
        uctl_lv_Rekenregels.EndUpdate()
    End Sub
    Public Sub SelectFirstVisibleColOfAll()
        SelectFirstVisibleColOf(uctl_lv_producten)
        SelectFirstVisibleColOf(uctl_lv_Samenstelling)
        ' Runs after the composition list's selection is set, so the context menu is refreshed for
        ' the new selection state.
        Samenstelling_UpdateSamenstellingContextMenu()
        SelectFirstVisibleColOf(uctl_Lv_Nutrienten)
        SelectFirstVisibleColOf(uctl_lv_Rekenregels)
    End Sub
    Private Sub tool_open_worksheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_open_worksheet.Click
        ' Same save prompt as tool_new_Click. Cancel, or a Yes whose save left Gewijzigd set,
        ' aborts before anything is loaded.
        If Werkblad.Gewijzigd = True Then
            Dim Antwoord As MsgBoxResult
            Antwoord = MsgBox("Het werkblad is gewijzigd." & vbCrLf & vbCrLf & "Wilt u het opslaan ?", MsgBoxStyle.YesNoCancel, "Opslaan wijzigingen")
            If Antwoord = MsgBoxResult.Yes Then
                If Werkblad.BestandNaam <> "" Then
                    BewarenWerkblad(Werkblad.BestandNaam, False, False)
                Else
                    BewarenWerkblad("", True, False)
                End If
            End If
            If Antwoord = MsgBoxResult.Cancel Then Exit Sub
            If Antwoord = MsgBoxResult.Yes And Werkblad.Gewijzigd = True Then Exit Sub
        End If
        ' The cache is cleared before loading, and the one-shot repopulate timer then rebuilds the
        ' nutrient list for the loaded sheet.
        LastCacheKey = ""
        LadenWerkblad("")
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
    End Sub

    Private Sub tool_save_worksheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_save_worksheet.Click
        ' Reuses the current file name when there is one; otherwise passes True as the second
        ' argument, as save-as does.
        If Werkblad.BestandNaam <> "" Then
            BewarenWerkblad(Werkblad.BestandNaam, False, False)
        Else
            BewarenWerkblad("", True, False)
        End If
    End Sub

    Private Sub tool_save_as_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_save_as.Click
        ' Always passes True, with the current name, which may be empty, as the first argument.
        BewarenWerkblad(Werkblad.BestandNaam, True, False)
    End Sub

    Private Sub tool_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_settings.Click
        ' Shown modally, so the main form waits until the settings form closes.
        My.Forms.frm_Configuratie.ShowDialog()
    End Sub

    Private Sub tool_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_info.Click
        OverDitProgramma()
    End Sub

    Private Sub tool_Printen_Samenstelling_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_Printen_Samenstelling.Click
        ' SetReportNumber is called before ShowDialog so the preview opens on the chosen report;
        ' each print button passes its own number, here 1.
        My.Forms.frm_PrintPreview.SetReportNumber(1)
        My.Forms.frm_PrintPreview.ShowDialog(Me)
    End Sub

    Private Sub tool_Printen_Rekenregels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_Printen_Rekenregels.Click
        ' Same preview form with report number 2.
        My.Forms.frm_PrintPreview.SetReportNumber(2)
        My.Forms.frm_PrintPreview.ShowDialog(Me)
    End Sub

    Private Sub tool_print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_print.Click
        ' Same preview form with report number 3.
        My.Forms.frm_PrintPreview.SetReportNumber(3)
        My.Forms.frm_PrintPreview.ShowDialog(Me)
    End Sub

    Private Sub tool_CBCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_CBCopy.Click
        ' Copy is sent as Ctrl plus numpad plus to the focused control, which carries out the
        ' action through its own key handling; SendWait returns after the keys are processed.
        System.Windows.Forms.SendKeys.SendWait("^{ADD}")
    End Sub

    Private Sub tool_CBPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_CBPaste.Click
        ' Paste is sent as Ctrl+Enter to whichever control has focus.
        System.Windows.Forms.SendKeys.SendWait("^{ENTER}")
    End Sub

    Private Sub tool_CBCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_CBCut.Click
        ' Cut is sent as Ctrl plus numpad minus to the focused control.
        System.Windows.Forms.SendKeys.SendWait("^{SUBTRACT}")
    End Sub

    Private Sub tool_Samenstelling_Wijzigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Samenstelling_Wijzigen.Click
        ' Both guards must pass, so the quantity dialog opens only when exactly one composition
        ' row is selected.
        If gfunc_Samenstelling_More_Than_One_Selected(uctl_lv_Samenstelling) = True Then Exit Sub
        If gfunc_Samenstelling_Nothing_Selected(uctl_lv_Samenstelling) = True Then Exit Sub
        gsub_Samenstelling_Dialoog_Hoeveelheid_Wijzigen(uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader)
        ' Focus goes back to the composition list after the dialog so keyboard navigation
        ' continues there.
        uctl_lv_Samenstelling.Focus()
    End Sub

    Private Sub tool_Samenstelling_SelecteerAlles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Samenstelling_SelecteerAlles.Click
        ' Sets Selected on every composition row in turn.
        For i As Integer = 0 To uctl_lv_Samenstelling.Items.Count - 1
            uctl_lv_Samenstelling.Items(i).Selected = True
        Next
    End Sub

End Class
