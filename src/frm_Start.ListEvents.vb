' Handles keyboard, mouse, focus and in-place edit events for the three list views on the start
' form: uctl_lv_Samenstelling, uctl_lv_Rekenregels and uctl_Lv_Nutrienten. Row and column moves
' come from the list control's own events (NextRowRequested, PreviousColRequested and so on). Each
' of those handlers reads the selected row index and the edit-box column, then moves the selection
' or reopens edit mode. Pressing Space toggles "Ja" flags in fixed columns and copies them into
' the InMem_Samenstelling or InMem_Rekenregels arrays, matched on the code in subitem 1, and sets
' Werkblad.Gewijzigd. Changing the Samenstelling row refreshes the nutrient list, directly or
' through tmr_Launch_Nutrienten_Repopulate, while a Rekenregels row selects the nutrient with the
' same code.
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter opens the quantity dialog for the selected row, and Escape is swallowed. The context
    ''' menu is refreshed after any other character.
    ''' </summary>
    Private Sub Lv_Samenstelling_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uctl_lv_Samenstelling.KeyPress

        If e.KeyChar = vbCr Then
            ' The Enter character is marked handled before the selection check, so it is consumed
            ' even when no dialog opens.
            e.Handled = True


            ' The dialog works on one row, so it returns early when zero or several rows are
            ' selected. This early Exit Sub also skips the context menu refresh at the end of the
            ' handler.
            If gfunc_Samenstelling_More_Than_One_Selected(uctl_lv_Samenstelling) OrElse gfunc_Samenstelling_Nothing_Selected(uctl_lv_Samenstelling) Then
                Exit Sub
            Else
                gsub_Samenstelling_Dialoog_Hoeveelheid_Wijzigen(uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader)
                ' Focus goes back to the list after the dialog, so keyboard navigation carries on
                ' there.
                uctl_lv_Samenstelling.Focus()
            End If
        End If

        If e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If

        ' Runs for every character except an Enter that hit the early exit above.
        Samenstelling_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Vertical and paging keys change the selected row, so the nutrient list helper is called with
    ''' both lists and the status label. Left, Right and Escape are only marked handled here; column
    ''' movement is done in KeyDown.
    ''' </summary>
    Private Sub Lv_Samenstelling_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Samenstelling.KeyUp
        Select Case e.KeyCode
            Case Keys.Up, Keys.End, Keys.Down, Keys.Home, Keys.Prior, Keys.Next
                e.Handled = True
                Call gsub_Nutrienten_LV_RePopulate_If_Needed(uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader)

            Case Keys.Left, Keys.Right
                e.Handled = True

            Case Keys.Escape
                e.Handled = True

        End Select
        Samenstelling_UpdateSamenstellingContextMenu()
    End Sub

    ''' <summary>
    ''' Drives cell navigation and the Space toggles. Reading SelectedItems(0) throws when no row is
    ''' selected, and the Catch then suppresses the key. Without a selection, every key is therefore
    ''' swallowed.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Samenstelling.KeyDown
        Dim md_nIndex As Integer
        Dim CurCol As Integer
        Dim i As Integer

        Try
            md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
            ' CurCol is the column of the list's navigation/edit cursor and is the starting point
            ' for Left/Right moves and for the Space toggle.
            CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex

            Select Case e.KeyCode
                Case Keys.F2
                    ' Clearing and then reselecting only md_nIndex cuts a multi-selection down to
                    ' the first selected row before edit mode opens on the current column.
                    uctl_lv_Samenstelling.SelectedItems.Clear()
                    uctl_lv_Samenstelling.Items(md_nIndex).Selected = True
                    e.Handled = True
                    uctl_lv_Samenstelling.ActivateEditMode(CurCol)

                Case Keys.Right
                    e.Handled = True
                    ' The helper returns the column to move to from CurCol; it is converted with
                    ' CInt, and SetNav places the cursor there.
                    CurCol = CInt(gfunc_LV_Get_NextZeroSizeCol(uctl_lv_Samenstelling, CurCol))
                    uctl_lv_Samenstelling.SetNav(CurCol)

                Case Keys.Left
                    e.Handled = True
                    CurCol = CInt(gfunc_LV_Get_PrevZeroSizeCol(uctl_lv_Samenstelling, CurCol))
                    uctl_lv_Samenstelling.SetNav(CurCol)

                ' Up/Down are not marked handled, so the list's own row movement still happens;
                ' SetNav keeps the cursor in the same column.
                Case Keys.Up, Keys.Down
                    uctl_lv_Samenstelling.SetNav(CurCol)


                ' Only columns 7 and 9 toggle; in any other column Space just re-places the
                ' cursor. The toggle turns "Ja" into an empty string, and any other text,
                ' including empty, into "Ja".
                Case Keys.Space

                    e.Handled = True
                    Select Case CurCol
                        Case 7 'use min
                            If uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja" Then
                                uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = ""
                            Else
                                uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja"
                            End If

                            ' Searches the array from index 1 to gint_Samenstelling_LaatsteRecord
                            ' for the first record whose ProductCode equals subitem 1 of the row.
                            ' For example, with column 7 empty, the cell becomes "Ja" and that
                            ' record's UseMin becomes True. If no record matches, only the cell
                            ' changes, but Gewijzigd is still set.
                            For i = 1 To gint_Samenstelling_LaatsteRecord
                                If InMem_Samenstelling(i).ProductCode = uctl_lv_Samenstelling.Items(md_nIndex).SubItems(1).Text Then
                                    InMem_Samenstelling(i).UseMin = CBool(IIf(uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja", True, False))
                                    Exit For
                                End If
                            Next i
                            ' Marks the worksheet as changed whichever way the flag went.
                            Werkblad.Gewijzigd = True

                        ' Column 9 works like column 7 but writes UseMax.
                        Case 9 'use max
                            If uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja" Then
                                uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = ""
                            Else
                                uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja"
                            End If
                            For i = 1 To gint_Samenstelling_LaatsteRecord
                                If InMem_Samenstelling(i).ProductCode = uctl_lv_Samenstelling.Items(md_nIndex).SubItems(1).Text Then
                                    InMem_Samenstelling(i).UseMax = CBool(IIf(uctl_lv_Samenstelling.Items(md_nIndex).SubItems(CurCol).Text = "Ja", True, False))
                                    Exit For
                                End If
                            Next i
                            Werkblad.Gewijzigd = True

                    End Select

                    ' Puts the cursor back on the toggled column after the cell text changed.
                    uctl_lv_Samenstelling.SetNav(CurCol)

                Case Keys.Escape
                    e.Handled = True

                ' Paging keys and Enter are listed only so that they escape the Case Else suppression below.
                Case Keys.Prior, Keys.Next, Keys.End, Keys.Home, Keys.Enter

                ' Any other key, including typed characters, is suppressed, so nothing reaches the
                ' list as a key press. Cell text changes only through F2/edit mode or the Space
                ' toggle.
                Case Else
                    e.SuppressKeyPress = True
            End Select

        Catch ex1 As Exception
            ' Reached when no row is selected or an index is out of range. The key is suppressed
            ' so it has no effect.
            e.SuppressKeyPress = True
        End Try

        ' Runs after every key down, including the error path.
        Samenstelling_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Runs when an in-place edit is committed. The product code is read from subitem 1 of the
    ''' first selected row. Saving, reselecting and refreshing nutrients happen only when that code
    ''' is not empty.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_EditBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.EditBoxChanged
        Dim md_nIndex As Integer
        Dim CurCol As Integer
        Dim NewPC As String

        md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
        CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex()

        NewPC = gfunc_LV_GetFIrstSelectedSubitem(uctl_lv_Samenstelling, 1)

        If NewPC <> "" Then
            Call GSub_Samenstelling_BewaarEdit(uctl_lv_Samenstelling, md_nIndex)

            ' Reselects by the code read before saving rather than by md_nIndex. The same product
            ' ends up selected wherever it sits after GSub_Samenstelling_BewaarEdit.
            Call gsub_Samenstelling_SelectRowOnProductCode(uctl_lv_Samenstelling, NewPC)


            ' Rebuilds the nutrient list from the current Samenstelling selection; the last
            ' argument is passed as an empty string.
            Call gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")

            Werkblad.Gewijzigd = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the edit one row down in the same column. On the last row it stays put: with 5 items
    ''' and index 4, 4 + 1 = 5 is not below 5, so row 4 is reselected and edit mode reopens there.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_NextRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.NextRowRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        Samenstelling_UpdateSamenstellingContextMenu()

        ' Hides the list's cursor before the selection moves.
        uctl_lv_Samenstelling.SetCursorVis(False)

        md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
        CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
        ' Processes pending window messages before the selection is changed.
        Application.DoEvents()

        If md_nIndex + 1 < uctl_lv_Samenstelling.Items.Count Then
            ' Clearing first leaves only the target row selected; DoEvents then processes the
            ' deselection before the new row is focused.
            uctl_lv_Samenstelling.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_Samenstelling.Items(md_nIndex + 1).Focused = True
            uctl_lv_Samenstelling.Items(md_nIndex + 1).Selected = True
            uctl_lv_Samenstelling.EnsureVisible(md_nIndex + 1)
            ' The nutrient refresh is handed to the timer instead of being run inside this event.
            ' It is only triggered when the row actually changes; the Else branch leaves it alone.
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
            uctl_lv_Samenstelling.ActivateEditMode(CurCol)
        Else
            ' At the end of the list, the current row is focused, selected and scrolled into view
            ' again so edit mode can reopen on it.
            uctl_lv_Samenstelling.Items(md_nIndex).Focused = True
            uctl_lv_Samenstelling.Items(md_nIndex).Selected = True
            uctl_lv_Samenstelling.EnsureVisible(md_nIndex)
            uctl_lv_Samenstelling.ActivateEditMode(CurCol)
        End If

        Samenstelling_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Moves the edit one column right on the same row. The target comes from the _InEdit helper,
    ''' starting at the current edit column, and edit mode reopens there. The context menu is
    ''' refreshed both before and after the move.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_NextColRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.NextColRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer


        Samenstelling_UpdateSamenstellingContextMenu()

        'get current row/col
        md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
        CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex

        CurCol = CInt(gfunc_LV_Get_NextZeroSizeCol_InEdit(uctl_lv_Samenstelling, CurCol))

        uctl_lv_Samenstelling.ActivateEditMode(CurCol)

        Samenstelling_UpdateSamenstellingContextMenu()

    End Sub


    ''' <summary>
    ''' Mirror of NextColRequested, using the previous-column helper.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_PreviousColRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.PreviousColRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        Samenstelling_UpdateSamenstellingContextMenu()

        'get current row/col
        md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
        CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
        CurCol = CInt(gfunc_LV_Get_PrevZeroSizeCol_InEdit(uctl_lv_Samenstelling, CurCol))

        'activate
        uctl_lv_Samenstelling.ActivateEditMode(CurCol)

        'set context menu
        Samenstelling_UpdateSamenstellingContextMenu()
    End Sub

    ''' <summary>
    ''' Mirror of NextRowRequested, moving up. At index 0, 0 - 1 = -1 fails the test, so the first
    ''' row stays selected and edit mode reopens on it.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_PreviousRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.PreviousRowRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        Samenstelling_UpdateSamenstellingContextMenu()

        uctl_lv_Samenstelling.SetCursorVis(False)

        md_nIndex = uctl_lv_Samenstelling.SelectedItems(0).Index
        CurCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
        Application.DoEvents()


        If md_nIndex - 1 >= 0 Then
            uctl_lv_Samenstelling.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_Samenstelling.Items(md_nIndex - 1).Focused = True
            uctl_lv_Samenstelling.Items(md_nIndex - 1).Selected = True
            uctl_lv_Samenstelling.EnsureVisible(md_nIndex - 1)
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
            uctl_lv_Samenstelling.ActivateEditMode(CurCol)
        Else
            uctl_lv_Samenstelling.Items(md_nIndex).Focused = True
            uctl_lv_Samenstelling.Items(md_nIndex).Selected = True
            uctl_lv_Samenstelling.EnsureVisible(md_nIndex)
            uctl_lv_Samenstelling.ActivateEditMode(CurCol)
        End If

        Samenstelling_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' A right-button release refreshes the context menu. Any other button, such as a left click
    ''' that may pick a new row, starts the nutrient refresh timer.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uctl_lv_Samenstelling.MouseUp
        'look for right click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Samenstelling_UpdateSamenstellingContextMenu()
        Else
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' The menu is refreshed on both right-button down and up, so it reflects the selection
    ''' whenever it appears.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uctl_lv_Samenstelling.MouseDown
        'look for right click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Samenstelling_UpdateSamenstellingContextMenu()
        End If
    End Sub

    ''' <summary>
    ''' Start_CurrentControlFocus records which list is active: 2 here, 3 for Rekenregels and 4 for
    ''' Nutrienten in this file. DatabaseLeesMode is set only on this list's focus, and PaintFocus
    ''' redraws the focus display.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.GotFocus
        Start_CurrentControlFocus = 2
        DatabaseLeesMode = 1
        PaintFocus()
        Samenstelling_UpdateSamenstellingContextMenu()
    End Sub

    ''' <summary>
    ''' CopyPasteAction tells the copy menu where the copy came from: 1 here, 2 for Rekenregels. The
    ''' menu is shown at the form's Left, 35 pixels below its Top.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_SelectionCopyRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.SelectionCopyRequest
        CopyPasteAction = 1
        cm_copyToMenu.Show(Left, Top + 35)

    End Sub

    Private Sub uctl_lv_Samenstelling_SelectionCutRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.SelectionCutRequest
        MsgBox("Samenstelling:SelCut:Stub")

    End Sub

    Private Sub uctl_lv_Samenstelling_SelectionPasteRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.SelectionPasteRequest
        MsgBox("Samenstelling:SelPaste:Stub")
    End Sub

    ''' <summary>
    ''' Takes the nutrient code from subitem 1 of the first selected rule and selects the first
    ''' nutrient row with the same code in subitem 1, scrolling to it. The nutrient selection is
    ''' cleared first, so with no match nothing stays selected. Errors such as an empty rule
    ''' selection are ignored, which leaves the nutrient selection cleared.
    ''' </summary>
    Private Sub lv_Rekenregels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.Click
        Dim NutrientCode As String
        Dim j As Integer

        Try
            uctl_Lv_Nutrienten.SelectedItems.Clear()

            NutrientCode = uctl_lv_Rekenregels.SelectedItems(0).SubItems(1).Text

            For j = 0 To uctl_Lv_Nutrienten.Items.Count - 1
                If uctl_Lv_Nutrienten.Items(j).SubItems(1).Text = NutrientCode Then
                    uctl_Lv_Nutrienten.Items(j).Selected = True
                    uctl_Lv_Nutrienten.Items(j).Focused = True
                    uctl_Lv_Nutrienten.EnsureVisible(j)
                    Exit For
                End If
            Next j
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the rule editor only when exactly one rule is selected, then returns focus to the
    ''' rules list.
    ''' </summary>
    Private Sub lv_Rekenregels_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.DoubleClick
        If gfunc_Rekenregels_More_Than_One_Selected(uctl_lv_Rekenregels) OrElse gfunc_Rekenregels_Nothing_Selected(uctl_lv_Rekenregels) Then
            'do nothing
        Else
            gsub_Rekenregels_EditOptimalisatieRegel(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
            uctl_lv_Rekenregels.Focus()
        End If
    End Sub

    Private Sub uctl_lv_Rekenregels_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.GotFocus
        Start_CurrentControlFocus = 3
        PaintFocus()
    End Sub

    ''' <summary>
    ''' Navigation keys are marked handled. After every key release, including keys not listed, the
    ''' same nutrient sync as in the Click handler runs.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Rekenregels.KeyUp
        Dim j As Integer
        Dim NutrientCode As String
        Select Case e.KeyCode
            Case Keys.Up, Keys.End, Keys.Down, Keys.Home
                e.Handled = True
            Case Keys.Left, Keys.Right
                e.Handled = True

        End Select
        Try
            uctl_Lv_Nutrienten.SelectedItems.Clear()

            NutrientCode = uctl_lv_Rekenregels.SelectedItems(0).SubItems(1).Text

            For j = 0 To uctl_Lv_Nutrienten.Items.Count - 1
                If uctl_Lv_Nutrienten.Items(j).SubItems(1).Text = NutrientCode Then
                    uctl_Lv_Nutrienten.Items(j).Selected = True
                    uctl_Lv_Nutrienten.Items(j).Focused = True
                    uctl_Lv_Nutrienten.EnsureVisible(j)
                    Exit For
                End If
            Next j
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like the Samenstelling KeyDown, but the Space toggles use columns 4 and 6 and match
    ''' records on NutrientCode. With no selected row, every key is suppressed by the Catch.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Rekenregels.KeyDown
        Dim md_nIndex As Integer
        Dim CurCol As Integer
        Dim i As Integer

        Try
            md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
            CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex

            Select Case e.KeyCode
                Case Keys.F2
                    uctl_lv_Rekenregels.SelectedItems.Clear()
                    uctl_lv_Rekenregels.Items(md_nIndex).Selected = True
                    e.Handled = True
                    uctl_lv_Rekenregels.ActivateEditMode(CurCol)

                Case Keys.Right
                    e.Handled = True
                    CurCol = CInt(gfunc_LV_Get_NextZeroSizeCol(uctl_lv_Rekenregels, CurCol))
                    uctl_lv_Rekenregels.SetNav(CurCol)

                Case Keys.Left
                    e.Handled = True
                    CurCol = CInt(gfunc_LV_Get_PrevZeroSizeCol(uctl_lv_Rekenregels, CurCol))
                    uctl_lv_Rekenregels.SetNav(CurCol)

                Case Keys.Up, Keys.Down
                    uctl_lv_Rekenregels.SetNav(CurCol)


                Case Keys.Space

                    e.Handled = True
                    Select Case CurCol
                        ' Column 4 toggles "Ja" and writes UseMin on the first InMem_Rekenregels
                        ' record, searched from 1 to gint_Rekenregels_LaatsteRecord.
                        Case 4
                            If uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja" Then
                                uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = ""
                            Else
                                uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja"
                            End If
                            For i = 1 To gint_Rekenregels_LaatsteRecord
                                If InMem_Rekenregels(i).NutrientCode = uctl_lv_Rekenregels.Items(md_nIndex).SubItems(1).Text Then
                                    InMem_Rekenregels(i).UseMin = CBool(IIf(uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja", True, False))
                                    Exit For
                                End If
                            Next
                            Werkblad.Gewijzigd = True

                        ' Column 6 does the same for UseMax.
                        Case 6
                            If uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja" Then
                                uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = ""
                            Else
                                uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja"
                            End If
                            For i = 1 To gint_Rekenregels_LaatsteRecord
                                If InMem_Rekenregels(i).NutrientCode = uctl_lv_Rekenregels.Items(md_nIndex).SubItems(1).Text Then
                                    InMem_Rekenregels(i).UseMax = CBool(IIf(uctl_lv_Rekenregels.Items(md_nIndex).SubItems(CurCol).Text = "Ja", True, False))
                                    Exit For
                                End If
                            Next
                            Werkblad.Gewijzigd = True
                    End Select
                    uctl_lv_Rekenregels.SetNav(CurCol)
                ' Paging keys and Enter are listed so they are not suppressed by Case Else.
                Case Keys.Prior, Keys.Next, Keys.End, Keys.Home, Keys.Enter

                Case Else
                    e.SuppressKeyPress = True
            End Select

        Catch ex1 As Exception
            e.SuppressKeyPress = True
        End Try

        ' Refreshes the menu through the Rekenregels routine after every key down.
        Rekenregels_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Enter is swallowed by replacing the character with Chr(0) rather than setting Handled. The
    ''' rule editor opens only for a single selected rule.
    ''' </summary>
    Private Sub lv_Rekenregels_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uctl_lv_Rekenregels.KeyPress
        If e.KeyChar = Chr(13) Then
            e.KeyChar = Chr(0)
            If gfunc_Rekenregels_More_Than_One_Selected(uctl_lv_Rekenregels) OrElse gfunc_Rekenregels_Nothing_Selected(uctl_lv_Rekenregels) Then
                'do nothing
            Else
                gsub_Rekenregels_EditOptimalisatieRegel(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
                uctl_lv_Rekenregels.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only right clicks are handled here; nutrient syncing on a left click is done by the Click
    ''' handler.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uctl_lv_Rekenregels.MouseUp
        'look for right click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Rekenregels_UpdateSamenstellingContextMenu()
        End If

    End Sub

    Private Sub uctl_lv_Rekenregels_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uctl_lv_Rekenregels.MouseDown
        'look for right click
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Rekenregels_UpdateSamenstellingContextMenu()
        End If
    End Sub

    ''' <summary>
    ''' Saves the committed edit for the selected row and marks the worksheet changed. There is no
    ''' empty-code check or reselect step, unlike the Samenstelling version.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_EditBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.EditBoxChanged
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        Rekenregels_UpdateSamenstellingContextMenu()

        md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
        CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex()

        ' BewaarEdit is given the row index that was selected when the edit was committed.
        Call gsub_Rekenregels_BewaarEdit(uctl_lv_Rekenregels, md_nIndex)

        Rekenregels_UpdateSamenstellingContextMenu()

        Werkblad.Gewijzigd = True

    End Sub

    ''' <summary>
    ''' Saves the current row's edit before moving down, because BewaarEdit takes md_nIndex and the
    ''' selection is about to change. It then moves like the Samenstelling version, with the same
    ''' last-row rule, and syncs the nutrient selection directly instead of through the timer.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_NextRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.NextRowRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer
        Dim j As Integer
        Dim NutrientCode As String

        Rekenregels_UpdateSamenstellingContextMenu()

        md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
        CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex

        Call gsub_Rekenregels_BewaarEdit(uctl_lv_Rekenregels, md_nIndex)

        Application.DoEvents()

        If md_nIndex + 1 < uctl_lv_Rekenregels.Items.Count Then
            uctl_lv_Rekenregels.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_Rekenregels.Items(md_nIndex + 1).Focused = True
            uctl_lv_Rekenregels.Items(md_nIndex + 1).Selected = True
            uctl_lv_Rekenregels.EnsureVisible(md_nIndex + 1)
            uctl_lv_Rekenregels.ActivateEditMode(CurCol)
        Else
            uctl_lv_Rekenregels.Items(md_nIndex).Focused = True
            uctl_lv_Rekenregels.Items(md_nIndex).Selected = True
            uctl_lv_Rekenregels.EnsureVisible(md_nIndex)
            uctl_lv_Rekenregels.ActivateEditMode(CurCol)
        End If

        ' Selects the nutrient that matches the newly selected rule; a missing selection or match
        ' is ignored.
        Try
            uctl_Lv_Nutrienten.SelectedItems.Clear()

            NutrientCode = uctl_lv_Rekenregels.SelectedItems(0).SubItems(1).Text

            For j = 0 To uctl_Lv_Nutrienten.Items.Count - 1
                If uctl_Lv_Nutrienten.Items(j).SubItems(1).Text = NutrientCode Then
                    uctl_Lv_Nutrienten.Items(j).Selected = True
                    uctl_Lv_Nutrienten.Items(j).Focused = True
                    uctl_Lv_Nutrienten.EnsureVisible(j)
                    Exit For
                End If
            Next j
        Catch ex As Exception
        End Try

        Rekenregels_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Mirror of NextRowRequested: saves first, moves up, stays on row 0, then syncs the nutrient
    ''' selection.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_PreviousRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.PreviousRowRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer
        Dim j As Integer
        Dim NutrientCode As String

        Rekenregels_UpdateSamenstellingContextMenu()

        md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
        CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex

        Call gsub_Rekenregels_BewaarEdit(uctl_lv_Rekenregels, md_nIndex)

        Application.DoEvents()
        If md_nIndex - 1 >= 0 Then
            uctl_lv_Rekenregels.SelectedItems.Clear()
            Application.DoEvents()
            uctl_lv_Rekenregels.Items(md_nIndex - 1).Focused = True
            uctl_lv_Rekenregels.Items(md_nIndex - 1).Selected = True
            uctl_lv_Rekenregels.EnsureVisible(md_nIndex - 1)
            uctl_lv_Rekenregels.ActivateEditMode(CurCol)
        Else
            uctl_lv_Rekenregels.Items(md_nIndex).Focused = True
            uctl_lv_Rekenregels.Items(md_nIndex).Selected = True
            uctl_lv_Rekenregels.EnsureVisible(md_nIndex)
            uctl_lv_Rekenregels.ActivateEditMode(CurCol)
        End If


        Try
            uctl_Lv_Nutrienten.SelectedItems.Clear()

            NutrientCode = uctl_lv_Rekenregels.SelectedItems(0).SubItems(1).Text

            For j = 0 To uctl_Lv_Nutrienten.Items.Count - 1
                If uctl_Lv_Nutrienten.Items(j).SubItems(1).Text = NutrientCode Then
                    uctl_Lv_Nutrienten.Items(j).Selected = True
                    uctl_Lv_Nutrienten.Items(j).Focused = True
                    uctl_Lv_Nutrienten.EnsureVisible(j)
                    Exit For
                End If
            Next j
        Catch ex As Exception
        End Try

        Rekenregels_UpdateSamenstellingContextMenu()

    End Sub

    ''' <summary>
    ''' Moves the edit one column left on the same row. Unlike the Samenstelling version, it does
    ''' not refresh the context menu.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_PreviousColRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.PreviousColRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        'get current row/col
        md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
        CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex

        CurCol = CInt(gfunc_LV_Get_PrevZeroSizeCol_InEdit(uctl_lv_Rekenregels, CurCol))

        'activate
        uctl_lv_Rekenregels.ActivateEditMode(CurCol)

    End Sub

    ''' <summary>
    ''' Moves the edit one column right on the same row, using the _InEdit helper, without
    ''' refreshing the context menu.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_NextColRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.NextColRequested
        Dim md_nIndex As Integer
        Dim CurCol As Integer

        'get current row/col
        md_nIndex = uctl_lv_Rekenregels.SelectedItems(0).Index
        CurCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex

        CurCol = CInt(gfunc_LV_Get_NextZeroSizeCol_InEdit(uctl_lv_Rekenregels, CurCol))

        'activate
        uctl_lv_Rekenregels.ActivateEditMode(CurCol)

    End Sub

    ''' <summary>
    ''' CopyPasteAction 2 marks the copy as coming from the rules list before the shared copy menu
    ''' is shown.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_SelectionCopyRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.SelectionCopyRequest
        CopyPasteAction = 2
        cm_copyToMenu.Show(Left, Top + 35)

    End Sub

    Private Sub uctl_lv_Rekenregels_SelectionCutRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.SelectionCutRequest
        MsgBox("Rekenregels:SelCut:Stub")

    End Sub

    Private Sub uctl_lv_Rekenregels_SelectionPasteRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.SelectionPasteRequest
        MsgBox("Rekenregels:SelPaste:Stub")

    End Sub

    ''' <summary>
    ''' Marks the nutrient list as the active control (4) and repaints the focus display.
    ''' </summary>
    Private Sub uctl_Lv_Nutrienten_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_Lv_Nutrienten.GotFocus
        Start_CurrentControlFocus = 4
        PaintFocus()
    End Sub

    Private Sub uctl_Lv_Nutrienten_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_Lv_Nutrienten.DoubleClick

    End Sub

End Class
