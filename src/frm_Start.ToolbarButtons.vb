' Handles the main form's toolbar, context-menu and closing events for four list views: products,
' composition (Samenstelling), calculation rules (Rekenregels) and nutrients. Editing actions
' either swap entries in the in-memory arrays InMem_Samenstelling and InMem_Rekenregels or call
' shared gsub_/gfunc_ helpers, then redraw the affected list and reselect the moved row by its
' code. Most of them set Werkblad.Gewijzigd, which frm_Start_Closing checks to offer a save.
' Nutrient values are refreshed either directly through gsub_Nutrienten_LV_Populate or later, by
' enabling tmr_Launch_Nutrienten_Repopulate. Layout follows six bool_Zoom_* flags: each zoom
' routine first calls Reset_Zoom_Mode, which uncollapses every panel and clears all six flags, and
' then sets its own flag, while splitter positions are kept in config.ini and in the Restore*
' fields.
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#Region "Ruitjes_Papier_zoom_modes"

#End Region

#End Region

    ''' <summary>
    ''' Deletes the selected composition rows after a Yes/No prompt whose default button is No. It
    ''' then refreshes the nutrient list directly, so the totals follow the new composition, and
    ''' marks the worksheet as changed.
    ''' </summary>
    Private Sub tool_Samenstelling_Verwijderen_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles tool_Samenstelling_Verwijderen.Click

        'Nothing selected: nothing to delete
        If gfunc_Samenstelling_Nothing_Selected(uctl_lv_Samenstelling) Then
            Exit Sub
        End If

        'Ask if the user really wants to delete
        Dim senIN As String = "Weet u zeker dat u de selectie wilt verwijderen?"
        Dim senOUT As String = "Verwijderen"
        Dim MsgBoxResult As MsgBoxResult
        MsgBoxResult = MsgBox(senIN, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, senOUT)

        'If not answer NO: delete
        If Not MsgBoxResult = MsgBoxResult.No Then
            gsub_Samenstelling_DeleteSelected(uctl_lv_Samenstelling)
            gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
            Werkblad.Gewijzigd = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the first selected composition row up one place by swapping two entries of
    ''' InMem_Samenstelling and rebuilding the list from that array. The array index is one above
    ''' the list row, hence idx_top = idx_orig + 1: selecting list row 2 gives idx_top 3, which
    ''' swaps array entries 2 and 3, that is list rows 1 and 2.
    ''' </summary>
    Private Sub tool_samenstelling_moveup_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tool_samenstelling_moveup.Click

        'Check
        If uctl_lv_Samenstelling.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        'Get indexes
        Dim idx_orig As Integer = uctl_lv_Samenstelling.SelectedItems(0).Index
        Dim idx_top As Integer = idx_orig + 1

        'Check
        If idx_orig <= 0 Then
            Exit Sub
        End If

        'At 1 So we cannot go below 1
        If idx_top <= 1 Then
            Exit Sub
        Else

            Dim savedProduct As String
            Dim savedStuff As struc_InMem_Samenstelling

            'Much a higher index than 1:
            savedProduct = InMem_Samenstelling(idx_top).ProductCode

            ' The product code was read before this swap, while entry idx_top still held the
            ' selected row, so that row can be found again by its code after the redraw.
            savedStuff = InMem_Samenstelling(idx_top - 1)
            InMem_Samenstelling(idx_top - 1) = InMem_Samenstelling(idx_top)
            InMem_Samenstelling(idx_top) = savedStuff

            'Redraw
            gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)

            'Select
            gsub_Samenstelling_SelectRowOnProductCode(uctl_lv_Samenstelling, savedProduct)
            ' Setting Gewijzigd makes frm_Start_Closing ask whether to save before the form
            ' closes.
            Werkblad.Gewijzigd = True

        End If

    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler that swaps array entries idx_top and idx_top + 1. Selecting
    ''' list row 0 gives idx_top 1 and swaps entries 1 and 2, so the row ends up at list position 1.
    ''' </summary>
    Private Sub tool_samenstelling_movedn_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles tool_samenstelling_movedn.Click

        'Check
        If uctl_lv_Samenstelling.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        'Get index
        Dim idx_orig As Integer = uctl_lv_Samenstelling.SelectedItems(0).Index
        Dim idx_top As Integer = idx_orig + 1

        'Check
        If idx_orig >= uctl_lv_Samenstelling.Items.Count - 1 Then
            Exit Sub
        End If

        ' Captured before the swap so the moved row can be reselected by product code once the
        ' list is rebuilt.
        Dim sChosen As String = InMem_Samenstelling(idx_top).ProductCode

        'Swap
        Dim savedStuff As struc_InMem_Samenstelling
        savedStuff = InMem_Samenstelling(idx_top + 1)
        InMem_Samenstelling(idx_top + 1) = InMem_Samenstelling(idx_top)
        InMem_Samenstelling(idx_top) = savedStuff

        'Redraw
        gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)

        'Select
        gsub_Samenstelling_SelectRowOnProductCode(uctl_lv_Samenstelling, sChosen)
        Werkblad.Gewijzigd = True

    End Sub

    ''' <summary>
    ''' Focuses the composition list and enables the repopulate timer, which leaves the nutrient
    ''' refresh to the timer's Tick instead of running it inside this click.
    ''' </summary>
    Private Sub tool_Samenstelling_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles tool_Samenstelling.Click
        uctl_lv_Samenstelling.Focus()
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the selected calculation rules after confirmation. gsub_Rekenregels_DeleteSelected
    ''' also receives the composition list, and the nutrient refresh is left to the repopulate
    ''' timer.
    ''' </summary>
    Private Sub tool_Optimalisatie_Verwijderen_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles tool_Optimalisatie_Verwijderen.Click
        'Error handlers
        If gfunc_Rekenregels_Nothing_Selected(uctl_lv_Rekenregels) Then
            Exit Sub
        End If

        Dim senIN As String = "Weet u zeker dat u de selectie wilt verwijderen?"
        Dim senOUT As String = "Verwijderen"
        Dim MsgBoxResult As MsgBoxResult
        MsgBoxResult = MsgBox(senIN, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, senOUT)

        ' Any answer other than Yes cancels, and because of DefaultButton2 a plain Enter press
        ' also ends up here.
        If Not MsgBoxResult = MsgBoxResult.Yes Then
            Exit Sub
        End If

        gsub_Rekenregels_DeleteSelected(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
        Werkblad.Gewijzigd = True

    End Sub

    ''' <summary>
    ''' Selects every rule row one at a time and then gives the list focus.
    ''' </summary>
    Private Sub tool_Optimalisatie_Selecteer_Alles_Click(ByVal sender As System.Object, _
                                                         ByVal e As System.EventArgs) Handles tool_Optimalisatie_Selecteer_Alles.Click

        Dim i As Integer
        For i = 0 To uctl_lv_Rekenregels.Items.Count - 1
            uctl_lv_Rekenregels.Items(i).Selected = True
        Next
        uctl_lv_Rekenregels.Focus()
    End Sub

    ''' <summary>
    ''' Edits a rule only when exactly one row is selected; more than one, or none, returns early.
    ''' Unlike the other rule actions, it refreshes the nutrient list directly rather than through
    ''' the timer.
    ''' </summary>
    Private Sub tool_Optimalisatie_Wijzigen_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) Handles tool_Optimalisatie_Wijzigen.Click
        'Error handlers
        If gfunc_Rekenregels_More_Than_One_Selected(uctl_lv_Rekenregels) Then
            Exit Sub
        End If
        If gfunc_Rekenregels_Nothing_Selected(uctl_lv_Rekenregels) Then
            Exit Sub
        End If

        gsub_Rekenregels_EditOptimalisatieRegel(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
        gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
        uctl_lv_Rekenregels.Focus()
    End Sub

    ''' <summary>
    ''' Runs the optimisation with mode 1. LastCacheKey is emptied first, as other handlers here do
    ''' whenever the inputs to the nutrient calculation change. Every composition row is then
    ''' selected before gfunc_Rekenregels_MakeLPScript is called.
    ''' </summary>
    Private Sub tool_Optimalisatie_OptimizeMax_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles tool_Optimalisatie_OptimizeMax.Click

        LastCacheKey = ""

        SelectFirstVisibleColOf(uctl_lv_Samenstelling)
        Dim iRow As Integer = uctl_lv_Samenstelling.SelectedItems(0).Index
        Dim iSwapCol As Integer = uctl_lv_Samenstelling.GetEditBoxSubItemIndex()
        uctl_lv_Samenstelling.Focus()

        ' DoEvents lets the focus change and any pending messages be processed before all rows are
        ' selected and the script is built.
        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer
        For i = 0 To uctl_lv_Samenstelling.Items.Count - 1
            uctl_lv_Samenstelling.Items(i).Selected = True
        Next
        gfunc_Rekenregels_MakeLPScript(1, uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader, lblDatumTijdOptimalisatie)

    End Sub

    ''' <summary>
    ''' Same sequence as the maximise handler, but passes mode 2 to gfunc_Rekenregels_MakeLPScript.
    ''' </summary>
    Private Sub tool_Optimalisatie_OptimizeMin_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles tool_Optimalisatie_OptimizeMin.Click

        LastCacheKey = ""

        SelectFirstVisibleColOf(uctl_lv_Samenstelling)
        Dim iRow As Integer = uctl_lv_Samenstelling.SelectedItems(0).Index
        Dim iSwapCol As Integer = uctl_lv_Samenstelling.GetEditBoxSubItemIndex()
        uctl_lv_Samenstelling.Focus()

        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer
        For i = 0 To uctl_lv_Samenstelling.Items.Count - 1
            uctl_lv_Samenstelling.Items(i).Selected = True
        Next
        gfunc_Rekenregels_MakeLPScript(2, uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader, lblDatumTijdOptimalisatie)

    End Sub

    ''' <summary>
    ''' Adds the single selected product to the composition; more than one selection, or none,
    ''' returns early.
    ''' </summary>
    Private Sub tool_Product_AddToSamenstelling_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles tool_Product_AddToSamenstelling.Click

        'Error handlers
        If gfunc_Producten_More_Than_One_Selected(uctl_lv_producten) Then
            Exit Sub
        End If
        If gfunc_Producten_Nothing_Selected(uctl_lv_producten) Then
            Exit Sub
        End If

        gsub_Samenstelling_AddNewProduct_From_Producten_LV_Selection(uctl_lv_producten, uctl_lv_Samenstelling) 'Watch for prod_cod = "" 
        Werkblad.Gewijzigd = True

    End Sub


    ''' <summary>
    ''' Moves the first selected rule up one place in InMem_Rekenregels, which is also indexed one
    ''' above the list rows: list row 3 gives idx_top 4 and swaps entries 3 and 4. The rule is
    ''' reselected by its nutrient code after the redraw, and the nutrient refresh is left to the
    ''' timer.
    ''' </summary>
    Private Sub tool_regels_moveup_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles tool_regels_moveup.Click

        If uctl_lv_Rekenregels.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        Dim idx_orig As Integer = uctl_lv_Rekenregels.SelectedItems(0).Index
        Dim idx_top As Integer = idx_orig + 1
        If idx_orig <= 0 Then
            Exit Sub
        End If

        'At 1, so we cannot go below 1
        If idx_top <= 1 Then
            Exit Sub
        Else
            'Much a higher index than 1:

            Dim savedProduct As String
            ' Read before the swap, while entry idx_top still holds the selected rule.
            savedProduct = InMem_Rekenregels(idx_top).NutrientCode

            Dim savedStuff As Struc_InMem_RekenRegels
            savedStuff = InMem_Rekenregels(idx_top - 1)
            InMem_Rekenregels(idx_top - 1) = InMem_Rekenregels(idx_top)
            InMem_Rekenregels(idx_top) = savedStuff

            'Redraw
            gsub_Rekenregels_PopulateLV(uctl_lv_Rekenregels, uctl_lv_Samenstelling)

            'Select
            gsub_Rekenregels_SelectRowOnNutrientCode(uctl_lv_Rekenregels, savedProduct)

            'Launch Repopulate
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
            Werkblad.Gewijzigd = True

        End If

    End Sub

    ''' <summary>
    ''' Moves the first selected rule down: list row 0 gives idx_top 1 and swaps entries 1 and 2. It
    ''' then redraws, reselects by nutrient code and enables the repopulate timer.
    ''' </summary>
    Private Sub tool_down_movedn_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles tool_down_movedn.Click

        If uctl_lv_Rekenregels.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        Dim idx_orig As Integer = uctl_lv_Rekenregels.SelectedItems(0).Index
        Dim idx_top As Integer = idx_orig + 1

        If idx_orig >= uctl_lv_Rekenregels.Items.Count - 1 Then
            Exit Sub
        End If


        Dim sChosen__Code As String = InMem_Rekenregels(idx_top).NutrientCode

        Dim savedStuff As Struc_InMem_RekenRegels
        savedStuff = InMem_Rekenregels(idx_top + 1)
        InMem_Rekenregels(idx_top + 1) = InMem_Rekenregels(idx_top)
        InMem_Rekenregels(idx_top) = savedStuff

        'Redraw
        gsub_Rekenregels_PopulateLV(uctl_lv_Rekenregels, uctl_lv_Samenstelling)

        'Select
        gsub_Rekenregels_SelectRowOnNutrientCode(uctl_lv_Rekenregels, sChosen__Code)


        'Launch Repopulate
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
        Werkblad.Gewijzigd = True

    End Sub

    Private Sub tool_regels_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles tool_regels.Click
        uctl_lv_Rekenregels.Focus()
    End Sub

    ''' <summary>
    ''' Besides focusing the product list, this also enables the repopulate timer.
    ''' </summary>
    Private Sub tool_Producten_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles tool_Producten.Click
        uctl_lv_producten.Focus()
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
    End Sub

    Private Sub tool_nutrienten_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles tool_nutrienten.Click
        uctl_Lv_Nutrienten.Focus()
    End Sub

    ''' <summary>
    ''' Adds a rule for the single selected nutrient. If gfunc_Rekenregels_RegelBestaatAl reports
    ''' that such a rule already exists, focus returns to the nutrient list and nothing is added.
    ''' After an add, LastCacheKey is emptied and the nutrient refresh is left to the timer.
    ''' </summary>
    Private Sub tool_Regels_Add_Nutrient_Click(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) Handles tool_Regels_Add_Nutrient.Click
        If gfunc_Nutrienten_More_Than_One_Selected(uctl_Lv_Nutrienten) Then
            Exit Sub
        End If
        If gfunc_Nutrienten_Nothing_Selected(uctl_Lv_Nutrienten) Then
            Exit Sub
        End If

        If gfunc_Rekenregels_RegelBestaatAl(uctl_Lv_Nutrienten) = True Then
            uctl_Lv_Nutrienten.Focus()
            Exit Sub
        End If

        gsub_Rekenregels_Add_Nutrient(uctl_Lv_Nutrienten, uctl_lv_Rekenregels, uctl_lv_Samenstelling)
        LastCacheKey = ""
        tmr_Launch_Nutrienten_Repopulate.Enabled = True
        Werkblad.Gewijzigd = True
    End Sub

    ''' <summary>
    ''' Refills the product list using the search text, then selects only the first row and focuses
    ''' the list. When the list comes back empty, nothing is selected here.
    ''' </summary>
    Private Sub tool_Search_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles tool_Search.Click

        gsub_Producten_LV_Populate(uctl_lv_producten, txtProductSearch.Text)
        If uctl_lv_producten.Items.Count > 0 Then
            ' Clearing the selection first makes row 0 the only selected row.
            uctl_lv_producten.SelectedItems.Clear()
            uctl_lv_producten.Items(0).Selected = True
            uctl_lv_producten.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same as the search handler, but the search box is emptied and an empty filter string is
    ''' passed.
    ''' </summary>
    Private Sub tool_Reset_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles tool_Reset.Click

        txtProductSearch.Text = ""
        gsub_Producten_LV_Populate(uctl_lv_producten, "")
        If uctl_lv_producten.Items.Count > 0 Then
            uctl_lv_producten.SelectedItems.Clear()
            uctl_lv_producten.Items(0).Selected = True
            uctl_lv_producten.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Stores the search text in Nutrienten_Filter, empties the list and resets the slow writer,
    ''' then repopulates. The search box keeps focus with its text selected, so a new term can be
    ''' typed straight over it.
    ''' </summary>
    Private Sub tool_Nutrienten_Search_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles tool_Nutrienten_Search.Click
        LastCacheKey = ""
        Nutrienten_Filter = txtNutrientSearch.Text
        txtNutrientSearch.Focus()
        txtNutrientSearch.SelectAll()
        uctl_Lv_Nutrienten.Items.Clear()
        gsub_Nutrienten_Reset_Slow_writer()
        gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
    End Sub

    ''' <summary>
    ''' Clears both Nutrienten_Filter and the search box, then rebuilds the nutrient list the same
    ''' way as the search handler.
    ''' </summary>
    Private Sub tool_Nutrienten_Search_Reset_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles tool_Nutrienten_Search_Reset.Click
        LastCacheKey = ""
        Nutrienten_Filter = ""
        txtNutrientSearch.Text = ""
        uctl_Lv_Nutrienten.Items.Clear()
        gsub_Nutrienten_Reset_Slow_writer()
        gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
    End Sub

    ''' <summary>
    ''' Flips bLogoPos, redraws the logo and opens the about menu. When that menu closes,
    ''' cmStrip_Closed sets bLogoPos to -1 and redraws the logo again.
    ''' </summary>
    Private Sub lblAbout_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles lblAbout.Click
        bLogoPos = Not bLogoPos
        logo_SetLogo()
        ShowAboutMenu()
    End Sub

    Private Sub cmStrip_Closed(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmStrip.Closed
        bLogoPos = -1
        logo_SetLogo()
    End Sub

    ''' <summary>
    ''' Aligns the menu's right edge with the form's right edge, 35 pixels below the form's top. For
    ''' example, a form at Left 100 and Width 800 with a 200-wide menu shows it at x = 700. Left and
    ''' Top of a top-level form are screen coordinates, which is what this Show overload takes.
    ''' </summary>
    Private Sub ShowAboutMenu()
        cmStrip.Show(Me.Left + Me.Width - cmStrip.Width, Me.Top + 35)
    End Sub

    ''' <summary>
    ''' Reopens the database and reloads the product and nutrient lists only when the connection
    ''' string in config.ini differs afterwards. This is found by reading the same key before and
    ''' after ReOpenNEVODatabase.
    ''' </summary>
    Private Sub cmi_Database_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles cmi_Database.Click

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        'get current
        Dim senInitial As String = config_file.GetString("NEVODatabase", "ConnectionString", "")

        ReOpenNEVODatabase()

        'Check for change
        Dim senModified As String = config_file.GetString("NEVODatabase", "ConnectionString", "")
        ' An unchanged connection string skips the whole reload.
        If Not senInitial = senModified Then

            'Reload Producten LV
            uctl_lv_producten.Items.Clear()
            gsub_Producten_LV_Populate(uctl_lv_producten, "")
            ' When rows exist, the first row is focused and selected, and edit mode is opened on
            ' the cell index that gfunc_LV_SetCellFocusOnFirstVisible returns for it.
            If uctl_lv_producten.Items.Count > 0 Then
                uctl_lv_producten.Items(0).Focused = True
                uctl_lv_producten.Items(0).Selected = True

                Dim iCellX As Integer = gfunc_LV_SetCellFocusOnFirstVisible(uctl_lv_producten, 0)
                uctl_lv_producten.ActivateEditMode(iCellX)
            End If

            'Reload Nutrienten LV
            LastCacheKey = ""
            ' LastCacheKey is emptied just before the nutrient list is cleared and refilled from
            ' the reopened database.
            uctl_Lv_Nutrienten.Items.Clear()
            gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
            If uctl_Lv_Nutrienten.Items.Count > 0 Then
                uctl_Lv_Nutrienten.Items(0).Focused = True
                uctl_Lv_Nutrienten.Items(0).Selected = True

                Dim iCellX As Integer = gfunc_LV_SetCellFocusOnFirstVisible(uctl_Lv_Nutrienten, 0)
                uctl_Lv_Nutrienten.ActivateEditMode(iCellX)
            End If

            gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")

        End If

    End Sub

    ''' <summary>
    ''' One-shot timer: on its first tick it disables itself, then sends a Home key press to the
    ''' focused control and waits until that key has been processed.
    ''' </summary>
    Private Sub tmrSendAHome_Tick(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles tmrSendAHome.Tick
        tmrSendAHome.Enabled = False
        SendKeys.SendWait("{HOME}")
    End Sub

    ''' <summary>
    ''' Toggles a zoom on the composition area: it keeps Panel1 of SplitContainer8, collapses Panel1
    ''' of SplitContainer1 and Panel2 of SplitContainer2, and sets its flag. Clicking again while
    ''' this zoom is active only resets the layout.
    ''' </summary>
    Private Sub tool_Zoom_Samenstelling_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles tool_Zoom_Samenstelling.Click

        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        ' All six flags False means no zoom is active. Only then is the SplitContainer8 distance
        ' written to config.ini, so a zoomed layout never overwrites the stored value.
        If Not bool_Zoom_Producten_Mode And Not bool_Zoom_Samenstelling_Mode And Not bool_Zoom_Rekenregels_Mode And Not bool_Zoom_Nutrienten_Mode And Not bool_Zoom_Samenstelling_Rekenregels_Mode And Not bool_Zoom_Producten_Nutrienten_Mode Then
            config_file.WriteInteger("HorizontalSplitter", "Distance", SplitContainer8.SplitterDistance)
        End If

        ' Reset_Zoom_Mode runs first, so this mode starts from every panel shown and every flag
        ' cleared before it collapses its own panels.
        If bool_Zoom_Samenstelling_Mode = False Then
            Reset_Zoom_Mode()
            SplitContainer8.Panel1Collapsed = False
            SplitContainer8.Panel2Collapsed = True

            'Bestanden
            SplitContainer1.Panel1Collapsed = True

            'Raadplegen
            SplitContainer1.Panel2Collapsed = False

            'Samenstelling & Rekenregels
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True

            bool_Zoom_Samenstelling_Mode = True
        Else
            Reset_Zoom_Mode()

        End If

    End Sub

    ''' <summary>
    ''' Same as the composition zoom, except that Panel2 of SplitContainer8 is kept instead of
    ''' Panel1.
    ''' </summary>
    Private Sub tool_Zoom_Rekenregels_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tool_Zoom_Rekenregels.Click

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If Not bool_Zoom_Producten_Mode And Not bool_Zoom_Samenstelling_Mode And Not bool_Zoom_Rekenregels_Mode And Not bool_Zoom_Nutrienten_Mode And Not bool_Zoom_Samenstelling_Rekenregels_Mode And Not bool_Zoom_Producten_Nutrienten_Mode Then
            config_file.WriteInteger("HorizontalSplitter", "Distance", SplitContainer8.SplitterDistance)
        End If

        If bool_Zoom_Rekenregels_Mode = False Then
            Reset_Zoom_Mode()
            SplitContainer8.Panel1Collapsed = True
            SplitContainer8.Panel2Collapsed = False

            'Bestanden
            SplitContainer1.Panel1Collapsed = True

            'Raadplegen
            SplitContainer1.Panel2Collapsed = False


            'Samenstelling & Rekenregels
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True

            bool_Zoom_Rekenregels_Mode = True
        Else
            Reset_Zoom_Mode()

        End If


    End Sub

    ''' <summary>
    ''' The product zoom collapses only Panel2 of SplitContainer1 and leaves the other containers as
    ''' Reset_Zoom_Mode left them.
    ''' </summary>
    Private Sub tool_zoom_Producten_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles tool_zoom_Producten.Click

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If Not bool_Zoom_Producten_Mode And Not bool_Zoom_Samenstelling_Mode And Not bool_Zoom_Rekenregels_Mode And Not bool_Zoom_Nutrienten_Mode And Not bool_Zoom_Samenstelling_Rekenregels_Mode And Not bool_Zoom_Producten_Nutrienten_Mode Then
            config_file.WriteInteger("HorizontalSplitter", "Distance", SplitContainer8.SplitterDistance)
        End If

        If bool_Zoom_Producten_Mode = False Then
            Reset_Zoom_Mode()
            SplitContainer1.Panel1Collapsed = False
            SplitContainer1.Panel2Collapsed = True
            bool_Zoom_Producten_Mode = True

        Else
            Reset_Zoom_Mode()

        End If

    End Sub

    ''' <summary>
    ''' The nutrient zoom collapses Panel1 of both SplitContainer1 and SplitContainer2, keeping
    ''' Panel2 of each.
    ''' </summary>
    Private Sub tool_Zoom_Nutrienten_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles tool_Zoom_Nutrienten.Click

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If Not bool_Zoom_Producten_Mode And Not bool_Zoom_Samenstelling_Mode And Not bool_Zoom_Rekenregels_Mode And Not bool_Zoom_Nutrienten_Mode And Not bool_Zoom_Samenstelling_Rekenregels_Mode And Not bool_Zoom_Producten_Nutrienten_Mode Then
            config_file.WriteInteger("HorizontalSplitter", "Distance", SplitContainer8.SplitterDistance)
        End If

        If bool_Zoom_Nutrienten_Mode = False Then
            Reset_Zoom_Mode()

            'Bestanden
            SplitContainer1.Panel1Collapsed = True

            'Raadplegen
            SplitContainer1.Panel2Collapsed = False

            'Nut & M
            SplitContainer2.Panel1Collapsed = True
            SplitContainer2.Panel2Collapsed = False

            bool_Zoom_Nutrienten_Mode = True
        Else
            Reset_Zoom_Mode()

        End If

    End Sub

    ''' <summary>
    ''' Toggles the combined product/nutrient view. Entering stores the SplitContainer8 width, the
    ''' SplitContainer2 splitter width and both splitter distances in the Restore* fields, then pins
    ''' SplitContainer2 at distance 0 with a fixed 1-pixel splitter. It then applies the
    ''' SplitContainer1 distance saved for this mode, falling back to the current one when none is
    ''' stored. Leaving writes that distance back to config.ini before resetting.
    ''' </summary>
    Private Sub Zoom_Producten_Nutrienten()

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If bool_Zoom_Producten_Nutrienten_Mode = False Then

            Reset_Zoom_Mode()

            'F8
            SplitContainer8.Panel1Collapsed = True
            SplitContainer8.Panel2Collapsed = True

            'Splitter 1&2
            RestoreWidth = SplitContainer8.Width
            ' Captured before SplitContainer2 is changed below. Reset_Zoom_Mode puts these values
            ' back only while bool_Zoom_Producten_Nutrienten_Mode is True, which is set a few
            ' steps later.
            RestoreSplitterWidth = SplitContainer2.SplitterWidth
            RestoreSplitter1 = SplitContainer1.SplitterDistance
            RestoreSplitter2 = SplitContainer2.SplitterDistance
            SplitContainer2.SplitterDistance = 0
            SplitContainer2.IsSplitterFixed = True
            SplitContainer2.SplitterWidth = 1

            bool_Zoom_Producten_Nutrienten_Mode = True
            SplitContainer1.SplitterDistance = config_file.GetInteger("SplitterProductenNutrientenMode", "Distance", SplitContainer1.SplitterDistance)

        ElseIf bool_Zoom_Producten_Nutrienten_Mode = True Then
            ' Written before Reset_Zoom_Mode, because the reset puts SplitContainer1 back to
            ' RestoreSplitter1 and the distance used in this mode would otherwise be lost.
            config_file.WriteInteger("SplitterProductenNutrientenMode", "Distance", SplitContainer1.SplitterDistance)
            Reset_Zoom_Mode()

        End If

    End Sub

    ''' <summary>
    ''' Two toolbar items share this zoom through Zoom_Producten_Nutrienten, so both toggle the same
    ''' flag.
    ''' </summary>
    Private Sub tool_Zoom_Producten_Nutrienten_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles tool_Zoom_Producten_Nutrienten.Click
        Zoom_Producten_Nutrienten()

    End Sub

    Private Sub tool_Zoom_Producten_Nutrienten1_Click(ByVal sender As System.Object, _
                                                      ByVal e As System.EventArgs) Handles tool_Zoom_Producten_Nutrienten1.Click
        Zoom_Producten_Nutrienten()
    End Sub

    ''' <summary>
    ''' Toggles the combined composition/rules view: both panels of SplitContainer8 stay shown,
    ''' while Panel1 of SplitContainer1 and Panel2 of SplitContainer2 are collapsed. Leaving first
    ''' saves the product/nutrient splitter distance if that mode's flag is set, then resets.
    ''' </summary>
    Private Sub Zoom_Samenstelling_Rekenregels()

        'Config
        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If bool_Zoom_Samenstelling_Rekenregels_Mode = False Then
            Reset_Zoom_Mode()

            'F8
            SplitContainer8.Panel1Collapsed = False
            SplitContainer8.Panel2Collapsed = False

            'Bestanden
            SplitContainer1.Panel1Collapsed = True

            'Raadplegen
            SplitContainer1.Panel2Collapsed = False

            'Samenstelling & Rekenregels
            SplitContainer2.Panel1Collapsed = False
            SplitContainer2.Panel2Collapsed = True

            bool_Zoom_Samenstelling_Rekenregels_Mode = True

        Else
            If bool_Zoom_Producten_Nutrienten_Mode = True Then
                config_file.WriteInteger("SplitterProductenNutrientenMode", "Distance", SplitContainer1.SplitterDistance)
            End If
            Reset_Zoom_Mode()
        End If


    End Sub

    Private Sub tool_Zoom_Samenstelling_Rekenregels_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles tool_Zoom_Samenstelling_Rekenregels.Click
        Zoom_Samenstelling_Rekenregels()
    End Sub

    Private Sub tool_Zoom_Samenstelling_Rekenregels1_Click(ByVal sender As System.Object, _
                                                           ByVal e As System.EventArgs) Handles tool_Zoom_Samenstelling_Rekenregels1.Click
        Zoom_Samenstelling_Rekenregels()
    End Sub

    ''' <summary>
    ''' Returns the layout to normal. If the product/nutrient mode is active, its saved width,
    ''' splitter distances and splitter width are restored and the SplitContainer2 splitter is
    ''' unfixed. Then every panel is uncollapsed and all six zoom flags are cleared, which the zoom
    ''' routines rely on to start from a known state.
    ''' </summary>
    Private Sub Reset_Zoom_Mode()

        Dim config_file As New IniFile(GetIniFolderName() & "config.ini")

        If bool_Zoom_Producten_Nutrienten_Mode = True Then
            SplitContainer8.Visible = True
            SplitContainer8.Width = RestoreWidth
            SplitContainer1.SplitterDistance = RestoreSplitter1
            SplitContainer2.SplitterDistance = RestoreSplitter2
            SplitContainer2.IsSplitterFixed = False
            SplitContainer2.SplitterWidth = RestoreSplitterWidth
        End If

        SplitContainer8.Panel1Collapsed = False
        SplitContainer8.Panel2Collapsed = False

        SplitContainer1.Panel1Collapsed = False
        SplitContainer1.Panel2Collapsed = False

        SplitContainer2.Panel1Collapsed = False
        SplitContainer2.Panel2Collapsed = False


        bool_Zoom_Producten_Mode = False
        bool_Zoom_Samenstelling_Mode = False
        bool_Zoom_Rekenregels_Mode = False
        bool_Zoom_Nutrienten_Mode = False
        bool_Zoom_Samenstelling_Rekenregels_Mode = False
        bool_Zoom_Producten_Nutrienten_Mode = False
    End Sub

    ''' <summary>
    ''' Because Reset_Zoom_Mode clears the flag first, the next call always enters the
    ''' product/nutrient view instead of toggling it off.
    ''' </summary>
    Private Sub cmi_Workflow_Raadplegen_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles cmi_Workflow_Raadplegen.Click

        'ResetZoom
        Reset_Zoom_Mode()

        ' 1&7 collapsed
        Zoom_Producten_Nutrienten()

    End Sub

    ''' <summary>
    ''' As with the other workflow item, the reset guarantees that Zoom_Samenstelling_Rekenregels
    ''' enters its view rather than leaving it.
    ''' </summary>
    Private Sub cmi_Workflow_Samenstelling_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles cmi_Workflow_Samenstelling.Click

        'ResetZoom
        Reset_Zoom_Mode()
        Zoom_Samenstelling_Rekenregels()

    End Sub

    ''' <summary>
    ''' Reset_Zoom_Mode comes first so all panels are shown again before Reset_Splitter_mode sets
    ''' the default distances.
    ''' </summary>
    Private Sub cmi_Workflow_Volledig_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles cmi_Workflow_Volledig.Click
        Reset_Zoom_Mode()
        Reset_Splitter_mode()
    End Sub

    ''' <summary>
    ''' Opens the worksheet properties dialog modally, with this form as its owner.
    ''' </summary>
    Private Sub tool_Werkblad_Properties_Click(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) Handles tool_Werkblad_Properties.Click
        frm_WerkbladProperties.ShowDialog(Me)
    End Sub

    Private Sub tool_PB_Standaard_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles tool_PB_Standaard.Click
        Reset_Zoom_Mode()
        Reset_Splitter_mode()
    End Sub


    ''' <summary>
    ''' Sets the default layout: SplitContainer8 at half the form height minus 50, and the other two
    ''' at a third of the form width, with 4-pixel splitters; it also clears both hidden flags. The
    ''' / operator gives a Double that is converted to the Integer distance on assignment, so a form
    ''' 1000 wide and 800 high gives 333 and 350.
    ''' </summary>
    Private Sub Reset_Splitter_mode()
        SplitContainer8.SplitterDistance = (Me.Height / 2) - 50
        SplitContainer1.SplitterDistance = (Me.Width) / 3
        SplitContainer1.SplitterWidth = 4
        Split2Hidden = False
        Split8Hidden = False
        SplitContainer2.SplitterDistance = Me.Width / 3
        SplitContainer2.SplitterWidth = 4
    End Sub

    ''' <summary>
    ''' Toggles the left panel by testing the distance itself rather than a flag. A distance of 0
    ''' counts as collapsed and is restored to a third of the width with a 4-pixel splitter; any
    ''' other distance collapses to 0 with a 1-pixel splitter.
    ''' </summary>
    Private Sub tool_PB_Links_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles tool_PB_Links.Click
        If SplitContainer1.SplitterDistance = 0 Then
            SplitContainer1.SplitterDistance = (Me.Width) / 3
            SplitContainer1.SplitterWidth = 4
        Else
            SplitContainer1.SplitterDistance = 0
            SplitContainer1.SplitterWidth = 1
        End If
    End Sub

    ''' <summary>
    ''' Split8Hidden is shared with the bottom button, so once either button has hidden a panel, the
    ''' next click on either one restores half the height minus 50. This button hides by moving the
    ''' splitter to 0.
    ''' </summary>
    Private Sub tool_PB_Boven_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles tool_PB_Boven.Click
        If Split8Hidden = True Then
            Split8Hidden = False
            SplitContainer8.SplitterDistance = (Me.Height / 2) - 50
            SplitContainer8.SplitterWidth = 4
        Else
            Split8Hidden = True
            SplitContainer8.SplitterDistance = 0
            SplitContainer8.SplitterWidth = 1
        End If
    End Sub

    ''' <summary>
    ''' Hides the right side by moving the SplitContainer2 splitter to the full form width, tracked
    ''' by Split2Hidden; the next click restores a third of the width.
    ''' </summary>
    Private Sub tool_PB_Rechts_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles tool_PB_Rechts.Click
        If Split2Hidden = False Then
            Split2Hidden = True
            SplitContainer2.SplitterDistance = Me.Width
            SplitContainer2.SplitterWidth = 1
        Else
            Split2Hidden = False
            SplitContainer2.SplitterDistance = Me.Width / 3
            SplitContainer2.SplitterWidth = 4
        End If
    End Sub

    ''' <summary>
    ''' Hides the bottom by moving the SplitContainer8 splitter to the full form height, using the
    ''' same Split8Hidden flag as the top button.
    ''' </summary>
    Private Sub tool_PB_Onder_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles tool_PB_Onder.Click
        If Split8Hidden = False Then
            Split8Hidden = True
            SplitContainer8.SplitterDistance = Me.Height
            SplitContainer8.SplitterWidth = 1
        Else
            Split8Hidden = False
            SplitContainer8.SplitterDistance = (Me.Height / 2) - 50
            SplitContainer8.SplitterWidth = 4
        End If
    End Sub

    Private Sub uctl_lv_producten_SelectedIndexChanged(ByVal sender As System.Object, _
                                                       ByVal e As System.EventArgs) Handles uctl_lv_producten.SelectedIndexChanged
    End Sub

    Private Sub uctl_Lv_Nutrienten_SelectedIndexChanged(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) Handles uctl_Lv_Nutrienten.SelectedIndexChanged
    End Sub


    Private Sub uctl_lv_Samenstelling_SelectedIndexChanged(ByVal sender As System.Object, _
                                                           ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.SelectedIndexChanged
    End Sub

    Private Sub tool_Samenstelling_ItemClicked(ByVal sender As System.Object, _
                                               ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tool_Samenstelling.ItemClicked
    End Sub

    Private Sub uctl_lv_Rekenregels_SelectedIndexChanged(ByVal sender As System.Object, _
                                                         ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.SelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Asks about saving only when Werkblad.Gewijzigd is True. On Yes, it saves under BestandNaam
    ''' when one is set, otherwise calls BewarenWerkblad with an empty name and True. Cancel keeps
    ''' the form open through e.Cancel, and No closes it without saving.
    ''' </summary>
    Private Sub frm_Start_Closing(ByVal sender As System.Object, _
                                  ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Werkblad.Gewijzigd = False Then Exit Sub

        Dim value As Integer
        value = MsgBox("Het werkblad is gewijzigd." & vbCrLf & vbCrLf & "Wilt u het opslaan ?", MsgBoxStyle.YesNoCancel, "Opslaan wijzigingen")

        If value = MsgBoxResult.Yes Then
            Dim Cancel As Boolean = False

            If Not Werkblad.BestandNaam = "" Then
                BewarenWerkblad(Werkblad.BestandNaam, False, Cancel)
                ' When Cancel comes back True from the save, the answer is turned into Cancel, so
                ' closing is stopped and the changes are kept.
                If Cancel = True Then value = MsgBoxResult.Cancel
            Else
                BewarenWerkblad("", True, Cancel)
                If Cancel = True Then value = MsgBoxResult.Cancel
            End If
        End If

        If value = MsgBoxResult.Cancel Then e.Cancel = True

    End Sub

#Region "Verbergen_Velden"

    ''' <summary>
    ''' Same reset pair as the full workflow item and the standard layout button.
    ''' </summary>
    Private Sub tool_main_workflowall_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles tool_main_workflowall.Click
        Reset_Zoom_Mode()
        Reset_Splitter_mode()
    End Sub

    Private Sub tool_ToonAlleVelden_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) Handles tool_ToonAlleVelden.Click
        ToonAlleKolommen()
    End Sub

    Private Sub tool_VerborgenVelden_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles tool_VerborgenVelden.Click
        TerugZettenKolommen()
    End Sub

    Private Sub tool_recalc_minmax_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles tool_recalc_minmax.Click
        frm_SamenstellingKolommenBerekenen.ShowDialog()
    End Sub

#End Region

#Region "Copy - HTML"

    ''' <summary>
    ''' CopyClipboardActions takes True from the full-table items and False from the zonder_Koppen
    ''' items, plus a format number: 3 from these HTML items, 2 from the CSV items and 1 from the
    ''' Tekst items.
    ''' </summary>
    Private Sub cm_kopierenTabel_HTML_Alles_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) Handles cm_kopierenTabel_HTML_Alles.Click
        CopyClipboardActions(True, 3)
    End Sub

    Private Sub cm_KopierenTabel_HTML_zonder_Koppen_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles cm_KopierenTabel_HTML_zonder_Koppen.Click
        CopyClipboardActions(False, 3)

    End Sub

    Private Sub cm_KopierenTabel_HTML_Layout_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles cm_KopierenTabel_HTML_Layout.Click
        frm_LayoutDesigner.ShowDialog()
    End Sub

#End Region

#Region "Copy - CSV"

    ''' <summary>
    ''' One handler serves both the CSV and Tekst full-table items; a sender that Is
    ''' cm_KopierenTabel_Tekst_Alles picks format 1, any other picks 2.
    ''' </summary>
    Private Sub cm_KopierenTabel_CSV_Alles_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) Handles cm_KopierenTabel_CSV_Alles.Click, cm_KopierenTabel_Tekst_Alles.Click
        CopyClipboardActions(True, If(sender Is cm_KopierenTabel_Tekst_Alles, 1, 2))
    End Sub

    ''' <summary>
    ''' Same choice by sender as the handler above, with False as the first argument.
    ''' </summary>
    Private Sub cm_KopierenTabel_CSV_zonder_Koppen_Click(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) Handles cm_KopierenTabel_CSV_zonder_Koppen.Click, cm_KopierenTabel_Tekst_zonder_Koppen.Click
        CopyClipboardActions(False, If(sender Is cm_KopierenTabel_Tekst_zonder_Koppen, 1, 2))
    End Sub

    Private Sub cm_Kopieren_CSV_Aangepast_Click(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) Handles cm_Kopieren_CSV_Aangepast.Click
    End Sub

#End Region

End Class
