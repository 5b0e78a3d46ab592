''' <summary>
''' Drives a two-pane editor for layout files stored as ".slay" files in a folder configured in
''' config.ini: the upper property box lists the files and the lower one lists the columns of the
''' file that is open. Picking a file asks whether to save pending edits, opens the new file through
''' cls_LayoutDesigner, then rebuilds both boxes and restores their selection without re-raising
''' selection events. The LayoutIsChanged flag is set by any property edit and checked before
''' switching files and on closing. Window position, splitter distances and list column widths are
''' saved to and loaded from ini keys, and the keys chosen depend on which panels are collapsed. A
''' timer builds an HTML preview, and the preview's navigation can move the focus back into the file
''' properties.
''' </summary>
Public Class frm_LayoutDesigner
    ''' <summary>
    ''' Full path of the file picked in the upper list; the save prompt writes to this path before
    ''' the field is overwritten with the next choice.
    ''' </summary>
    Private strGeselecteerdeLayoutFile As String = ""
    ''' <summary>
    ''' Index of the file row last picked, or -1 when none; every save path is skipped while it is
    ''' -1, and a lost selection is restored to this row.
    ''' </summary>
    Private intCurrentSelectedFile As Integer = -1
    ''' <summary>
    ''' Index of the column row last picked, or -1; used to restore the column selection when the
    ''' list loses it.
    ''' </summary>
    Private intCurrentSelectedFileProperty As Integer = -1
    ''' <summary>
    ''' Dirty flag: set by property edits in either box, and cleared after a save or when a file is
    ''' opened or created.
    ''' </summary>
    Private LayoutIsChanged As Boolean = False
    ''' <summary>
    ''' HTML of the last preview, kept so the browser can be reset to it after an in-page navigation
    ''' is cancelled.
    ''' </summary>
    Private RecentHtml As String
    Private Sub frm_LayoutDesigner_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Both boxes are filled before the toolbar buttons are trimmed, and before the column
        ' widths and splitter distances are applied further down.
        pbox_LayoutFiles.PropertyBoxUpdate()
        pbox_Cols.PropertyBoxUpdate()

        ' Layout Files
        pbox_LayoutFiles.PropertyBoxHideAllToolbarButtons()
        ' The file box shows only folder, save, delete, add and hide-fields buttons; everything
        ' else was hidden by the call above.
        pbox_LayoutFiles.tool_Folder.Visible = True
        pbox_LayoutFiles.tool_Save.Visible = True
        pbox_LayoutFiles.tool_Delete.Visible = True
        pbox_LayoutFiles.tool_Add.Visible = True
        pbox_LayoutFiles.tool_Hide_Fields.Visible = True

        ' Columns
        pbox_Cols.PropertyBoxHideAllToolbarButtons()
        ' The column box shows only delete, add, up, down and hide-files buttons.
        pbox_Cols.tool_Delete.Visible = True
        pbox_Cols.tool_Add.Visible = True
        pbox_Cols.tool_Up.Visible = True
        pbox_Cols.tool_Down.Visible = True
        pbox_Cols.tool_Hide_Files.Visible = True

        ' Column sizing
        LvWidths_Load()

        ' Window size
        mod_common.LoadWinPosFromIni(Me, "LAYOUTS")
        ' Splitter settings
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, 0, 0)
        ' The same "_FORM_SHORT" key is read twice: first for the outer splitter, then with 0 for
        ' the outer splitter and the inner distances of both boxes.
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_SHORT", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)

        ' Selecteer de te bewerken bestand 
        ' Wizard geeft mogelijk op welk bestand moet worden geopend.
        ' Als dit bestand er niet is of als er geen bestand is meegegeven dan
        ' kijken we of het als "Current" was toegekend om op te starten

        Dim LayoutDesigner_Lay As New cls_LayoutDesigner
        ' An empty BestandNaam means no file is loaded yet; the fallback reads the full path that
        ' the Closing handler stores under "CurrentFileFullPath".
        Dim rec_LayoutGlobal As mod_common.Struc_LayoutGlobal = LayoutDesigner_Lay.LayoutGlobalGet
        If rec_LayoutGlobal.BestandNaam = "" Then
            ' Geen bestand geopend dus we kijken naar het "Current" bestand
            Dim IniLayout As IniFile = New IniFile(GetIniFolderName() + "config.ini")
            Dim CurrentFile As String = IniLayout.GetString("LAYOUTS", "CurrentFileFullPath", "")
            If CurrentFile <> "" Then
                ' The struct is fetched again after opening so that the row search below compares
                ' against the file just loaded.
                LayoutDesigner_Lay.LayoutFileOpen(CurrentFile)
                rec_LayoutGlobal = LayoutDesigner_Lay.LayoutGlobalGet
            End If
        End If

        ' Selecteer rij als een bestand is ingedraaid
        Dim blnFound As Boolean = False
        For i As Integer = 0 To pbox_LayoutFiles.lvObj.Items.Count - 1
            ' Sub-item 1 holds the layout name without its extension, so ".slay" is appended
            ' before the name is compared with BestandNaam; for example, row text "Orders" matches
            ' "Orders.slay".
            If pbox_LayoutFiles.lvObj.Items.Item(i).SubItems(1).Text + ".slay" = rec_LayoutGlobal.BestandNaam Then
                ' Selecting with triggers raises PropertyBoxItemChanged, which opens the file and
                ' fills the column box.
                pbox_LayoutFiles.lvObj.ItemSelectAndFocus(i)
                blnFound = True
                Exit For
            End If
        Next i
        ' Selecteer rij als er geen bestand is ingedraaid
        If blnFound = False Then
            If pbox_LayoutFiles.lvObj.Items.Count > 0 Then
                ' When nothing matches, the first file is opened, and an empty folder leaves both
                ' boxes empty.
                pbox_LayoutFiles.lvObj.ItemSelectAndFocus(0)
            End If
        End If

        ' Make preview not visible (it will be done manualy)
        pnlDoorman.Visible = False
    End Sub
    Private Sub frm_LayoutDesigner_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the HTML splitter filling the form, minus fixed margins in width and height, on
        ' each resize.
        SplitPropertyHTML.Width = Me.Width - 15
        SplitPropertyHTML.Height = Me.Height - 115
    End Sub
    Private Sub frm_LayoutDesigner_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' The form disposes of itself once it is closed.
        Me.Dispose()
    End Sub
    Private Sub frm_LayoutDesigner_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        ' The prompt only appears with unsaved edits; answering Yes saves only when a file row was
        ' picked, so new edits with no file picked are discarded.
        If LayoutIsChanged = True Then
            If MsgBox("U heeft de layout aangepast." & vbCrLf & vbCrLf & "Wilt u deze opslaan?", MsgBoxStyle.YesNo, "Layout is gewijzigd") = MsgBoxResult.Yes Then
                If intCurrentSelectedFile > -1 Then
                    LayoutDesigner_Lay.LayoutFileSave(strGeselecteerdeLayoutFile)
                    LayoutIsChanged = False
                End If
            End If
        End If

        ' Column sizing
        LvWidths_Save()

        ' Window size
        mod_common.SaveWinPosToIni(Me, "LAYOUTS")

        ' Splitter settings
        If SplitPropertyProperty.Panel2Collapsed = True Then
            mod_common.SaveSplittersLayoutToIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
        ElseIf SplitPropertyProperty.Panel1Collapsed = True Then
            mod_common.SaveSplittersLayoutToIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
        Else
            mod_common.SaveSplittersLayoutToIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
        End If

        ' Selecteer het laatste bestand als "current" en zet in config.ini
        Dim IniLayout2 As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        ' Stores the open layout as the start-up file; Shown reads "CurrentFileFullPath" back when
        ' no file has been opened.
        IniLayout2.WriteString("LAYOUTS", "CurrentFile", LayoutDesigner_Lay.LayoutGlobalGet.BestandNaam)
        IniLayout2.WriteString("LAYOUTS", "CurrentFileFullPath", LayoutDesigner_Lay.LayoutGlobalGet.PadEnBestandNaam)
    End Sub
    Private Sub pbox_Cols_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbox_Cols.Load
        ' Both property boxes get their type here, in the column box's Load handler, so each knows
        ' which lists and properties to build.
        pbox_LayoutFiles.PropertyBoxSetup(cls_PropertyBox.PropertyBoxType.LayoutDefintionFiles)
        pbox_Cols.PropertyBoxSetup(cls_PropertyBox.PropertyBoxType.LayoutCollumnProperties)
    End Sub
    ''' <summary>
    ''' Picks the ini key set from the collapse state: "_SHORT" keys for both boxes when both panels
    ''' are shown, "_WIDE" keys for only the visible box when one panel is collapsed, and nothing
    ''' when both are collapsed.
    ''' </summary>
    Sub LvWidths_Load()
        If SplitPropertyProperty.Panel1Collapsed = False And SplitPropertyProperty.Panel2Collapsed = False Then
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.lvObj, "PBOXLAY_OBJ_SHORT")
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.LvProperties, "PBOXLAY_PRP_SHORT")
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.lvListSelector, "PBOXLAY_SEL_SHORT")

            mod_common.LoadColWidthFromIniFile(pbox_Cols.lvObj, "PBOXCOLS_OBJ_SHORT")
            mod_common.LoadColWidthFromIniFile(pbox_Cols.LvProperties, "PBOXCOLS_PRP_SHORT")
            mod_common.LoadColWidthFromIniFile(pbox_Cols.lvListSelector, "PBOXCOLS_SEL_SHORT")
        ElseIf SplitPropertyProperty.Panel1Collapsed = True And SplitPropertyProperty.Panel2Collapsed = False Then
            mod_common.LoadColWidthFromIniFile(pbox_Cols.lvObj, "PBOXCOLS_OBJ_WIDE")
            mod_common.LoadColWidthFromIniFile(pbox_Cols.LvProperties, "PBOXCOLS_PRP_WIDE")
            mod_common.LoadColWidthFromIniFile(pbox_Cols.lvListSelector, "PBOXCOLS_SEL_WIDE")
        ElseIf SplitPropertyProperty.Panel1Collapsed = False And SplitPropertyProperty.Panel2Collapsed = True Then
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.lvObj, "PBOXLAY_OBJ_WIDE")
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.LvProperties, "PBOXLAY_PRP_WIDE")
            mod_common.LoadColWidthFromIniFile(pbox_LayoutFiles.lvListSelector, "PBOXLAY_SEL_WIDE")
        End If
    End Sub
    ''' <summary>
    ''' Mirror of LvWidths_Load with the same keys and cases, so widths saved in one panel mode are
    ''' only read back in that mode.
    ''' </summary>
    Sub LvWidths_Save()
        If SplitPropertyProperty.Panel1Collapsed = False And SplitPropertyProperty.Panel2Collapsed = False Then
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.lvObj, "PBOXLAY_OBJ_SHORT")
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.LvProperties, "PBOXLAY_PRP_SHORT")
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.lvListSelector, "PBOXLAY_SEL_SHORT")

            mod_common.SaveColWidthToIniFile(pbox_Cols.lvObj, "PBOXCOLS_OBJ_SHORT")
            mod_common.SaveColWidthToIniFile(pbox_Cols.LvProperties, "PBOXCOLS_PRP_SHORT")
            mod_common.SaveColWidthToIniFile(pbox_Cols.lvListSelector, "PBOXCOLS_SEL_SHORT")
        ElseIf SplitPropertyProperty.Panel1Collapsed = True And SplitPropertyProperty.Panel2Collapsed = False Then
            mod_common.SaveColWidthToIniFile(pbox_Cols.lvObj, "PBOXCOLS_OBJ_WIDE")
            mod_common.SaveColWidthToIniFile(pbox_Cols.LvProperties, "PBOXCOLS_PRP_WIDE")
            mod_common.SaveColWidthToIniFile(pbox_Cols.lvListSelector, "PBOXCOLS_SEL_WIDE")
        ElseIf SplitPropertyProperty.Panel1Collapsed = False And SplitPropertyProperty.Panel2Collapsed = True Then
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.lvObj, "PBOXLAY_OBJ_WIDE")
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.LvProperties, "PBOXLAY_PRP_WIDE")
            mod_common.SaveColWidthToIniFile(pbox_LayoutFiles.lvListSelector, "PBOXLAY_SEL_WIDE")
        End If
    End Sub
    ''' <summary>
    ''' Builds "&lt;folder&gt;\&lt;name&gt;.slay" from the folder in config.ini; for example, folder
    ''' "D:\Layouts" and name "Orders" give "D:\Layouts\Orders.slay". With no folder set it shows a
    ''' message and returns "".
    ''' </summary>
    Private Function PropertyBoxMakeFullPathFromLayoutItemValue(ByVal strFilenameWithNoExtension As String) As String
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        Dim IniLayoutDesigner As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        Dim LayoutDesigner_LayDir As String = IniLayoutDesigner.GetString("CP_Layouts", "Folder", "")
        If LayoutDesigner_LayDir = "" Then
            MsgBox("Selecteer eerst een map waar vanuit u het layout bestand wilt lezen.", , "Map niet ingesteld")
            Return ("")
        End If
        ' Layout
        Return (LayoutDesigner_LayDir + "\" + strFilenameWithNoExtension + ".slay")

    End Function
    Private Sub pbox_LayoutFiles_PropertyBoxItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxItemChanged
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        If LayoutIsChanged = True Then
            ' This prompt must run before strGeselecteerdeLayoutFile is replaced below, because
            ' the save writes to the previous file's path.
            If MsgBox("U heeft de layout aangepast." & vbCrLf & vbCrLf & "Wilt u deze opslaan?", MsgBoxStyle.YesNo, "Layout is gewijzigd") = MsgBoxResult.Yes Then
                If intCurrentSelectedFile > -1 Then
                    LayoutDesigner_Lay.LayoutFileSave(strGeselecteerdeLayoutFile)
                    LayoutIsChanged = False
                End If
            End If
        End If

        ' Neem de waarde van het geselecteerd item over
        strGeselecteerdeLayoutFile = PropertyBoxMakeFullPathFromLayoutItemValue(pbox_LayoutFiles.PropertyBoxItemValue(1))

        ' Reset layout info
        LayoutDesigner_Lay.LayoutColumnsClear()
        ' The column list and global settings are cleared and the dirty flag reset before the new
        ' file is read, so nothing carries over from the previous file.
        LayoutDesigner_Lay.LayoutGlobalClear()
        LayoutIsChanged = False


        ' Read layout file
        LayoutDesigner_Lay.LayoutFileOpen(strGeselecteerdeLayoutFile)

        ' Reset the views
        pbox_Cols.lvObj.Items.Clear()
        ' The column views are emptied by hand and the list selector is shown instead of the text
        ' box, before PropertyBoxUpdate refills them.
        pbox_Cols.LvProperties.Items.Clear()
        pbox_Cols.lvListSelector.Items.Clear()
        pbox_Cols.txtRTBox.Visible = False
        pbox_Cols.lvListSelector.Visible = True

        Dim intSelectedItem As Integer = -1
        ' The picked row index is read before PropertyBoxUpdate rebuilds the file list, so the
        ' same row can be selected again afterwards.
        If pbox_LayoutFiles.lvObj.SelectedIndices.Count > 0 Then
            intSelectedItem = pbox_LayoutFiles.lvObj.SelectedIndices(0)
        End If
        ' Update the data in the views
        pbox_Cols.PropertyBoxUpdate()
        pbox_LayoutFiles.PropertyBoxUpdate()

        ' Selecteer item
        pbox_Cols.lvObj.ItemSelectAndFocusNoTriggers(0)
        pbox_Cols.LvProperties.ItemSelectAndFocusNoTriggers(0)

        pbox_LayoutFiles.lvObj.ItemSelectAndFocusNoTriggers(intSelectedItem)
        pbox_LayoutFiles.LvProperties.ItemSelectAndFocusNoTriggers(0)

        ' Remembered so SelectionLost can restore this row and so later saves know a file is
        ' active.
        intCurrentSelectedFile = intSelectedItem
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxSelectionLost(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxSelectionLost
        ' When a click leaves the file list without a selection, the last picked row is selected
        ' again silently and the open file is not reloaded.
        If intCurrentSelectedFile > -1 Then
            pbox_LayoutFiles.lvObj.ItemSelectAndFocusNoTriggers(intCurrentSelectedFile)
        End If
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxPropertyValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxPropertyValueChanged
        ' Any edit to a file-level property marks the layout as unsaved.
        LayoutIsChanged = True
    End Sub
    Private Sub pbox_Cols_PropertyBoxItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxItemChanged
        Dim intSelectedItem As Integer = -1
        If pbox_Cols.lvObj.SelectedIndices.Count > 0 Then
            intSelectedItem = pbox_Cols.lvObj.SelectedIndices(0)
        End If
        ' Only records which column row is current; opening and filling the column properties is
        ' handled by the property box itself.
        intCurrentSelectedFileProperty = intSelectedItem
    End Sub
    Private Sub pbox_Cols_PropertyBoxSelectionLost(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxSelectionLost
        ' Restores the remembered column row; with none remembered it falls back to the first row,
        ' this time with triggers so its properties load.
        If intCurrentSelectedFileProperty > -1 Then
            pbox_Cols.lvObj.ItemSelectAndFocusNoTriggers(intCurrentSelectedFileProperty)
        Else
            If pbox_Cols.lvObj.Items.Count > 0 Then
                intCurrentSelectedFileProperty = 0
                pbox_Cols.lvObj.ItemSelectAndFocus(intCurrentSelectedFileProperty)
            End If
        End If
    End Sub
    Private Sub pbox_Cols_PropertyBoxPropertyValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxPropertyValueChanged
        ' Column property edits mark the layout as unsaved, just like file-level edits.
        LayoutIsChanged = True
    End Sub
    Private Sub tmrVoorbeeld_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrVoorbeeld.Tick
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner
        ' The timer is switched off first, so each preview click builds the HTML once, on the tick
        ' after the preview panel was opened.
        tmrVoorbeeld.Enabled = False
        ProgressBar.Visible = True
        ' True asks LayoutHTMLTableGet for the HTML it returns here, and the progress bar passed
        ' in is only visible while it runs.
        RecentHtml = CStr(LayoutDesigner_Lay.LayoutHTMLTableGet(True, ProgressBar))
        ProgressBar.Visible = False
        WB.DocumentText = RecentHtml
    End Sub
    Private Sub WB_Navigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles WB.Navigating
        Dim sUrl As String = e.Url.ToString
        ' When this test holds, the navigation is cancelled, the preview is redrawn from
        ' RecentHtml, and the focus moves into property row 3 of the file box with edit mode on
        ' column 2.
        If LeftDeli(sUrl, ":") = "about" AndAlso sUrl = "N1" Then
            e.Cancel = True
            WB.DocumentText = RecentHtml
            ' Any active edit is closed before a new one is opened on row 3.
            If pbox_LayoutFiles.LvProperties.IsInEditMode = True Then
                pbox_LayoutFiles.LvProperties.DeactivateEditMode()
            End If
            pbox_LayoutFiles.LvProperties.ItemSelectAndFocus(3)
            pbox_LayoutFiles.LvProperties.ActivateEditMode(2)
            ' Escape is sent to the focused control right after edit mode is opened.
            System.Windows.Forms.SendKeys.Send("{ESC}")
        End If
    End Sub

    Private Sub tool_Voorbeeld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Voorbeeld.Click
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        ' Starting the timer defers the HTML build to its Tick handler, so the preview panel is
        ' expanded before the build begins.
        tmrVoorbeeld.Enabled = True
        SplitPropertyHTML.Panel2Collapsed = False
        ' Resetting the zoom state to 0 makes a later zoom-out leave the preview panel expanded.
        ZoomRestoreHTMLState = 0
    End Sub
    Private Sub tool_ClipBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_ClipBoard.Click
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        ProgressBar.Visible = True
        ' Called with False, and the value returned is not used here.
        LayoutDesigner_Lay.LayoutHTMLTableGet(False, ProgressBar)
        ProgressBar.Visible = False
    End Sub
    Private Sub tool_Annuleren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Annuleren.Click
        Me.Close()
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxSave(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxSave
        Dim LayoutDesigner_Lay As New cls_LayoutDesigner
        ' Saves to the path of the picked file and clears the dirty flag.
        If intCurrentSelectedFile > -1 Then
            LayoutDesigner_Lay.LayoutFileSave(strGeselecteerdeLayoutFile)
            LayoutIsChanged = False
        Else
            MsgBox("Save as - geen implementatie")
        End If
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxBoxAddNew(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxBoxAddNew
        Dim LayoutDesigner_Dir As String
        Dim IniLayoutDesigner As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        LayoutDesigner_Dir = IniLayoutDesigner.GetString("CP_Layouts", "Folder", "")

        Dim LayoutDesigner_Lay As New cls_LayoutDesigner

        ' first make new file for this
        LayoutDesigner_Lay.LayoutColumnsClear()
        LayoutDesigner_Lay.LayoutGlobalClear()
        LayoutIsChanged = False

        ' Filenaam maken
        Dim myFilenaam As String = ""
        Dim myLayoutName As String = ""
        Dim i As Integer = 1
        While True
            myFilenaam = "NieuweLayout" & i & ".slay"
            myLayoutName = "NieuweLayout" & i
            ' Dir returns "" when no file matches, so the loop stops at the first free number;
            ' with NieuweLayout1.slay and NieuweLayout2.slay present, i ends at 3.
            If Dir(LayoutDesigner_Dir + "\" + myFilenaam) = "" Then
                Exit While
            End If
            i += 1
        End While
        Dim rec_LayoutGlobal As mod_common.Struc_LayoutGlobal = LayoutDesigner_Lay.LayoutGlobalGet
        rec_LayoutGlobal.BestandNaam = myFilenaam
        rec_LayoutGlobal.PadEnBestandNaam = LayoutDesigner_Dir + "\" + myFilenaam
        ' The file name and full path are set in the global record before saving, so the new file
        ' holds its own name.
        LayoutDesigner_Lay.LayoutGlobalSet(rec_LayoutGlobal)

        ' Save file
        LayoutDesigner_Lay.LayoutFileSave(LayoutDesigner_Dir + "\" + myFilenaam)
        LayoutIsChanged = False

        ' reload properties
        pbox_LayoutFiles.PropertyBoxUpdate()

        ' select new created file
        Dim blnFound As Boolean = False
        For x As Integer = 0 To pbox_LayoutFiles.lvObj.Items.Count - 1
            ' The list shows names without extension, so the new row is found by myLayoutName
            ' rather than by myFilenaam.
            If pbox_LayoutFiles.lvObj.Items.Item(x).SubItems(1).Text = myLayoutName Then
                ' Selecting with triggers opens the new file through PropertyBoxItemChanged; if
                ' the row is not found, the first row is opened instead.
                pbox_LayoutFiles.lvObj.ItemSelectAndFocus(x)
                blnFound = True
                Exit For
            End If
        Next x
        If blnFound = False Then
            If pbox_LayoutFiles.lvObj.Items.Count > 0 Then
                pbox_LayoutFiles.lvObj.ItemSelectAndFocus(0)
            End If
        End If
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxOpenFolder(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxOpenFolder
        Dim IniLayoutDesigner As IniFile = New IniFile(GetIniFolderName() + "config.ini")
        Dim LayoutDesigner_Dir As String
        LayoutDesigner_Dir = IniLayoutDesigner.GetString("CP_Layouts", "Folder", "")

        ' Select folder
        If LayoutDesigner_Dir <> "" Then
            ' The dialog opens on the current folder when one is configured.
            dlgFolder.SelectedPath = LayoutDesigner_Dir
        End If
        dlgFolder.ShowDialog()

        ' Save folder
        IniLayoutDesigner.WriteString("CP_Layouts", "Folder", dlgFolder.SelectedPath)

        ' Reset the views
        pbox_LayoutFiles.PropertyBoxReset()
        pbox_Cols.PropertyBoxReset()

        ' reload properties
        pbox_LayoutFiles.PropertyBoxUpdate()
        If pbox_LayoutFiles.lvObj.Items.Count > 0 Then
            pbox_LayoutFiles.lvObj.ItemSelectAndFocus(0)
        End If

    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxDelete(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxDelete
        Dim i As Integer = -1
        ' Nothing happens without a selected file row.
        If pbox_LayoutFiles.lvObj.SelectedIndices.Count = 0 Then Exit Sub
        i = pbox_LayoutFiles.lvObj.SelectedIndices(0)

        Dim LayoutDesigner_Lay As New cls_LayoutDesigner
        Dim LayoutDesigner_LayDir As String
        Dim LayoutDesigner_Lay1 As String
        Dim LayoutDesigner_Lay2 As String
        Dim IniLayoutDesigner As IniFile = New IniFile(GetIniFolderName() + "config.ini")

        LayoutDesigner_LayDir = IniLayoutDesigner.GetString("CP_Layouts", "Folder", "")
        LayoutDesigner_Lay1 = pbox_LayoutFiles.lvObj.Items.Item(i).SubItems(1).Text
        ' The path is rebuilt as folder plus the row's name plus ".slay", just as
        ' PropertyBoxMakeFullPathFromLayoutItemValue builds it.
        LayoutDesigner_Lay2 = LayoutDesigner_LayDir + "\" + LayoutDesigner_Lay1 + ".slay"

        ' DefaultButton2 makes No the default answer, so pressing Enter does not delete the file.
        If MsgBox("Weet u zeker dat u layout" + vbCrLf + vbCrLf + LayoutDesigner_Lay2 + vbCrLf + vbCrLf + "wilt verwijderen ?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Verwijderen layout") = MsgBoxResult.Yes Then
            Kill(LayoutDesigner_Lay2)

            ' Reset de views
            pbox_LayoutFiles.lvObj.Items.Clear()
            pbox_LayoutFiles.LvProperties.Items.Clear()
            pbox_LayoutFiles.lvListSelector.Items.Clear()
            pbox_LayoutFiles.txtRTBox.Visible = False
            pbox_LayoutFiles.lvListSelector.Visible = True

            pbox_Cols.lvObj.Items.Clear()
            pbox_Cols.LvProperties.Items.Clear()
            pbox_Cols.lvListSelector.Items.Clear()
            pbox_Cols.txtRTBox.Visible = False
            pbox_Cols.lvListSelector.Visible = True

            ' Values terugzetten were de boel
            pbox_LayoutFiles.PropertyBoxUpdate()
            If pbox_LayoutFiles.lvObj.Items.Count > 0 Then
                pbox_LayoutFiles.lvObj.ItemSelectAndFocus(0)
            End If
        End If
    End Sub

    Private Sub pbox_LayoutFiles_PropertyBoxHideFieldProperties(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxHideFieldProperties
        ' Widths and splitters are saved under the "_SHORT" keys before the collapse, because
        ' LvWidths_Save picks its keys from the collapse state at the moment it runs.
        LvWidths_Save()
        ' Splitter settings
        mod_common.SaveSplittersLayoutToIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)

        pbox_LayoutFiles.tool_Hide_Fields.Visible = False
        pbox_LayoutFiles.tool_Show_Fields.Visible = True
        ' Collapsing panel 2 hides the column box, so LvWidths_Load then reads the "_WIDE" widths
        ' for the file box only.
        SplitPropertyProperty.Panel2Collapsed = True
        LvWidths_Load()
        ' Splitter settings
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxShowFieldProperties(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxShowFieldProperties
        ' Saved while panel 2 is still collapsed, so the "_WIDE" keys are written before both
        ' panels return.
        LvWidths_Save()
        ' Splitter settings
        mod_common.SaveSplittersLayoutToIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)

        pbox_LayoutFiles.tool_Hide_Fields.Visible = True
        pbox_LayoutFiles.tool_Show_Fields.Visible = False
        ' Both hide and show buttons of the column box are hidden here, even though the Shown
        ' handler made the hide-files button visible.
        pbox_Cols.tool_Show_Fields.Visible = False
        pbox_Cols.tool_Hide_Fields.Visible = False
        SplitPropertyProperty.Panel2Collapsed = False
        LvWidths_Load()
        ' Splitter settings
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
    End Sub
    ''' <summary>
    ''' Panel state saved when the editor is zoomed in: 0 means none recorded, 1 collapsed, 2
    ''' expanded.
    ''' </summary>
    Private ZoomRestorePropertyState As Integer = 0
    ''' <summary>
    ''' Same codes for the HTML preview panel; the preview button also sets it to 0.
    ''' </summary>
    Private ZoomRestoreHTMLState As Integer = 0
    Private Sub pbox_LayoutFiles_PropertyBoxZoomInEditor(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxZoomInEditor
        LvWidths_Save()

        pbox_LayoutFiles.tool_Zoom_Editor.Visible = False
        pbox_LayoutFiles.tool_ZoomOut_Editor.Visible = True
        ' Zooming in collapses the file list and the property list of the file box, leaving the
        ' editor alone.
        pbox_LayoutFiles.SplitObjPropertie.Panel1Collapsed = True

        pbox_LayoutFiles.SplitPropertyEditor.Panel1Collapsed = True

        ' The current collapse state of the column pane and the preview pane is recorded before
        ' both are collapsed, so zoom-out can restore it.
        If SplitPropertyProperty.Panel2Collapsed = True Then
            ZoomRestorePropertyState = 1
        Else
            ZoomRestorePropertyState = 2
        End If
        SplitPropertyProperty.Panel2Collapsed = True

        If SplitPropertyHTML.Panel2Collapsed = True Then
            ZoomRestoreHTMLState = 1
        Else
            ZoomRestoreHTMLState = 2
        End If
        SplitPropertyHTML.Panel2Collapsed = True
    End Sub
    Private Sub pbox_LayoutFiles_PropertyBoxZoomOutEditor(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_LayoutFiles.PropertyBoxZoomOutEditor
        pbox_LayoutFiles.tool_Zoom_Editor.Visible = True
        pbox_LayoutFiles.tool_ZoomOut_Editor.Visible = False
        pbox_LayoutFiles.SplitObjPropertie.Panel1Collapsed = False

        pbox_LayoutFiles.SplitPropertyEditor.Panel1Collapsed = False
        ' State 1 brings back a collapsed pane, while state 2 or 0 expands it; the state is then
        ' reset to 0.
        If ZoomRestorePropertyState = 1 Then
            SplitPropertyProperty.Panel2Collapsed = True
        ElseIf ZoomRestorePropertyState = 2 Then
            SplitPropertyProperty.Panel2Collapsed = False
        Else
            SplitPropertyProperty.Panel2Collapsed = False
        End If
        ZoomRestorePropertyState = 0

        If ZoomRestoreHTMLState = 1 Then
            SplitPropertyHTML.Panel2Collapsed = True
        ElseIf ZoomRestoreHTMLState = 2 Then
            SplitPropertyHTML.Panel2Collapsed = False
        Else
            SplitPropertyHTML.Panel2Collapsed = False
        End If
        ZoomRestoreHTMLState = 0

        ' Widths are loaded again for the restored layout; zoom-in saved them before changing
        ' anything.
        LvWidths_Load()
    End Sub

    ' column
    Private Sub pbox_Cols_PropertyBoxBoxAddNew(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxBoxAddNew
        ' The add dialog is modal, so the column list is rebuilt only after it closes.
        frm_LayoutDesignerFieldAdd.ShowDialog()
        pbox_Cols.PropertyBoxUpdate()
    End Sub
    Private Sub pbox_Cols_PropertyBoxDelete(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxDelete
        Dim selItem As Integer = -1
        Try
            selItem = pbox_Cols.lvObj.SelectedIndices.Item(0)
        Catch ex As Exception
            ' if no item selected we will get here
        End Try

        If selItem <> -1 Then
            ' Any answer other than No goes ahead with removing the column.
            If MsgBox("Weet u zeker dat u dit veld wilt verwijderen ?", MsgBoxStyle.YesNo, "Verwijderen veld") <> MsgBoxResult.No Then
                Dim LayoutDesigner_Lay As New cls_LayoutDesigner
                ' Column numbers here are one-based: list index 0 removes column 1.
                LayoutDesigner_Lay.Samenstelling_Remove_Col(selItem + 1)
                pbox_Cols.PropertyBoxUpdate()
                ' Selecteer het laatste item (zoals het was)
                ' Kijk ook hierbij of de lijst leeg is en ruim alle lijsten op en zet zichtbaar de input box leeg
                Dim newItem As Integer
                newItem = selItem
                ' Kijke over de index niet naar een null punt verwijst
                If newItem > Layout_Velden_Count - 1 Then
                    newItem = Layout_Velden_Count - 1
                    If newItem >= 0 Then
                        pbox_Cols.lvObj.ItemSelectAndFocus(newItem)
                    End If
                End If
                ' When no columns remain, the property list and editors are emptied and the list
                ' selector is shown instead of the text box.
                If Layout_Velden_Count = 0 Then
                    ' Leeg maken
                    pbox_Cols.LvProperties.Items.Clear()
                    pbox_Cols.lvListSelector.Items.Clear()
                    pbox_Cols.txtRTBox.Text = ""
                    pbox_Cols.txtRTBox.Visible = False
                    pbox_Cols.lvListSelector.Visible = True
                End If
            End If
        End If
    End Sub
    Private Sub pbox_Cols_PropertyBoxUp(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxUp
        Dim j As Integer
        Dim i As Integer
        Try
            j = pbox_Cols.lvObj.SelectedIndices(0)
            ' i is the one-based column number; i > 1 blocks moving the first column up, and an
            ' index of 2 moves column 3 to 2 and then selects index 1.
            i = pbox_Cols.lvObj.SelectedIndices(0) + 1
            Dim LayoutDesigner_Lay As New cls_LayoutDesigner
            If i > 1 Then
                LayoutDesigner_Lay.Samenstelling_MoveItemToPrevious(i)
                j = j - 1
                pbox_Cols.lvObj.ItemSelectAndFocus(j)
                pbox_Cols.PropertyBoxUpdate()
            End If
        Catch ex As Exception
            ' if no item selected we will get here
        End Try

    End Sub
    Private Sub pbox_Cols_PropertyBoxDown(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxDown
        Dim j As Integer
        Dim i As Integer
        Try
            j = pbox_Cols.lvObj.SelectedIndices(0)
            i = pbox_Cols.lvObj.SelectedIndices(0) + 1
            Dim LayoutDesigner_Lay As New cls_LayoutDesigner
            ' The move is skipped for the last column: with 4 columns and index 3, i is 4, which
            ' is not less than 4.
            If i < LayoutDesigner_Lay.Samenstelling_Count Then
                LayoutDesigner_Lay.Samenstelling_MoveItemToNext(i)
                j = j + 1
                pbox_Cols.lvObj.ItemSelectAndFocus(j)
                pbox_Cols.PropertyBoxUpdate()
            End If
        Catch ex As Exception
            ' if no item selected we will get here
        End Try

    End Sub
    Private Sub pbox_Cols_PropertyBoxHideLayoutProperties(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxHideLayoutProperties
        ' Same save, collapse and load sequence as hiding the field properties, but collapsing
        ' panel 1 so that only the column box remains.
        LvWidths_Save()
        ' Splitter settings
        mod_common.SaveSplittersLayoutToIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)

        pbox_Cols.tool_Show_Files.Visible = True
        pbox_Cols.tool_Hide_Files.Visible = False
        SplitPropertyProperty.Panel1Collapsed = True

        LvWidths_Load()
        ' Splitter settings
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
    End Sub
    Private Sub pbox_Cols_PropertyBoxShowLayoutProperties(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxShowLayoutProperties
        ' Saved under "_WIDE" while panel 1 is still collapsed, then reloaded under "_SHORT" once
        ' both panels are shown again.
        LvWidths_Save()
        ' Splitter settings
        mod_common.SaveSplittersLayoutToIniFile("_FORM_WIDE", 0, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)

        pbox_Cols.tool_Show_Files.Visible = False
        pbox_Cols.tool_Hide_Files.Visible = True
        SplitPropertyProperty.Panel1Collapsed = False
        LvWidths_Load()
        ' Splitter settings
        mod_common.LoadSplittersLayoutFromIniFile("_FORM_SHORT", SplitPropertyProperty.SplitterDistance, pbox_LayoutFiles.SplitObjPropertie.SplitterDistance, pbox_Cols.SplitObjPropertie.SplitterDistance)
    End Sub

    Private Sub pbox_Cols_PropertyBoxPropertyViews(ByVal sender As Object, ByVal e As EventArgs) Handles pbox_Cols.PropertyBoxPropertyViews
        ' Switches the column editor's orientation, first saving the splitter distance under the
        ' old orientation's key and then loading the new orientation's key.
        If pbox_Cols.SplitPropertyEditor.Orientation = Orientation.Vertical Then
            mod_common.SaveSplittersLayoutToIniFile("_PROPERTIES_VERT", pbox_Cols.SplitPropertyEditor.SplitterDistance, 0, 0)
            pbox_Cols.SplitPropertyEditor.Orientation = Orientation.Horizontal
            mod_common.LoadSplittersLayoutFromIniFile("_PROPERTIES_HORZ", pbox_Cols.SplitPropertyEditor.SplitterDistance, 0, 0)
            pbox_Cols.tool_editor_description.Visible = False
        Else
            mod_common.SaveSplittersLayoutToIniFile("_PROPERTIES_HORZ", pbox_Cols.SplitPropertyEditor.SplitterDistance, 0, 0)
            pbox_Cols.SplitPropertyEditor.Orientation = Orientation.Vertical
            mod_common.LoadSplittersLayoutFromIniFile("_PROPERTIES_VERT", pbox_Cols.SplitPropertyEditor.SplitterDistance, 0, 0)

            ' In vertical mode the description tool is shown with its label set again; horizontal
            ' mode hides it.
            If Not pbox_Cols.tool_editor_description.Visible Then
                pbox_Cols.tool_label_editor_description.Text = "Waarden"
                pbox_Cols.tool_editor_description.Visible = True
            End If

        End If

    End Sub

    Private Sub pbox_LayoutFiles_PropertyBoxGotActive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbox_LayoutFiles.PropertyBoxGotActive
        ' Open edits in either box are closed first, so no editor stays active in the box that
        ' lost focus.
        If pbox_Cols.LvProperties.IsInEditMode = True Then
            pbox_Cols.LvProperties.DeactivateEditMode()
        End If
        If pbox_LayoutFiles.LvProperties.IsInEditMode = True Then
            pbox_LayoutFiles.LvProperties.DeactivateEditMode()
        End If

        ' All six tool strips of both boxes go grey, then only the active list of this box is
        ' marked white.
        pbox_Cols.tool_Item.BackColor = Color.Silver
        pbox_Cols.tool_Properties.BackColor = Color.Silver
        pbox_Cols.tool_editor_description.BackColor = Color.Silver

        pbox_LayoutFiles.tool_Item.BackColor = Color.Silver
        pbox_LayoutFiles.tool_Properties.BackColor = Color.Silver
        pbox_LayoutFiles.tool_editor_description.BackColor = Color.Silver

        Select Case pbox_LayoutFiles.ActiveListView
            Case 1
                pbox_LayoutFiles.tool_Item.BackColor = Color.White
            Case 2
                pbox_LayoutFiles.tool_Properties.BackColor = Color.White
            Case 3
                pbox_LayoutFiles.tool_editor_description.BackColor = Color.White
                ' For the editor pane, focus goes to whichever editor is visible; if both were
                ' visible, the text box would take it last.
                If pbox_LayoutFiles.lvListSelector.Visible = True Then
                    pbox_LayoutFiles.lvListSelector.Focus()
                End If
                If pbox_LayoutFiles.txtRTBox.Visible = True Then
                    pbox_LayoutFiles.txtRTBox.Focus()
                End If
        End Select
    End Sub
    Private Sub pbox_Cols_PropertyBoxGotActive(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbox_Cols.PropertyBoxGotActive
        ' Same as the file box handler, but it highlights and focuses the column box's active
        ' list.
        If pbox_Cols.LvProperties.IsInEditMode = True Then
            pbox_Cols.LvProperties.DeactivateEditMode()
        End If
        If pbox_LayoutFiles.LvProperties.IsInEditMode = True Then
            pbox_LayoutFiles.LvProperties.DeactivateEditMode()
        End If

        pbox_Cols.tool_Item.BackColor = Color.Silver
        pbox_Cols.tool_Properties.BackColor = Color.Silver
        pbox_Cols.tool_editor_description.BackColor = Color.Silver

        pbox_LayoutFiles.tool_Item.BackColor = Color.Silver
        pbox_LayoutFiles.tool_Properties.BackColor = Color.Silver
        pbox_LayoutFiles.tool_editor_description.BackColor = Color.Silver

        Select Case pbox_Cols.ActiveListView
            Case 1
                pbox_Cols.tool_Item.BackColor = Color.White
            Case 2
                pbox_Cols.tool_Properties.BackColor = Color.White
            Case 3
                pbox_Cols.tool_editor_description.BackColor = Color.White
                If pbox_Cols.lvListSelector.Visible = True Then
                    pbox_Cols.lvListSelector.Focus()
                End If
                If pbox_Cols.txtRTBox.Visible = True Then
                    pbox_Cols.txtRTBox.Focus()
                End If
        End Select
    End Sub

    Private Sub frm_LayoutDesigner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The preview panel is docked to fill the form here, and the Shown handler hides it until
        ' the preview is shown.
        pnlDoorman.Dock = DockStyle.Fill

    End Sub
End Class
