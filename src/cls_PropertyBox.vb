''' <summary>
''' Hosts three linked lists and a rich-text script box that edit one of three things: the columns
''' of a layout, the layout-definition files, or a new field being added. The mode set by
''' PropertyBoxSetup decides which. lvObj lists the objects and LvProperties shows numbered
''' property/value rows for the selected object. For the selected property, lvListSelector offers
''' the allowed values, or txtRTBox takes a free-form expression. A picked or typed value is written
''' back through cls_LayoutDesigner or the Layout_NieuwVeld global, and then the affected lists are
''' rebuilt. PropertyBoxSetup must run before PropertyBoxUpdate and before any selection handler,
''' because mIntPropertySet steers every Select Case. The host form learns what happened from the
''' custom events raised by toolbar clicks, selections and value changes, and reads mActiveListView
''' through ActiveListView.
''' </summary>
Public Class cls_PropertyBox
    Inherits UserControl

    ''' <summary>
    ''' Holds the PropertyBoxType stored by the last PropertyBoxSetup call. Its initial 0 equals
    ''' Custom, which no Select Case in this class handles. Until setup runs, PropertyBoxUpdate and
    ''' the selection handlers therefore fall through without touching the lists.
    ''' LvProperties_EditBoxChanged still raises PropertyBoxPropertyValueChanged at its end.
    ''' </summary>
    Private mIntPropertySet As Integer = 0
    ''' <summary>
    ''' Which pane was last activated: 1 for lvObj, 2 for LvProperties, 3 for the value pane
    ''' (lvListSelector or txtRTBox). Focus handlers and the pane toolbar buttons set it, and it
    ''' stays 0 until one of them runs. The host reads it back through ActiveListView after
    ''' PropertyBoxGotActive.
    ''' </summary>
    Private mActiveListView As Integer = 0
    ''' <summary>
    ''' True between a mouse press and its release on LvProperties. While it is set, both key
    ''' handlers swallow every key once the edit box sits on the value column (index 2), so a key
    ''' pressed during a drag cannot move the editor elsewhere.
    ''' </summary>
    Private bLvPropertiesMouseIsDown As Boolean = False
    ''' <summary>
    ''' A single colorizer shared by the script-box handlers. ColorizeAll builds the initial RTF
    ''' when an expression property is selected. HandleRTFChange recolors on every text change, and
    ''' RefreshProcedureBuffer runs on Enter before a recolor.
    ''' </summary>
    Dim Colorizer As New cls_VBColorizer
    ''' <summary>
    ''' Re-entrancy guard for txtRTBox_TextChanged. It is set while HandleRTFChange rewrites the
    ''' box, so a TextChanged raised by that rewrite only resets the flag and returns instead of
    ''' recoloring and saving again.
    ''' </summary>
    Private bIgnoreRTFChanges As Boolean = False
    ''' <summary>
    ''' Modes accepted by PropertyBoxSetup. Custom (0) has no Case anywhere in this class, so a box
    ''' set to Custom keeps whatever columns it had, builds nothing new and ignores selections.
    ''' </summary>
    Enum PropertyBoxType
        Custom = 0
        LayoutCollumnProperties = 1
        LayoutDefintionFiles = 2
        LayoutNewField = 3
    End Enum

    ''' <summary>
    ''' One-based numbers of the property rows in LvProperties, in three groups that reuse the
    ''' values from 1 upward. The first ten belong to LayoutCollumnProperties, the next six to
    ''' LayoutDefintionFiles and the last four to LayoutNewField. Code converts between these
    ''' numbers and ListView indices by subtracting or adding 1; for example TabelLinkedTabel = 3 is
    ''' row index 2. Because values repeat across groups (Veldnaam, PadEnBestandNaam and AddVeldNaam
    ''' are all 1), compare a PropertyIndex only against constants of the current mode.
    ''' </summary>
    Structure PropertyOrder
        Const Veldnaam As Integer = 1
        Const DuplicaatVan As Integer = 2
        Const TabelLinkedTabel As Integer = 3
        Const TabelLinkedVeld As Integer = 4
        Const DetailDataNiveau As Integer = 5
        Const LinkExpressie As Integer = 6
        Const DisplayVeldnaam As Integer = 7
        Const TabelKopSektie As Integer = 8
        Const TabelVerbergen As Integer = 9
        Const TabelEenheidAchterWaarde As Integer = 10

        ''' <summary>
        ''' Second group, used only when mIntPropertySet is LayoutDefintionFiles. Row order follows
        ''' these numbers rather than the order of the Cases that fill them, so PadEnBestandNaam is
        ''' always the top row.
        ''' </summary>
        Const PadEnBestandNaam As Integer = 1
        Const BestandNaam As Integer = 2
        Const BasisTabel As Integer = 3
        Const TabelTitel As Integer = 4
        Const KoppenOnderdrukken As Integer = 5
        Const SelectieQuery As Integer = 6

        ''' <summary>
        ''' Third group, used only for LayoutNewField. These are the four rows built by
        ''' PropertyBoxUpdateNewFieldProperties and read back by the selector and edit handlers.
        ''' </summary>
        Const AddVeldNaam As Integer = 1
        Const AddDuplicaatVan As Integer = 2
        Const AddLinkedTabel As Integer = 3
        Const AddLinkedVeld As Integer = 4
    End Structure

    ''' <summary>
    ''' Returns mActiveListView so the host can tell which pane is active after
    ''' PropertyBoxGotActive: 1 objects, 2 properties, 3 values, or 0 before any focus change or
    ''' pane button click.
    ''' </summary>
    Public Function ActiveListView() As Integer
        ActiveListView = mActiveListView
    End Function

    ''' <summary>
    ''' Returns the text of column ItemCol of the first selected lvObj row. With no selection it
    ''' returns an empty string. When ItemCol is beyond the row's subitems the indexer throws, and
    ''' the Catch also yields an empty string. In LayoutDefintionFiles mode column 1 holds the file
    ''' name without its .slay extension, for example "Menu" for Menu.slay, and column 0 holds its
    ''' one-based list number.
    ''' </summary>
    Public Function PropertyBoxItemValue(ByVal ItemCol As Integer) As String
        If lvObj.SelectedIndices.Count > 0 Then
            Dim ItemValue As String = ""
            'try to get a value from the selected Item
            Try
                ItemValue = lvObj.Items(lvObj.SelectedIndices(0)).SubItems(ItemCol).Text
            Catch ex As Exception
                'Couldn't get a value, so set it to nothing
                ItemValue = ""
            End Try
            'return the value
            PropertyBoxItemValue = ItemValue
        Else
            'there are no items selected
            PropertyBoxItemValue = ""
        End If
    End Function
    ''' <summary>
    ''' Empties all three lists and shows the list selector instead of the script box. Columns, edit
    ''' flags, colors and mIntPropertySet are kept, so PropertyBoxUpdate can refill the lists
    ''' without another PropertyBoxSetup.
    ''' </summary>
    Public Sub PropertyBoxReset()
        lvObj.Items.Clear()
        LvProperties.Items.Clear()
        lvListSelector.Items.Clear()
        txtRTBox.Visible = False
        lvListSelector.Visible = True
    End Sub
    ''' <summary>
    ''' Hides each of the twelve buttons named here; the host shows the ones its mode needs
    ''' afterwards. tool_Views, tool_Item, tool_Properties and the two zoom buttons are not touched,
    ''' so they keep their current visibility.
    ''' </summary>
    Public Sub PropertyBoxHideAllToolbarButtons()
        tool_Hide_Files.Visible = False
        tool_Show_Files.Visible = False
        tool_Folder.Visible = False
        tool_Save.Visible = False
        tool_Add.Visible = False
        tool_Delete.Visible = False
        tool_OK.Visible = False
        tool_CLOSE.Visible = False
        tool_Down.Visible = False
        tool_Up.Visible = False
        tool_Show_Fields.Visible = False
        tool_Hide_Fields.Visible = False
    End Sub

    ' Events ----------------------------------------------------------------
    Public Custom Event PropertyBoxItemChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            ' Each custom event in this class stores its handlers in the control's Events list
            ' under its own string key. That key must be spelled identically in AddHandler,
            ' RemoveHandler and RaiseEvent, or raising finds no handler. PropertyBoxItemChanged is
            ' raised by lvObj_SelectedIndexChanged in all three modes whenever
            ' lvObj.NoEventTrigging is False.
            Me.Events.AddHandler("PropertyBox_ItemChangedEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBox_ItemChangedEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                ' With no subscriber, Events returns Nothing and calling Invoke on it throws; the
                ' empty Catch turns that into a silent no-op. The same Catch also swallows any
                ' exception thrown inside a subscriber, so the raising code always continues as if
                ' the event succeeded. Every event below uses this pattern.
                CType(Me.Events("PropertyBox_ItemChangedEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by lvObj_MouseUp when lvObj.NonClientAreaHitTest is True for the release point, in
    ''' any of the three modes.
    ''' </summary>
    Public Custom Event PropertyBoxSelectionLost As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxSelectionLostEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxSelectionLostEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxSelectionLostEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by LvProperties_EditBoxChanged after most in-place edits. lvListSelector_SetItem
    ''' raises it only when the stored value differs from the value read before the change.
    ''' txtRTBox_TextChanged raises it only when the expression text differs from the stored one.
    ''' </summary>
    Public Custom Event PropertyBoxPropertyValueChanged As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxPropertyValueChangedEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxPropertyValueChangedEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxPropertyValueChangedEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Hide_Fields_Click and by tool_schuif_veld_eigenschappen_Click.
    ''' </summary>
    Public Custom Event PropertyBoxHideFieldProperties As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxHideFieldPropertiesEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxHideFieldPropertiesEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxHideFieldPropertiesEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Show_Fields_Click; this control changes nothing itself and leaves the
    ''' response to the subscriber.
    ''' </summary>
    Public Custom Event PropertyBoxShowFieldProperties As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxShowFieldPropertiesEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxShowFieldPropertiesEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxShowFieldPropertiesEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Hide_Files_Click.
    ''' </summary>
    Public Custom Event PropertyBoxHideLayoutProperties As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxHideLayoutPropertiesEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxHideLayoutPropertiesEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxHideLayoutPropertiesEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Show_Files_Click.
    ''' </summary>
    Public Custom Event PropertyBoxShowLayoutProperties As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxShowLayoutPropertiesEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxShowLayoutPropertiesEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxShowLayoutPropertiesEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Zoom_Editor_Click; the editor size is left to the subscriber.
    ''' </summary>
    Public Custom Event PropertyBoxZoomInEditor As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxZoomInEditorEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxZoomInEditorEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxZoomInEditorEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_ZoomOut_Editor_Click.
    ''' </summary>
    Public Custom Event PropertyBoxZoomOutEditor As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxZoomOutEditorEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxZoomOutEditorEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxZoomOutEditorEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Save_Click. Values reach cls_LayoutDesigner or Layout_NieuwVeld as they are
    ''' edited, so the subscriber decides what saving means beyond that.
    ''' </summary>
    Public Custom Event PropertyBoxSave As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxSaveEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxSaveEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxSaveEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Add_Click.
    ''' </summary>
    Public Custom Event PropertyBoxBoxAddNew As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxBoxAddNewEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxBoxAddNewEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxBoxAddNewEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_OK_Click.
    ''' </summary>
    Public Custom Event PropertyBoxConfirm As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxConfirmEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxConfirmEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxConfirmEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_CLOSE_Click.
    ''' </summary>
    Public Custom Event PropertyBoxCancel As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxCancelEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxCancelEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxCancelEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Delete_Click.
    ''' </summary>
    Public Custom Event PropertyBoxDelete As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxDeleteEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxDeleteEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxDeleteEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Up_Click; this control does not reorder lvObj itself.
    ''' </summary>
    Public Custom Event PropertyBoxUp As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxUpEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxUpEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxUpEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Down_Click.
    ''' </summary>
    Public Custom Event PropertyBoxDown As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxDownEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxDownEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxDownEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Folder_Click.
    ''' </summary>
    Public Custom Event PropertyBoxOpenFolder As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxOpenFolderEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxOpenFolderEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxOpenFolderEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by tool_Views_Click.
    ''' </summary>
    Public Custom Event PropertyBoxPropertyViews As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxPropertyViewsEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxPropertyViewsEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxPropertyViewsEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised by the three pane buttons and the four GotFocus handlers right after they set
    ''' mActiveListView, so a subscriber calling ActiveListView sees the new pane number.
    ''' </summary>
    Public Custom Event PropertyBoxGotActive As EventHandler
        AddHandler(ByVal value As EventHandler)
            Me.Events.AddHandler("PropertyBoxGotActiveEvent", value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler)
            Me.Events.RemoveHandler("PropertyBoxGotActiveEvent", value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                CType(Me.Events("PropertyBoxGotActiveEvent"), EventHandler).Invoke(sender, e)
            Catch ex As Exception
            End Try
        End RaiseEvent
    End Event

    Private Sub cls_PropertyBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Stores the mode, then sets the toolbar titles and rebuilds the columns, edit flags and
    ''' colors of lvObj, LvProperties and lvListSelector, in that order. Each setup routine also
    ''' clears its list, so PropertyBoxUpdate must follow to fill them. The list-selector routine
    ''' runs last because it copies lvObj's colors to txtRTBox. Custom has no Case, so only
    ''' mIntPropertySet changes.
    ''' </summary>
    Public Sub PropertyBoxSetup(ByVal intPropertySet As PropertyBoxType)
        mIntPropertySet = intPropertySet
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                tool_label_obj_title.Text = "Velden"
                tool_PropertyBoxTitle.Text = "Veld eigenschappen"
                ProprtyBoxSetupFields()
                ProprtyBoxSetupFieldsProperties()
                ProprtyBoxSetupFieldsListSelector()
            Case PropertyBoxType.LayoutDefintionFiles
                tool_label_obj_title.Text = "Layout"
                tool_PropertyBoxTitle.Text = "Layout eigenschappen"
                ProprtyBoxSetupLayout()
                ProprtyBoxSetupLayoutProperties()
                ProprtyBoxSetupLayoutListSelector()
            Case PropertyBoxType.LayoutNewField
                tool_label_obj_title.Text = "Velden typen"
                tool_PropertyBoxTitle.Text = "Veld eigenschappen"
                PropertyBoxSetupNewField()
                PropertyBoxSetupNewFieldProperties()
                PropertyBoxSetupNewFieldListSelector()
        End Select
    End Sub

    ''' <summary>
    ''' Refills the lists for the current mode. In LayoutCollumnProperties only lvObj is rebuilt;
    ''' the property rows appear once a column is selected, through lvObj_SelectedIndexChanged. The
    ''' other two modes refill lvObj and then their property rows.
    ''' </summary>
    Public Sub PropertyBoxUpdate()
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                PropertyBoxUpdateFields()
            Case PropertyBoxType.LayoutDefintionFiles
                ' Order matters: PropertyBoxUpdateLayoutProperties does nothing while lvObj is
                ' empty, so the file list must be loaded first.
                PropertyBoxUpdateLayout()
                PropertyBoxUpdateLayoutProperties()
            Case PropertyBoxType.LayoutNewField
                PropertyBoxUpdateNewField()
                PropertyBoxUpdateNewFieldProperties()
        End Select
    End Sub

    ''' <summary>
    ''' Two-column file list (# and file name) with both columns read-only through NoEdit. The color
    ''' set named under key AlgemeneVensters in section ModKleuren of config.ini is trimmed,
    ''' lower-cased and appended to "paneel:samenstelling:" before SetColorOfLV applies it. Every
    ''' setup routine uses this same lookup.
    ''' </summary>
    Private Sub ProprtyBoxSetupLayout()
        lvObj.Columns.Clear()
        lvObj.Items.Clear()
        lvObj.Columns.Add("#")
        lvObj.Columns.Add("Bestand")
        lvObj.Columns(0).TextAlign = HorizontalAlignment.Left
        lvObj.Columns(1).TextAlign = HorizontalAlignment.Left
        ' NoEdit holds one flag per column index. Dim NoEdit(1) gives two elements, matching the
        ' two columns, and both are True, so no cell of the file list opens for in-place editing.
        Dim NoEdit(1) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        lvObj.NoEdit = NoEdit
        lvObj.Columns(0).Width = 25
        lvObj.Columns(1).Width = 200
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(Me.lvObj, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        ' The gray LockedSelectionBackColor is set after SetColorOfLV so the color scheme cannot
        ' override it.
        lvObj.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Three columns: #, property name and value. Only the value column (index 2) has NoEdit False,
    ''' which is why the mouse, key and row-navigation handlers call ActivateEditMode(2).
    ''' </summary>
    Private Sub ProprtyBoxSetupLayoutProperties()
        LvProperties.Columns.Clear()
        LvProperties.Items.Clear()
        LvProperties.Columns.Add("#")
        LvProperties.Columns.Add("Eigenschap")
        LvProperties.Columns.Add("Waarde")
        LvProperties.Columns(0).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(1).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(2).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(3) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        NoEdit(2) = False
        LvProperties.NoEdit = NoEdit
        LvProperties.Columns(0).Width = 25
        ' Columns 1 and 2 each get half the control width minus 20. A 300-pixel LvProperties gives
        ' 300/2 - 20 = 130 per column. CInt rounds halves to even, so a width of 301 gives 130.5,
        ' which becomes 130.
        For I As Integer = 1 To LvProperties.Columns.Count - 1
            LvProperties.Columns((I)).Width = CInt(LvProperties.Width / 2 - 20)
        Next
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(LvProperties, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        LvProperties.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Two read-only columns, because values are chosen by click or Enter rather than typed. Column
    ''' 1 spans the control width minus 45, for example 200 - 45 = 155. txtRTBox takes lvObj's
    ''' colors so both value panes look alike; PropertyBoxSetup runs this after lvObj is colored.
    ''' </summary>
    Private Sub ProprtyBoxSetupLayoutListSelector()
        lvListSelector.Columns.Clear()
        lvListSelector.Items.Clear()
        lvListSelector.Columns.Add("#")
        lvListSelector.Columns.Add("Waarden")
        lvListSelector.Columns(0).TextAlign = HorizontalAlignment.Left
        lvListSelector.Columns(1).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(2) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        lvListSelector.NoEdit = NoEdit
        lvListSelector.Columns(0).Width = 25
        For I As Integer = 1 To lvListSelector.Columns.Count - 1
            lvListSelector.Columns((I)).Width = lvListSelector.Width - 45
        Next
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(lvListSelector, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        lvListSelector.LockedSelectionBackColor = Color.Gray
        txtRTBox.ForeColor = lvObj.ForeColor
        txtRTBox.BackColor = lvObj.BackColor
    End Sub
    ''' <summary>
    ''' Four read-only columns: #, table, field name and variable, filled by
    ''' PropertyBoxUpdateFields. Columns 1 to 3 each get a third of the width minus 20, so a
    ''' 300-pixel lvObj gives 300/3 - 20 = 80 per column.
    ''' </summary>
    Private Sub ProprtyBoxSetupFields()
        lvObj.Columns.Clear()
        lvObj.Items.Clear()
        lvObj.Columns.Add("#")
        lvObj.Columns.Add("Tabel")
        lvObj.Columns.Add("Veldnaam")
        lvObj.Columns.Add("Variabele")
        lvObj.Columns(0).TextAlign = HorizontalAlignment.Left
        lvObj.Columns(1).TextAlign = HorizontalAlignment.Left
        lvObj.Columns(2).TextAlign = HorizontalAlignment.Left
        lvObj.Columns(2).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(3) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        NoEdit(2) = True
        NoEdit(3) = True
        lvObj.NoEdit = NoEdit
        lvObj.Columns(0).Width = 25
        For I As Integer = 1 To lvObj.Columns.Count - 1
            lvObj.Columns((I)).Width = CInt(lvObj.Width / 3 - 20)
        Next
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(Me.lvObj, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        lvObj.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Same three-column layout, NoEdit flags and widths as the layout properties, so the key
    ''' handlers can treat LvProperties the same way in both modes.
    ''' </summary>
    Private Sub ProprtyBoxSetupFieldsProperties()
        LvProperties.Columns.Clear()
        LvProperties.Items.Clear()
        LvProperties.Columns.Add("#")
        LvProperties.Columns.Add("Eigenschap")
        LvProperties.Columns.Add("Waarde")
        LvProperties.Columns(0).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(1).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(2).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(3) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        NoEdit(2) = False
        LvProperties.NoEdit = NoEdit
        LvProperties.Columns(0).Width = 25
        For I As Integer = 1 To LvProperties.Columns.Count - 1
            LvProperties.Columns((I)).Width = CInt(LvProperties.Width / 2 - 20)
        Next
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(LvProperties, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        LvProperties.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Same value-list layout as in the layout mode, including copying lvObj's colors to txtRTBox,
    ''' which expression properties show in place of the list.
    ''' </summary>
    Private Sub ProprtyBoxSetupFieldsListSelector()
        lvListSelector.Columns.Clear()
        lvListSelector.Items.Clear()
        lvListSelector.Columns.Add("#")
        lvListSelector.Columns.Add("Waarden")
        lvListSelector.Columns(0).TextAlign = HorizontalAlignment.Left
        lvListSelector.Columns(1).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(2) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        lvListSelector.NoEdit = NoEdit
        lvListSelector.Columns(0).Width = 25
        For I As Integer = 1 To lvListSelector.Columns.Count - 1
            lvListSelector.Columns((I)).Width = lvListSelector.Width - 45
        Next
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(lvListSelector, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        lvListSelector.LockedSelectionBackColor = Color.Gray
        txtRTBox.ForeColor = lvObj.ForeColor
        txtRTBox.BackColor = lvObj.BackColor
    End Sub
    ''' <summary>
    ''' Two read-only columns listing the kinds of new field. Unlike the other modes no widths are
    ''' set, so the columns keep the width the list gives them.
    ''' </summary>
    Private Sub PropertyBoxSetupNewField()
        lvObj.Columns.Clear()
        lvObj.Items.Clear()
        lvObj.Columns.Add("#")
        lvObj.Columns.Add("Veld type")
        lvObj.Columns(0).TextAlign = HorizontalAlignment.Left
        lvObj.Columns(1).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(1) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        lvObj.NoEdit = NoEdit
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(lvObj, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        lvObj.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Property columns for a new field. Only the value column can be edited, as in the other
    ''' modes, but the widths are left as they are.
    ''' </summary>
    Private Sub PropertyBoxSetupNewFieldProperties()
        LvProperties.Columns.Clear()
        LvProperties.Items.Clear()
        LvProperties.Columns.Add("#")
        LvProperties.Columns.Add("Eigenschap")
        LvProperties.Columns.Add("Waarde")
        LvProperties.Columns(0).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(1).TextAlign = HorizontalAlignment.Left
        LvProperties.Columns(2).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(3) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        NoEdit(2) = False
        LvProperties.NoEdit = NoEdit
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(LvProperties, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        LvProperties.LockedSelectionBackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Value list for a new field. It also copies lvObj's colors to txtRTBox, although no new-field
    ''' property shows the script box.
    ''' </summary>
    Private Sub PropertyBoxSetupNewFieldListSelector()
        lvListSelector.Columns.Clear()
        lvListSelector.Items.Clear()
        lvListSelector.Columns.Add("#")
        lvListSelector.Columns.Add("Waarden")
        lvListSelector.Columns(0).TextAlign = HorizontalAlignment.Left
        lvListSelector.Columns(1).TextAlign = HorizontalAlignment.Left
        Dim NoEdit(2) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        lvListSelector.NoEdit = NoEdit
        Dim oIni As New IniFile(GetIniFolderName() & "config.ini")
        Dim TheSection As String = "ModKleuren"
        Dim TheKey As String = "AlgemeneVensters"
        Dim TheDefault = ""
        Dim KleurSetName As String = oIni.GetString(TheSection, TheKey, TheDefault)
        SetColorOfLV(lvListSelector, "paneel:samenstelling:" + LCase(Trim(KleurSetName)))
        lvListSelector.LockedSelectionBackColor = Color.Gray
        txtRTBox.ForeColor = lvObj.ForeColor
        txtRTBox.BackColor = lvObj.BackColor
    End Sub
    ''' <summary>
    ''' Fills or refreshes the six layout rows from LayoutGlobalGet and does nothing while lvObj has
    ''' no files. On the first fill, when LvProperties is empty, each row is added with its number,
    ''' label and value. After that only column 2 of row I-1 is overwritten, which assumes the rows
    ''' are still the six added here, in PropertyOrder order.
    ''' </summary>
    Private Sub PropertyBoxUpdateLayoutProperties()
        If lvObj.Items.Count <> 0 Then
            Dim LayoutDesigner As New cls_LayoutDesigner
            Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
            ' Remembers the selected property row (-1 means none) so the same row can be
            ' reselected after the values are rewritten.
            Dim SelectedColPosition As Integer = -1
            If LvProperties.SelectedIndices.Count > 0 Then SelectedColPosition = LvProperties.SelectedIndices(0)
            Dim Item(2) As String
            ' The three color options are reset and redefined on every refresh. SetCellForeColor
            ' refers to them only by number 1 to 3.
            LvProperties.ResetForeColorOptions()
            LvProperties.CellForeColorOption1 = Color.Pink
            LvProperties.CellForeColorOption2 = Color.LightBlue
            LvProperties.CellForeColorOption3 = Color.PowderBlue
            Dim bItemExcist As Boolean = False
            If LvProperties.Items.Count > 0 Then bItemExcist = True
            ' The loop runs by number 1 to 6 and row I-1 is written each time, so a row's position
            ' always equals its PropertyOrder value minus 1. For example PadEnBestandNaam = 1
            ' lands in row 0 even though its Case is written second.
            For I As Integer = 1 To 6
                Item(0) = CStr(I)
                Select Case I
                    Case PropertyOrder.BestandNaam
                        Item(1) = "Bestandnaam"
                        ' An empty file name shows "<Nieuw>" instead of a blank cell; the path
                        ' below is handled the same way.
                        If LayoutGlobal.BestandNaam = "" Then
                            Item(2) = "<Nieuw>"
                        Else
                            Item(2) = LayoutGlobal.BestandNaam
                        End If
                    Case PropertyOrder.PadEnBestandNaam
                        Item(1) = "Volledig pad"
                        If LayoutGlobal.PadEnBestandNaam = "" Then
                            Item(2) = "<Nieuw>"
                        Else
                            Item(2) = LayoutGlobal.PadEnBestandNaam
                        End If
                    Case PropertyOrder.BasisTabel
                        Item(1) = "Basis tabel"
                        ' With no base table set the row shows "<Geen>". This is the same text
                        ' that entry 1 of the BasisTabel list stands for.
                        If LayoutGlobal.BasisTabel = "" Then
                            Item(2) = "<Geen>"
                        Else
                            Item(2) = LayoutGlobal.BasisTabel
                        End If
                    Case PropertyOrder.TabelTitel
                        Item(1) = "Tabel titel"
                        Item(2) = LayoutGlobal.Titel
                    Case PropertyOrder.KoppenOnderdrukken
                        Item(1) = "Koppen onderdrukken"
                        ' The Boolean is shown as Ja or Nee. lvListSelector_SetItem maps list
                        ' entry 1 (Ja) back to True and any other entry to False.
                        Item(2) = IIf(LayoutGlobal.KoppenOnderdrukken = True, "Ja", "Nee")
                    Case PropertyOrder.SelectieQuery
                        Item(1) = "Selectie expressie"
                        ' Only whether an expression exists is shown: any non-empty
                        ' SelectieExpressie reads "<Gefilterd>" and an empty one reads "<Alles>".
                        ' The text itself is shown and edited in txtRTBox.
                        Item(2) = IIf(LayoutGlobal.SelectieExpressie <> "", "<Gefilterd>", "<Alles>")
                End Select
                If bItemExcist = True Then
                    LvProperties.Items.Item(I - 1).SubItems.Item(2).Text = Item(2)
                Else
                    Dim itmTemp As New ListViewItem(Item)
                    LvProperties.Items.Add(itmTemp)
                End If
            Next
            ' The locked set is reset and rebuilt on each refresh, so it always matches this mode.
            ' Every row except TabelTitel (row index 3) is passed to SetLockedRow. TabelTitel is
            ' the only row whose typed edit LvProperties_EditBoxChanged stores in this mode.
            LvProperties.ResetLockedRows()
            LvProperties.SetLockedRow(PropertyOrder.SelectieQuery - 1)
            LvProperties.SetLockedRow(PropertyOrder.PadEnBestandNaam - 1)
            LvProperties.SetLockedRow(PropertyOrder.BestandNaam - 1)
            LvProperties.SetLockedRow(PropertyOrder.BasisTabel - 1)
            LvProperties.SetLockedRow(PropertyOrder.KoppenOnderdrukken - 1)
            ' Clearing first keeps the result a single selection. If restoring the saved index
            ' fails, the Catch leaves the row unselected instead of stopping the refresh.
            If SelectedColPosition > -1 Then
                Try
                    LvProperties.SelectedIndices.Clear()
                    LvProperties.SelectedIndices.Add(SelectedColPosition)
                Catch mierror As Exception
                    'niets doen
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists every file matching *.slay in the folder stored under Folder in section CP_Layouts of
    ''' config.ini. Files are numbered from 1 in the order Dir returns them. The list is cleared
    ''' twice; only the second clear, just before filling, matters for the result.
    ''' </summary>
    Private Sub PropertyBoxUpdateLayout()
        lvObj.Items.Clear()
        Dim lvItems(1) As String
        lvObj.ResetForeColorOptions()
        lvObj.CellForeColorOption1 = Color.Pink
        lvObj.CellForeColorOption2 = Color.LightBlue
        lvObj.CellForeColorOption3 = Color.LightSteelBlue
        Dim IniFiles As New IniFile(GetIniFolderName() & "config.ini")
        Dim StdDir As String = IniFiles.GetString("CP_Layouts", "Folder", "")
        lvObj.Items.Clear()
        Dim I As Integer = 1
        ' Dir with a pattern starts a search, each later Dir() without an argument returns the
        ' next match, and an empty string ends the loop. No other Dir search may run inside this
        ' loop, or it would reset the enumeration.
        Dim FileName As String = Dir(StdDir & "\*.slay")
        Do While FileName <> ""
            ' The last five characters are cut only after a case-insensitive extension check, so
            ' "Menu.SLAY" becomes "Menu". The name shown in column 1 therefore never carries the
            ' extension.
            If LCase(VB.Right(FileName, 5)) = ".slay" Then
                FileName = VB.Left(FileName, Len(FileName) - 5)
            End If
            lvItems(0) = CStr(I)
            lvItems(1) = FileName
            Dim itmTemp As New ListViewItem(lvItems)
            lvObj.Items.Add(itmTemp)
            FileName = Dir()
            I += 1
        Loop
    End Sub
    ''' <summary>
    ''' Fills or refreshes the ten column-property rows for the column at one-based Index, as
    ''' returned by LayoutColumnGet. It uses the same first-fill or overwrite scheme as the layout
    ''' rows and keeps the selected property row across the refresh.
    ''' </summary>
    Private Sub PropertyBoxUpdateFieldsProperties(ByVal Index As Integer)
        Dim LayoutDesigner As New cls_LayoutDesigner
        Dim LayoutColumn As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(Index)
        Dim SelectedColPosition As Integer = -1
        If LvProperties.SelectedIndices.Count > 0 Then SelectedColPosition = LvProperties.SelectedIndices(0)
        Dim Item(2) As String
        LvProperties.ResetForeColorOptions()
        LvProperties.CellForeColorOption1 = Color.Pink
        LvProperties.CellForeColorOption2 = Color.LightBlue
        LvProperties.CellForeColorOption3 = Color.PowderBlue
        Dim bItemExcist As Boolean = False
        If LvProperties.Items.Count > 0 Then bItemExcist = True
        For I As Integer = 1 To 10
            Item(0) = CStr(I)
            Select Case I
                Case PropertyOrder.Veldnaam
                    Item(1) = "Variabele"
                    ' A Veldnaam starting with @ is shown without the marker, so "@HvAna" shows as
                    ' "HvAna". Plain names show exactly as stored.
                    If VB.Left(LayoutColumn.Veldnaam, 1) = "@" Then
                        Item(2) = Mid(LayoutColumn.Veldnaam, 2)
                    Else
                        Item(2) = LayoutColumn.Veldnaam
                    End If
                Case PropertyOrder.DuplicaatVan
                    Item(1) = "Duplicaat van"
                    ' An empty DuplicaatVanVeld reads "<Geen>". The DuplicaatVan value list uses
                    ' the same text for its first entry.
                    Item(2) = IIf(LayoutColumn.DuplicaatVanVeld = "", "<Geen>", LayoutColumn.DuplicaatVanVeld)
                Case PropertyOrder.TabelVerbergen
                    Item(1) = "Kolom verbergen"
                    Item(2) = IIf(LayoutColumn.VeldVerbergen = True, "Ja", "Nee")
                Case PropertyOrder.DisplayVeldnaam
                    Item(1) = "Kolom titel"
                    If LayoutColumn.DisplayVeldnaam = "" Then
                        Item(2) = ""
                    Else
                        Item(2) = LayoutColumn.DisplayVeldnaam
                    End If
                Case PropertyOrder.TabelKopSektie
                    Item(1) = "Sektie titel"
                    If LayoutColumn.KopSektieTekst = "" Then
                        Item(2) = ""
                    Else
                        Item(2) = LayoutColumn.KopSektieTekst
                    End If
                Case PropertyOrder.TabelLinkedTabel
                    Item(1) = "Link tabel"
                    If LayoutColumn.LinkMetTabel = "" Then
                        Item(2) = "<Geen>"
                    Else
                        Item(2) = LayoutColumn.LinkMetTabel
                    End If
                Case PropertyOrder.TabelLinkedVeld
                    Item(1) = "Link veld"
                    ' This test uses LinkMetTabel, not LinkMetVeld. Without a link table the row
                    ' reads "<Geen>" even when LinkMetVeld still holds text from an earlier link.
                    If LayoutColumn.LinkMetTabel = "" Then
                        Item(2) = "<Geen>"
                    Else
                        Item(2) = LayoutColumn.LinkMetVeld
                    End If
                Case PropertyOrder.DetailDataNiveau
                    Item(1) = "Waarde uit detail"
                    Item(2) = IIf(LayoutColumn.DetailDataNiveau = True, "Ja", "Nee")
                Case PropertyOrder.LinkExpressie
                    Item(1) = "Link expressie"
                    ' As with the layout selection, only the presence of an expression is shown;
                    ' txtRTBox shows the text once this row is selected.
                    Item(2) = IIf(LayoutColumn.LinkExpressie <> "", "<Gefilterd>", "<Alles>")
                Case PropertyOrder.TabelEenheidAchterWaarde
                    Item(1) = "Eenheid achter waarde"
                    If LayoutColumn.EenheidAchterWaarde = True Then
                        Item(2) = "Ja"
                    Else
                        Item(2) = "Nee"
                    End If
            End Select
            If bItemExcist = True Then
                LvProperties.Items.Item(I - 1).SubItems.Item(2).Text = Item(2)
            Else
                Dim itmTemp As New ListViewItem(Item)
                LvProperties.Items.Add(itmTemp)
            End If
        Next

        For I As Integer = 0 To LvProperties.Items.Count
            ' Colors column 1 by the column's link table: option 1 for no link or Samenstelling,
            ' option 2 for Nutriënten and option 3 for DocEigenschappen. Any other table name gets
            ' no cell color.
            Select Case LayoutColumn.LinkMetTabel
                Case "", "Samenstelling"
                    LvProperties.SetCellForeColor((I) - 1, 1, 1)
                Case "Nutriënten"
                    LvProperties.SetCellForeColor((I) - 1, 1, 2)
                Case "DocEigenschappen"
                    LvProperties.SetCellForeColor((I) - 1, 1, 3)
            End Select
        Next

        ' Rows for DuplicaatVan, link table, link field, detail level, link expression, hide and
        ' unit are always passed to SetLockedRow. Those values come from lvListSelector_SetItem or
        ' txtRTBox. DisplayVeldnaam and TabelKopSektie are never passed, and their typed values
        ' are stored by LvProperties_EditBoxChanged.
        LvProperties.ResetLockedRows()
        LvProperties.SetLockedRow(PropertyOrder.DuplicaatVan - 1)
        LvProperties.SetLockedRow(PropertyOrder.TabelLinkedTabel - 1)
        LvProperties.SetLockedRow(PropertyOrder.TabelLinkedVeld - 1)
        LvProperties.SetLockedRow(PropertyOrder.DetailDataNiveau - 1)
        LvProperties.SetLockedRow(PropertyOrder.LinkExpressie - 1)
        LvProperties.SetLockedRow(PropertyOrder.TabelVerbergen - 1)
        LvProperties.SetLockedRow(PropertyOrder.TabelEenheidAchterWaarde - 1)

        ' Veldnaam is locked only for a plain column, one with neither a link table nor a
        ' duplicate source. Linked and duplicated columns keep it open so their variable name can
        ' be typed and is then stored with @.
        If LayoutColumn.LinkMetTabel = "" And LayoutColumn.DuplicaatVanVeld = "" Then LvProperties.SetLockedRow(PropertyOrder.Veldnaam - 1)
        ' Restores the property row selected before the refresh, so after picking a value the user
        ' stays on the same property.
        If SelectedColPosition > -1 Then
            Try
                LvProperties.SelectedIndices.Clear()
                LvProperties.SelectedIndices.Add(SelectedColPosition)
            Catch mierror As Exception
                'niets doen
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds lvObj from the globals Layout_Velden(1 to Layout_Velden_Count) and
    ''' Layout_Globaal.BasisTabel, keeping the selected row index. The # column holds c, the
    ''' one-based position that lvObj_SelectedIndexChanged and the other handlers pass to
    ''' LayoutColumnGet as row + 1.
    ''' </summary>
    Private Sub PropertyBoxUpdateFields()
        Dim SelectedColPosition As Integer = -1
        If lvObj.SelectedIndices.Count > 0 Then SelectedColPosition = lvObj.SelectedIndices(0)
        lvObj.Items.Clear()
        Dim lvItems(3) As String
        lvObj.ResetForeColorOptions()
        lvObj.CellForeColorOption1 = Color.Pink
        lvObj.CellForeColorOption2 = Color.LightBlue
        lvObj.CellForeColorOption3 = Color.LightSteelBlue
        For c As Integer = 1 To Layout_Velden_Count
            ' A name without a leading @ is a plain column of the base table. Both the field and
            ' variable columns show the name, and columns 1 and 2 get color option 1 for
            ' Samenstelling or 2 for Nutriënten.
            If VB.Left(Layout_Velden(c).Veldnaam, 1) <> "@" Then
                If Layout_Globaal.BasisTabel = "Samenstelling" Then
                    lvItems(0) = CStr(c)
                    lvItems(1) = "Samenstelling"
                    lvItems(2) = Layout_Velden(c).Veldnaam
                    lvItems(3) = Layout_Velden(c).Veldnaam
                    lvObj.SetCellForeColor((c) - 1, 1, 1)
                    lvObj.SetCellForeColor((c) - 1, 2, 1)
                ElseIf Layout_Globaal.BasisTabel = "Nutriënten" Then
                    lvItems(0) = CStr(c)
                    lvItems(1) = "Nutriënten"
                    lvItems(2) = Layout_Velden(c).Veldnaam
                    lvItems(3) = Layout_Velden(c).Veldnaam
                    lvObj.SetCellForeColor((c) - 1, 1, 2)
                    lvObj.SetCellForeColor((c) - 1, 2, 2)
                End If
            Else
                ' An @ name is a variable. A duplicate is shown under Samenstelling with its
                ' source field; otherwise the link table and link field are shown. The variable
                ' column drops the @, so "@Min_1" shows "Min_1".
                lvItems(0) = CStr(c)
                If Layout_Velden(c).DuplicaatVanVeld <> "" Then
                    lvItems(1) = "Samenstelling"
                    lvItems(2) = Layout_Velden(c).DuplicaatVanVeld
                Else
                    lvItems(1) = Layout_Velden(c).LinkMetTabel
                    lvItems(2) = Layout_Velden(c).LinkMetVeld
                End If
                lvItems(3) = Mid(Layout_Velden(c).Veldnaam, 2)
                ' The color follows the table shown in column 1, so a duplicate always takes
                ' option 1.
                Select Case lvItems(1)
                    Case "Samenstelling"
                        lvObj.SetCellForeColor((c) - 1, 1, 1)
                        lvObj.SetCellForeColor((c) - 1, 2, 1)
                    Case "Nutriënten"
                        lvObj.SetCellForeColor((c) - 1, 1, 2)
                        lvObj.SetCellForeColor((c) - 1, 2, 2)
                    Case "DocEigenschappen"
                        lvObj.SetCellForeColor((c) - 1, 1, 3)
                        lvObj.SetCellForeColor((c) - 1, 2, 3)
                End Select
            End If
            Dim itmTemp As New ListViewItem(lvItems)
            lvObj.Items.Add(itmTemp)
        Next
        ' If the rebuilt list is shorter than the saved index, restoring the selection throws and
        ' the Catch leaves nothing selected.
        If SelectedColPosition > -1 Then
            Try
                lvObj.SelectedIndices.Clear()
                lvObj.SelectedIndices.Add(SelectedColPosition)
            Catch mierror As Exception
                'niets doen
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Always lists exactly two field kinds. Row 1 is "Basis veld", with " uit " and the base table
    ''' appended when one is set, as in "Basis veld uit Nutriënten". Row 2 is "Link veld".
    ''' lvObj_SelectedIndexChanged turns the selected row number into Layout_NieuwVeld.Soort, so
    ''' Soort 1 means the base field and Soort 2 the link field throughout this class.
    ''' </summary>
    Private Sub PropertyBoxUpdateNewField()
        Dim SelectedColPosition As Integer = -1
        If lvObj.SelectedIndices.Count > 0 Then SelectedColPosition = lvObj.SelectedIndices(0)
        lvObj.Items.Clear()
        Dim lvItems(1) As String
        lvObj.ResetForeColorOptions()
        lvObj.CellForeColorOption1 = Color.Pink
        lvObj.CellForeColorOption2 = Color.LightBlue
        lvObj.CellForeColorOption3 = Color.LightSteelBlue
        Dim I As Integer = 1
        lvItems(0) = CStr(I)
        lvItems(1) = "Basis veld"
        Dim LayoutDesigner As New cls_LayoutDesigner
        Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
        If LayoutGlobal.BasisTabel <> "" Then lvItems(1) &= " uit " & LayoutGlobal.BasisTabel
        lvObj.SetCellForeColor((I) - 1, 1, 1)
        lvObj.SetCellForeColor((I) - 1, 2, 1)
        Dim itmTemp As New ListViewItem(lvItems)
        lvObj.Items.Add(itmTemp)

        I = 2
        lvItems(0) = CStr(I)
        lvItems(1) = "Link veld"
        lvObj.SetCellForeColor((I) - 1, 1, 1)
        lvObj.SetCellForeColor((I) - 1, 2, 1)
        itmTemp = New ListViewItem(lvItems)
        lvObj.Items.Add(itmTemp)
        ' Unlike the other refreshes this restore has no Try. It relies on the saved index fitting
        ' the two rows just added.
        If SelectedColPosition > -1 Then
            lvObj.SelectedIndices.Clear()
            lvObj.SelectedIndices.Add(SelectedColPosition)
        End If

    End Sub
    ''' <summary>
    ''' Fills or refreshes the four rows for the field being added. It reads from the global
    ''' Layout_NieuwVeld, which lvObj_SelectedIndexChanged resets and the selector and edit handlers
    ''' change, and uses the same first-fill or overwrite scheme as the other property lists.
    ''' </summary>
    Private Sub PropertyBoxUpdateNewFieldProperties()
        Dim LayoutDesigner As New cls_LayoutDesigner
        Dim LayoutDefinition As Struc_Layout_NieuwVeld = Layout_NieuwVeld
        Dim SelectedColPosition As Integer = -1
        If LvProperties.SelectedIndices.Count > 0 Then SelectedColPosition = LvProperties.SelectedIndices(0)
        Dim Item(2) As String
        LvProperties.ResetForeColorOptions()
        LvProperties.CellForeColorOption1 = Color.Pink
        LvProperties.CellForeColorOption2 = Color.LightBlue
        LvProperties.CellForeColorOption3 = Color.PowderBlue
        Dim bItemExcist As Boolean = False
        If LvProperties.Items.Count > 0 Then bItemExcist = True
        For I As Integer = 1 To 4
            Item(0) = CStr(I)
            Select Case I
                Case PropertyOrder.AddVeldNaam
                    Item(1) = "Variabele"
                    Item(2) = LayoutDefinition.Veldnaam
                Case PropertyOrder.AddDuplicaatVan
                    Item(1) = "Duplicaat van"
                    ' Trim makes a DuplicaatVanVeld of only spaces read "<Geen>" as well.
                    Item(2) = IIf(Trim(LayoutDefinition.DuplicaatVanVeld) = "", "<Geen>", LayoutDefinition.DuplicaatVanVeld)
                Case PropertyOrder.AddLinkedTabel
                    Item(1) = "Link tabel"
                    If LayoutDefinition.LinkMetTabel = "" Then
                        Item(2) = "<Geen>"
                    Else
                        Item(2) = LayoutDefinition.LinkMetTabel
                    End If
                Case PropertyOrder.AddLinkedVeld
                    Item(1) = "Link veld"
                    ' As for existing columns, the link field shows "<Geen>" whenever no link
                    ' table is set, whatever LinkMetVeld holds.
                    If LayoutDefinition.LinkMetTabel = "" Then
                        Item(2) = "<Geen>"
                    Else
                        Item(2) = LayoutDefinition.LinkMetVeld
                    End If
            End Select
            If bItemExcist = True Then
                LvProperties.Items.Item(I - 1).SubItems.Item(2).Text = Item(2)
            Else
                Dim itmTemp As New ListViewItem(Item)
                LvProperties.Items.Add(itmTemp)
            End If
        Next
        ' AddVeldNaam is locked only when the new field has neither a link table nor a duplicate
        ' source. The other three rows are always passed to SetLockedRow, and their values are set
        ' through lvListSelector_SetItem.
        LvProperties.ResetLockedRows()
        If LayoutDefinition.LinkMetTabel = "" And LayoutDefinition.DuplicaatVanVeld = "" Then LvProperties.SetLockedRow(PropertyOrder.AddVeldNaam - 1)
        LvProperties.SetLockedRow(PropertyOrder.AddDuplicaatVan - 1)
        LvProperties.SetLockedRow(PropertyOrder.AddLinkedTabel - 1)
        LvProperties.SetLockedRow(PropertyOrder.AddLinkedVeld - 1)
        If SelectedColPosition > -1 Then
            Try
                LvProperties.SelectedIndices.Clear()
                LvProperties.SelectedIndices.Add(SelectedColPosition)
            Catch mierror As Exception
                'niets doen
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reacts to a new object selection according to the mode. Column mode shows the selected
    ''' column's properties. Files mode only forwards the change to the host. New-field mode
    ''' restarts the definition for the chosen kind. In each mode nothing happens while the
    ''' selection is empty, which occurs in the middle of every selection change.
    ''' </summary>
    Private Sub lvObj_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvObj.SelectedIndexChanged
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                If lvObj.SelectedIndices.Count <> 0 Then
                    Dim LayoutDesigner As New cls_LayoutDesigner
                    ' LayoutColumnGet takes the one-based position, lvObj row + 1, matching the #
                    ' column. The column's name is then looked up again with FindFieldByName, and
                    ' only an index above 0 refreshes the property rows; otherwise the previous
                    ' rows stay.
                    Dim sCollumnNaam As String = LayoutDesigner.LayoutColumnGet(lvObj.SelectedIndices(0) + 1).Veldnaam
                    Dim I As Integer
                    I = LayoutDesigner.FindFieldByName(sCollumnNaam)
                    If I > 0 Then
                        PropertyBoxUpdateFieldsProperties(I)
                    End If
                    ' When lvObj.NoEventTrigging is True the property rows still refresh, but
                    ' PropertyBoxItemChanged is not raised.
                    If lvObj.NoEventTrigging = False Then RaiseEvent PropertyBoxItemChanged(Me, New System.EventArgs)
                End If

            Case PropertyBoxType.LayoutDefintionFiles
                If lvObj.SelectedIndices.Count <> 0 Then
                    If lvObj.NoEventTrigging = False Then RaiseEvent PropertyBoxItemChanged(Me, New System.EventArgs)
                End If

            Case PropertyBoxType.LayoutNewField
                If lvObj.SelectedIndices.Count <> 0 Then
                    ' Selecting the second row ("Link veld") gives SelectedIndices(0) = 1, so
                    ' Soort = 2. Name, duplicate and link values are then cleared, so changing the
                    ' kind always starts from a blank definition before its rows are redrawn.
                    Dim FieldTypeValue As Integer = lvObj.SelectedIndices(0) + 1
                    Layout_NieuwVeld.Soort = FieldTypeValue
                    Layout_NieuwVeld.Veldnaam = ""
                    Layout_NieuwVeld.DuplicaatVanVeld = ""
                    Layout_NieuwVeld.LinkMetTabel = ""
                    Layout_NieuwVeld.LinkMetVeld = ""
                    PropertyBoxUpdateNewFieldProperties()
                    If lvObj.NoEventTrigging = False Then RaiseEvent PropertyBoxItemChanged(Me, New System.EventArgs)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The three Cases are identical: in every mode a mouse-up for which lvObj.NonClientAreaHitTest
    ''' is True raises PropertyBoxSelectionLost. Only Custom mode raises nothing.
    ''' </summary>
    Private Sub lvObj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvObj.MouseUp
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                If lvObj.NonClientAreaHitTest(e.X, e.Y) Then
                    'the current selection is lost, so make sure the screen is updated
                    'no need at this time
                    'continue with the event handler
                    RaiseEvent PropertyBoxSelectionLost(Me, New System.EventArgs)
                End If
            Case PropertyBoxType.LayoutDefintionFiles
                If lvObj.NonClientAreaHitTest(e.X, e.Y) Then
                    'the current selection is lost, so make sure the screen is updated
                    'no need at this time
                    'continue with the event handler
                    RaiseEvent PropertyBoxSelectionLost(Me, New System.EventArgs)
                End If
            Case PropertyBoxType.LayoutNewField
                If lvObj.NonClientAreaHitTest(e.X, e.Y) Then
                    'the current selection is lost, so make sure the screen is updated
                    'no need at this time
                    'continue with the event handler
                    RaiseEvent PropertyBoxSelectionLost(Me, New System.EventArgs)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Builds the choices for the selected property in lvListSelector, or shows txtRTBox for
    ''' expression properties. It needs both a property row and an object row selected. Each entry
    ''' holds a one-based number and the value text, and the entry matching the stored value gets
    ''' ItemSelectAndFocus. lvListSelector_SetItem maps the chosen entry position straight back to a
    ''' value, so entry order here must match the index tests there.
    ''' </summary>
    Private Sub LvProperties_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvProperties.SelectedIndexChanged
        If LvProperties.SelectedIndices.Count <> 0 Then
            If lvObj.SelectedIndices.Count <> 0 Then
                Select Case mIntPropertySet

                    'Tonen van Veld Properties
                    Case PropertyBoxType.LayoutCollumnProperties
                        ' Both positions become one-based: PropertyIndex is compared with
                        ' PropertyOrder, and ObjectIndex is passed to LayoutColumnGet.
                        Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0) + 1
                        Dim ObjectIndex As Integer = lvObj.SelectedIndices(0) + 1
                        Dim LayoutDesigner As New cls_LayoutDesigner
                        Dim LayoutColumn As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(ObjectIndex)
                        Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                        ' Cleared first so only the choices for this property remain. For
                        ' DisplayVeldnaam and TabelKopSektie it stays empty, because those values
                        ' are typed in the value cell.
                        lvListSelector.Items.Clear()
                        Select Case PropertyIndex
                            Case PropertyOrder.Veldnaam
                                ' The name choices follow the link. A plain column gets the
                                ' thirteen Samenstelling field names. A column linked to
                                ' Nutriënten gets eleven names and one linked to DocEigenschappen
                                ' gets two. Any other link table leaves the list empty.
                                If LayoutColumn.LinkMetTabel = "" Then
                                    Dim lvItems(12) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "ProductCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "St"
                                    lvItems(4) = "HvUsr"
                                    lvItems(5) = "HvUsrT"
                                    lvItems(6) = "Min"
                                    lvItems(7) = "Actief1"
                                    lvItems(8) = "Max"
                                    lvItems(9) = "Actief2"
                                    lvItems(10) = "HvOpt"
                                    lvItems(11) = "HvOptT"
                                    lvItems(12) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        ' Plain column names are stored without @, so they are
                                        ' compared as they are. The linked branches below also
                                        ' accept the @ form.
                                        If LayoutColumn.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                ElseIf LayoutColumn.LinkMetTabel = "Nutriënten" Then

                                    Dim lvItems(10) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "NutrientCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "Min"
                                    lvItems(4) = "Actief1"
                                    lvItems(5) = "Max"
                                    lvItems(6) = "Actief2"
                                    lvItems(7) = "HvAna"
                                    lvItems(8) = "HvUsrT"
                                    lvItems(9) = "HvOptT"
                                    lvItems(10) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        ' Linked names are stored with @ by
                                        ' lvListSelector_SetItem, so "@HvAna" selects the entry
                                        ' "HvAna". A stored name without @ is matched as well.
                                        If VB.Left(LayoutColumn.Veldnaam, 1) = "@" Then
                                            If LayoutColumn.Veldnaam = "@" & lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        Else
                                            If LayoutColumn.Veldnaam = lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        End If
                                    Next
                                ElseIf LayoutColumn.LinkMetTabel = "DocEigenschappen" Then
                                    Dim lvItems(1) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "Beschrijving1"
                                    lvItems(1) = "Beschrijving2"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If VB.Left(LayoutColumn.Veldnaam, 1) = "@" Then
                                            If LayoutColumn.Veldnaam = "@" & lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        Else
                                            If LayoutColumn.Veldnaam = lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        End If
                                    Next
                                End If
                                ' Shows the value list and hides the script box and its toolbar
                                ' label, the pattern repeated for every list-based property.
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False
                            Case PropertyOrder.DuplicaatVan
                                ' Only a plain column gets duplicate choices from its base table.
                                ' A linked column gets the single "<Geen>" entry below, matching
                                ' lvListSelector_SetItem, which clears DuplicaatVanVeld when a
                                ' link table is chosen.
                                If LayoutColumn.LinkMetTabel = "" Then
                                    Dim Basistabel As String = LayoutDesigner.LayoutGlobalGet().BasisTabel
                                    Select Case Basistabel
                                        Case "Samenstelling"
                                            Dim lvItems(13) As String
                                            Dim lvSubItems(1) As String
                                            lvItems(0) = "<Geen>"
                                            lvItems(1) = "RegelNr"
                                            lvItems(2) = "ProductCode"
                                            lvItems(3) = "Omschrijving"
                                            lvItems(4) = "St"
                                            lvItems(5) = "HvUsr"
                                            lvItems(6) = "HvUsrT"
                                            lvItems(7) = "Min"
                                            lvItems(8) = "Actief1"
                                            lvItems(9) = "Max"
                                            lvItems(10) = "Actief2"
                                            lvItems(11) = "HvOpt"
                                            lvItems(12) = "HvOptT"
                                            lvItems(13) = "Eenheid"
                                            For i As Integer = 0 To lvItems.GetUpperBound(0)
                                                lvSubItems(0) = CStr(i + 1)
                                                lvSubItems(1) = lvItems(i)
                                                Dim liTemp As New ListViewItem(lvSubItems)
                                                lvListSelector.Items.Add(liTemp)
                                                If LayoutColumn.DuplicaatVanVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                            Next
                                            ' An empty DuplicaatVanVeld matches no field name, so
                                            ' entry 0 ("<Geen>") is selected explicitly.
                                            ' lvListSelector_SetItem reads that entry, number 1,
                                            ' as removing the duplicate link.
                                            If LayoutColumn.DuplicaatVanVeld = "" Then lvListSelector.ItemSelectAndFocus(0)
                                        Case "Nutriënten"


                                            Dim lvItems(10) As String
                                            Dim lvSubItems(1) As String
                                            lvItems(0) = "RegelNr"
                                            lvItems(1) = "NutrientCode"
                                            lvItems(2) = "Omschrijving"
                                            lvItems(3) = "Min"
                                            lvItems(4) = "Actief1"
                                            lvItems(5) = "Max"
                                            lvItems(6) = "Actief2"
                                            lvItems(7) = "HvAna"
                                            lvItems(8) = "HvUsrT"
                                            lvItems(9) = "HvOptT"
                                            lvItems(10) = "Eenheid"
                                            For i As Integer = 0 To lvItems.GetUpperBound(0)
                                                lvSubItems(0) = CStr(i + 1)
                                                lvSubItems(1) = lvItems(i)
                                                Dim liTemp As New ListViewItem(lvSubItems)
                                                lvListSelector.Items.Add(liTemp)
                                                If VB.Left(LayoutColumn.Veldnaam, 1) = "@" Then
                                                    If LayoutColumn.Veldnaam = "@" & lvItems(i) Then
                                                        lvListSelector.ItemSelectAndFocus(i)
                                                    End If
                                                Else
                                                    If LayoutColumn.Veldnaam = lvItems(i) Then
                                                        lvListSelector.ItemSelectAndFocus(i)
                                                    End If
                                                End If
                                            Next
                                    End Select
                                Else
                                    Dim lvItems(0) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                    Next
                                    ' The only choice is preselected, so Enter or a click on it
                                    ' goes straight to lvListSelector_SetItem.
                                    lvListSelector.ItemSelectAndFocus(0)
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            ' Entry 1 is Ja and entry 2 is Nee. lvListSelector_SetItem maps entry
                            ' 1 to True and anything else to False, so these two must stay in this
                            ' order.
                            Case PropertyOrder.TabelVerbergen
                                Dim lvSubItems(1) As String
                                lvSubItems(0) = "1"
                                lvSubItems(1) = "Ja"
                                Dim liTemp As New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "2"
                                lvSubItems(1) = "Nee"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                If LayoutColumn.VeldVerbergen = True Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                Else
                                    lvListSelector.ItemSelectAndFocus(1)
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            ' Offers "<Geen>", the main table that is not the base, and
                            ' DocEigenschappen. With base Samenstelling the middle entry is
                            ' Nutriënten; otherwise it is Samenstelling, also when no base is set.
                            ' The current link is selected by position, so either main table
                            ' selects entry 1, the only main-table slot in the list.
                            Case PropertyOrder.TabelLinkedTabel
                                Dim lvSubItems(1) As String
                                lvSubItems(0) = "1"
                                lvSubItems(1) = "<Geen>"
                                Dim liTemp As New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                If LayoutGlobal.BasisTabel = "Samenstelling" Then
                                    lvSubItems(0) = "2"
                                    lvSubItems(1) = "Nutriënten"
                                Else
                                    lvSubItems(0) = "2"
                                    lvSubItems(1) = "Samenstelling"
                                End If
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "3"
                                lvSubItems(1) = "DocEigenschappen"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                If LayoutColumn.LinkMetTabel = "" Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                ElseIf LayoutColumn.LinkMetTabel = "Nutriënten" Or LayoutColumn.LinkMetTabel = "Samenstelling" Then
                                    lvListSelector.ItemSelectAndFocus(1)
                                ElseIf LayoutColumn.LinkMetTabel = "DocEigenschappen" Then
                                    lvListSelector.ItemSelectAndFocus(2)
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            Case PropertyOrder.TabelLinkedVeld
                                ' The link field list matches the link table: eleven names for
                                ' Nutriënten, thirteen for Samenstelling and two for
                                ' DocEigenschappen. Without a link table it stays empty.
                                If LayoutColumn.LinkMetTabel = "Nutriënten" Then
                                    Dim lvItems(10) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "NutrientCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "Min"
                                    lvItems(4) = "Actief1"
                                    lvItems(5) = "Max"
                                    lvItems(6) = "Actief2"
                                    lvItems(7) = "HvAna"
                                    lvItems(8) = "HvUsrT"
                                    lvItems(9) = "HvOptT"
                                    lvItems(10) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutColumn.LinkMetVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                ElseIf LayoutColumn.LinkMetTabel = "Samenstelling" Then
                                    Dim lvItems(12) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "ProductCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "St"
                                    lvItems(4) = "HvUsr"
                                    lvItems(5) = "HvUsrT"
                                    lvItems(6) = "Min"
                                    lvItems(7) = "Actief1"
                                    lvItems(8) = "Max"
                                    lvItems(9) = "Actief2"
                                    lvItems(10) = "HvOpt"
                                    lvItems(11) = "HvOptT"
                                    lvItems(12) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutColumn.LinkMetVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                ElseIf LayoutColumn.LinkMetTabel = "DocEigenschappen" Then
                                    Dim lvItems(1) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "Beschrijving1"
                                    lvItems(1) = "Beschrijving2"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutColumn.LinkMetVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            ' Typed in the value cell rather than picked, so the list cleared
                            ' above is shown empty.
                            Case PropertyOrder.DisplayVeldnaam
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            Case PropertyOrder.TabelKopSektie
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            ' Same Ja/Nee pair and position mapping as TabelVerbergen, read back
                            ' by lvListSelector_SetItem.
                            Case PropertyOrder.DetailDataNiveau
                                'Doordat het op Ja of Nee moet staan is het veld geen expressie
                                Dim lvSubItems(1) As String
                                lvSubItems(0) = "1"
                                lvSubItems(1) = "Ja"
                                Dim liTemp As New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "2"
                                lvSubItems(1) = "Nee"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                If LayoutColumn.DetailDataNiveau = True Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                Else
                                    lvListSelector.ItemSelectAndFocus(1)
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                            ' Expression rows swap the list for txtRTBox and load the colorized
                            ' RTF of the stored text. Assigning Rtf raises TextChanged, so
                            ' txtRTBox_TextChanged runs at once and writes the box text back into
                            ' LinkExpressie. It raises PropertyBoxPropertyValueChanged only if
                            ' that text differs from the stored one.
                            Case PropertyOrder.LinkExpressie
                                If lvListSelector.Visible = True Then lvListSelector.Visible = False
                                tool_label_editor_description.Text = "Script Editor"
                                tool_editor_description.Visible = True
                                txtRTBox.Visible = True
                                txtRTBox.Rtf = Colorizer.ColorizeAll(LayoutColumn.LinkExpressie, vbLf)

                            ' Same Ja/Nee pair and position mapping as TabelVerbergen.
                            Case PropertyOrder.TabelEenheidAchterWaarde
                                Dim lvSubItems(1) As String
                                lvSubItems(0) = "1"
                                lvSubItems(1) = "Ja"
                                Dim liTemp As New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "2"
                                lvSubItems(1) = "Nee"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                If LayoutColumn.EenheidAchterWaarde = True Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                Else
                                    lvListSelector.ItemSelectAndFocus(1)
                                End If
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                        End Select

                        'Tonen van Layout Properties
                    Case PropertyBoxType.LayoutDefintionFiles
                        ' In files mode every choice is built from LayoutGlobalGet rather than
                        ' from the selected file row.
                        Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0) + 1
                        Dim ObjectIndex As Integer = lvObj.SelectedIndices(0) + 1
                        Dim LayoutDesigner As New cls_LayoutDesigner
                        Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                        lvListSelector.Items.Clear()
                        Select Case PropertyIndex
                            ' Path and file name rows offer two file actions each, with the first
                            ' preselected. lvListSelector_SetItem stores only KoppenOnderdrukken
                            ' and BasisTabel in this mode, so picking one of these entries changes
                            ' no stored value here.
                            Case PropertyOrder.PadEnBestandNaam
                                Dim lvItems(1) As String
                                Dim lvSubItems(1) As String
                                lvItems(0) = "Bestand kopiëren..."
                                lvItems(1) = "Bestand verplaatsen..."
                                For i As Integer = 0 To lvItems.GetUpperBound(0)
                                    lvSubItems(0) = CStr(i + 1)
                                    lvSubItems(1) = lvItems(i)
                                    Dim liTemp As New ListViewItem(lvSubItems)
                                    lvListSelector.Items.Add(liTemp)
                                Next
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                                lvListSelector.ItemSelectAndFocus(0)

                            Case PropertyOrder.BestandNaam
                                Dim lvItems(1) As String
                                Dim lvSubItems(1) As String
                                lvItems(0) = "Bestand in huidige map kopiëren..."
                                lvItems(1) = "Bestand in huidige map hernoemen..."
                                For i As Integer = 0 To lvItems.GetUpperBound(0)
                                    lvSubItems(0) = CStr(i + 1)
                                    lvSubItems(1) = lvItems(i)
                                    Dim liTemp As New ListViewItem(lvSubItems)
                                    lvListSelector.Items.Add(liTemp)
                                Next

                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                                lvListSelector.ItemSelectAndFocus(0)

                            ' Three entries in the order lvListSelector_SetItem expects: 1 clears
                            ' BasisTabel, 2 sets Samenstelling and 3 sets Nutriënten.
                            Case PropertyOrder.BasisTabel
                                Dim lvSubItems(1) As String
                                lvSubItems(0) = "1"
                                lvSubItems(1) = "<Geen>"
                                Dim liTemp As New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "2"
                                lvSubItems(1) = "Samenstelling"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvSubItems(0) = "3"
                                lvSubItems(1) = "Nutriënten"
                                liTemp = New ListViewItem(lvSubItems)
                                lvListSelector.Items.Add(liTemp)
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                                'Afhankelijk van de waarde een waarde selecteren
                                If LayoutGlobal.BasisTabel = "" Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                ElseIf LayoutGlobal.BasisTabel = "Samenstelling" Then
                                    lvListSelector.ItemSelectAndFocus(1)
                                ElseIf LayoutGlobal.BasisTabel = "Nutriënten" Then
                                    lvListSelector.ItemSelectAndFocus(2)
                                ElseIf LayoutGlobal.BasisTabel = "DocEigenschappen" Then
                                    lvListSelector.ItemSelectAndFocus(3)
                                End If

                            ' Same Ja/Nee order as the column flags; entry 1 stores True.
                            Case PropertyOrder.KoppenOnderdrukken
                                Dim lvItems(1) As String
                                Dim lvSubItems(1) As String
                                lvItems(0) = "Ja"
                                lvItems(1) = "Nee"
                                For i As Integer = 0 To lvItems.GetUpperBound(0)
                                    lvSubItems(0) = CStr(i + 1)
                                    lvSubItems(1) = lvItems(i)
                                    Dim liTemp As New ListViewItem(lvSubItems)
                                    lvListSelector.Items.Add(liTemp)
                                Next
                                lvListSelector.Visible = True
                                tool_editor_description.Visible = False
                                txtRTBox.Visible = False

                                If LayoutGlobal.KoppenOnderdrukken = True Then
                                    lvListSelector.ItemSelectAndFocus(0)
                                Else
                                    lvListSelector.ItemSelectAndFocus(1)
                                End If
                            ' The selection expression is shown and edited in the script box the
                            ' same way as a column's link expression. txtRTBox_TextChanged saves
                            ' it to SelectieExpressie.
                            Case PropertyOrder.SelectieQuery
                                If lvListSelector.Visible = True Then lvListSelector.Visible = False
                                tool_label_editor_description.Text = "Script Editor"
                                tool_editor_description.Visible = True
                                txtRTBox.Visible = True
                                txtRTBox.Rtf = Colorizer.ColorizeAll(LayoutGlobal.SelectieExpressie, vbLf)
                            ' Only TabelTitel (row index 3) reaches this Case. It brings the empty
                            ' list back if the script box was showing, because the title is typed
                            ' in the value cell.
                            Case Else
                                If lvListSelector.Visible = False Then
                                    lvListSelector.Visible = True
                                    txtRTBox.Visible = False
                                End If
                                tool_editor_description.Visible = False
                        End Select

                        'Tonen van Nieuw veld Properties
                    Case PropertyBoxType.LayoutNewField
                        Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0) + 1
                        Dim ObjectIndex As Integer = lvObj.SelectedIndices(0) + 1
                        Dim LayoutDesigner As New cls_LayoutDesigner
                        ' Reads the new field's definition from the global Layout_NieuwVeld. Soort
                        ' is 1 for the base field and 2 for the link field, as set from lvObj.
                        ' Unlike the other modes, nothing here changes which value pane is
                        ' visible.
                        Dim LayoutDefinition As Struc_Layout_NieuwVeld = Layout_NieuwVeld
                        Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                        lvListSelector.Items.Clear()
                        Select Case PropertyIndex
                            Case PropertyOrder.AddVeldNaam
                                ' A base field (Soort 1, no link table) gets the names of the base
                                ' table. A link field (Soort 2) gets the names of its link table.
                                ' Any other combination, including no base table, leaves the list
                                ' empty.
                                If LayoutDefinition.LinkMetTabel = "" Then
                                    If LayoutDefinition.Soort = 1 And LayoutGlobal.BasisTabel = "Samenstelling" Then
                                        Dim lvItems(12) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "RegelNr"
                                        lvItems(1) = "ProductCode"
                                        lvItems(2) = "Omschrijving"
                                        lvItems(3) = "St"
                                        lvItems(4) = "HvUsr"
                                        lvItems(5) = "HvUsrT"
                                        lvItems(6) = "Min"
                                        lvItems(7) = "Actief1"
                                        lvItems(8) = "Max"
                                        lvItems(9) = "Actief2"
                                        lvItems(10) = "HvOpt"
                                        lvItems(11) = "HvOptT"
                                        lvItems(12) = "Eenheid"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                        Next
                                    ElseIf LayoutDefinition.Soort = 1 And LayoutGlobal.BasisTabel = "Nutriënten" Then
                                        Dim lvItems(10) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "RegelNr"
                                        lvItems(1) = "NutrientCode"
                                        lvItems(2) = "Omschrijving"
                                        lvItems(3) = "Min"
                                        lvItems(4) = "Actief1"
                                        lvItems(5) = "Max"
                                        lvItems(6) = "Actief2"
                                        lvItems(7) = "HvAna"
                                        lvItems(8) = "HvUsrT"
                                        lvItems(9) = "HvOptT"
                                        lvItems(10) = "Eenheid"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                        Next
                                    End If
                                Else
                                    If Layout_NieuwVeld.Soort = 2 And LayoutDefinition.LinkMetTabel = "Samenstelling" Then
                                        Dim lvItems(12) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "RegelNr"
                                        lvItems(1) = "ProductCode"
                                        lvItems(2) = "Omschrijving"
                                        lvItems(3) = "St"
                                        lvItems(4) = "HvUsr"
                                        lvItems(5) = "HvUsrT"
                                        lvItems(6) = "Min"
                                        lvItems(7) = "Actief1"
                                        lvItems(8) = "Max"
                                        lvItems(9) = "Actief2"
                                        lvItems(10) = "HvOpt"
                                        lvItems(11) = "HvOptT"
                                        lvItems(12) = "Eenheid"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                        Next
                                    ElseIf Layout_NieuwVeld.Soort = 2 And LayoutDefinition.LinkMetTabel = "Nutriënten" Then
                                        Dim lvItems(10) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "RegelNr"
                                        lvItems(1) = "NutrientCode"
                                        lvItems(2) = "Omschrijving"
                                        lvItems(3) = "Min"
                                        lvItems(4) = "Actief1"
                                        lvItems(5) = "Max"
                                        lvItems(6) = "Actief2"
                                        lvItems(7) = "HvAna"
                                        lvItems(8) = "HvUsrT"
                                        lvItems(9) = "HvOptT"
                                        lvItems(10) = "Eenheid"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If VB.Left(LayoutDefinition.Veldnaam, 1) = "@" Then
                                                If LayoutDefinition.Veldnaam = "@" & lvItems(i) Then
                                                    lvListSelector.ItemSelectAndFocus(i)
                                                End If
                                            Else
                                                If LayoutDefinition.Veldnaam = lvItems(i) Then
                                                    lvListSelector.ItemSelectAndFocus(i)
                                                End If
                                            End If
                                        Next
                                    ElseIf Layout_NieuwVeld.Soort = 2 And LayoutDefinition.LinkMetTabel = "DocEigenschappen" Then
                                        Dim lvItems(1) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "Beschrijving1"
                                        lvItems(1) = "Beschrijving2"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If VB.Left(LayoutDefinition.Veldnaam, 1) = "@" Then
                                                If LayoutDefinition.Veldnaam = "@" & lvItems(i) Then
                                                    lvListSelector.ItemSelectAndFocus(i)
                                                End If
                                            Else
                                                If LayoutDefinition.Veldnaam = lvItems(i) Then
                                                    lvListSelector.ItemSelectAndFocus(i)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Case PropertyOrder.AddDuplicaatVan
                                ' Only a base field can duplicate. Its list starts with "<Geen>"
                                ' followed by the base table's names, which lvListSelector_SetItem
                                ' reads as entry 1 meaning no source. Every other case gets
                                ' "<Geen>" alone.
                                If LayoutDefinition.Soort = 1 And LayoutGlobal.BasisTabel = "Samenstelling" Then
                                    Dim lvItems(13) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    lvItems(1) = "RegelNr"
                                    lvItems(2) = "ProductCode"
                                    lvItems(3) = "Omschrijving"
                                    lvItems(4) = "St"
                                    lvItems(5) = "HvUsr"
                                    lvItems(6) = "HvUsrT"
                                    lvItems(7) = "Min"
                                    lvItems(8) = "Actief1"
                                    lvItems(9) = "Max"
                                    lvItems(10) = "Actief2"
                                    lvItems(11) = "HvOpt"
                                    lvItems(12) = "HvOptT"
                                    lvItems(13) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutDefinition.DuplicaatVanVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                ElseIf LayoutDefinition.Soort = 1 And LayoutGlobal.BasisTabel = "Nutriënten" Then
                                    Dim lvItems(11) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    lvItems(1) = "RegelNr"
                                    lvItems(2) = "NutrientCode"
                                    lvItems(3) = "Omschrijving"
                                    lvItems(4) = "Min"
                                    lvItems(5) = "Actief1"
                                    lvItems(6) = "Max"
                                    lvItems(7) = "Actief2"
                                    lvItems(8) = "HvAna"
                                    lvItems(9) = "HvUsrT"
                                    lvItems(10) = "HvOptT"
                                    lvItems(11) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutDefinition.DuplicaatVanVeld = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                Else
                                    Dim lvItems(0) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                    Next
                                End If
                            Case PropertyOrder.AddLinkedTabel
                                ' Soort 1 offers only "<Geen>". Soort 2 offers "<Geen>", the main
                                ' table that is not the base, and DocEigenschappen. With no base
                                ' table set, Soort 2 gets an empty list.
                                If Layout_NieuwVeld.Soort = 1 Then
                                    Dim lvItems(0) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                    Next
                                ElseIf Layout_NieuwVeld.Soort = 2 Then
                                    If LayoutGlobal.BasisTabel = "Samenstelling" Then
                                        Dim lvItems(2) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "<Geen>"
                                        lvItems(1) = "Nutriënten"
                                        lvItems(2) = "DocEigenschappen"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                        Next
                                    ElseIf LayoutGlobal.BasisTabel = "Nutriënten" Then
                                        Dim lvItems(2) As String
                                        Dim lvSubItems(1) As String
                                        lvItems(0) = "<Geen>"
                                        lvItems(1) = "Samenstelling"
                                        lvItems(2) = "DocEigenschappen"
                                        For i As Integer = 0 To lvItems.GetUpperBound(0)
                                            lvSubItems(0) = CStr(i + 1)
                                            lvSubItems(1) = lvItems(i)
                                            Dim liTemp As New ListViewItem(lvSubItems)
                                            lvListSelector.Items.Add(liTemp)
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                        Next
                                    End If
                                End If

                            Case PropertyOrder.AddLinkedVeld
                                ' Soort 2 with a link table gets that table's names. Anything else
                                ' gets only "<Geen>". lvListSelector_SetItem stores the chosen
                                ' entry's text as LinkMetVeld.
                                If LayoutDefinition.Soort = 2 And LayoutDefinition.LinkMetTabel = "Samenstelling" Then
                                    Dim lvItems(12) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "ProductCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "St"
                                    lvItems(4) = "HvUsr"
                                    lvItems(5) = "HvUsrT"
                                    lvItems(6) = "Min"
                                    lvItems(7) = "Actief1"
                                    lvItems(8) = "Max"
                                    lvItems(9) = "Actief2"
                                    lvItems(10) = "HvOpt"
                                    lvItems(11) = "HvOptT"
                                    lvItems(12) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                ElseIf LayoutDefinition.Soort = 2 And LayoutDefinition.LinkMetTabel = "Nutriënten" Then
                                    Dim lvItems(10) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "RegelNr"
                                    lvItems(1) = "NutrientCode"
                                    lvItems(2) = "Omschrijving"
                                    lvItems(3) = "Min"
                                    lvItems(4) = "Actief1"
                                    lvItems(5) = "Max"
                                    lvItems(6) = "Actief2"
                                    lvItems(7) = "HvAna"
                                    lvItems(8) = "HvUsrT"
                                    lvItems(9) = "HvOptT"
                                    lvItems(10) = "Eenheid"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If VB.Left(LayoutDefinition.Veldnaam, 1) = "@" Then
                                            If LayoutDefinition.Veldnaam = "@" & lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        Else
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        End If
                                    Next
                                ElseIf LayoutDefinition.Soort = 2 And LayoutDefinition.LinkMetTabel = "DocEigenschappen" Then
                                    Dim lvItems(1) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "Beschrijving1"
                                    lvItems(1) = "Beschrijving2"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If VB.Left(LayoutDefinition.Veldnaam, 1) = "@" Then
                                            If LayoutDefinition.Veldnaam = "@" & lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        Else
                                            If LayoutDefinition.Veldnaam = lvItems(i) Then
                                                lvListSelector.ItemSelectAndFocus(i)
                                            End If
                                        End If
                                    Next
                                Else
                                    Dim lvItems(0) As String
                                    Dim lvSubItems(1) As String
                                    lvItems(0) = "<Geen>"
                                    For i As Integer = 0 To lvItems.GetUpperBound(0)
                                        lvSubItems(0) = CStr(i + 1)
                                        lvSubItems(1) = lvItems(i)
                                        Dim liTemp As New ListViewItem(lvSubItems)
                                        lvListSelector.Items.Add(liTemp)
                                        If LayoutDefinition.Veldnaam = lvItems(i) Then lvListSelector.ItemSelectAndFocus(i)
                                    Next
                                End If
                        End Select
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks the mouse as held for the key handlers. When LvProperties.NonClientAreaHitTest is True
    ''' for the press point, the value list is emptied so no choices for the old row stay visible.
    ''' </summary>
    Private Sub LvProperties_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LvProperties.MouseDown
        bLvPropertiesMouseIsDown = True
        If LvProperties.NonClientAreaHitTest(e.X, e.Y) Then
            lvListSelector.Items.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Clears the held flag. With no row selected the value list is emptied; otherwise the row is
    ''' focused again and its value cell (column 2) is opened, so a click anywhere on a row lands in
    ''' its value.
    ''' </summary>
    Private Sub LvProperties_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LvProperties.MouseUp
        bLvPropertiesMouseIsDown = False
        If LvProperties.SelectedIndices.Count = 0 Then
            lvListSelector.Items.Clear()
        Else
            Dim lgnItem As Integer = LvProperties.SelectedIndices(0)
            LvProperties.ItemSelectAndFocus(lgnItem)
            LvProperties.ActivateEditMode(2)
        End If
    End Sub
    ''' <summary>
    ''' With the mouse held and the editor on column 2, every key is swallowed. Otherwise the arrow
    ''' keys, Space and F2 are handled here instead of by the list, so the editor moves between
    ''' value cells rather than the list changing its own selection.
    ''' </summary>
    Private Sub LvProperties_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LvProperties.KeyDown
        'Voorkom highlight van andere kolommen dan de waarde kolom
        If bLvPropertiesMouseIsDown = True Then
            If LvProperties.GetEditBoxSubItemIndex = 2 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        'Voorkom verspringen van ListViewEditable bij Prior, Next, End en Home
        Try
            ' With no selected row SelectedItems(0) throws, the Catch ends the handler, and the
            ' key then gets the list's default handling.
            Dim I As Integer = LvProperties.SelectedItems(0).Index
            Dim CurrentColIndex As Integer = LvProperties.GetEditBoxSubItemIndex
            Select Case e.KeyCode
                Case Keys.Right
                    e.Handled = True
                    ' Right moves to the column returned by gfunc_LV_Get_NextZeroSizeCol and Left
                    ' to the one from gfunc_LV_Get_PrevZeroSizeCol. SetNav then places the editor
                    ' there.
                    CurrentColIndex = (gfunc_LV_Get_NextZeroSizeCol(LvProperties, CurrentColIndex))
                    LvProperties.SetNav(CurrentColIndex)
                Case Keys.Left
                    e.Handled = True
                    CurrentColIndex = (gfunc_LV_Get_PrevZeroSizeCol(LvProperties, CurrentColIndex))
                    LvProperties.SetNav(CurrentColIndex)
                Case Keys.Up
                    e.Handled = True
                    Dim lgnItem As Integer = LvProperties.SelectedIndices(0)
                    ' Up and Down move one row and reopen column 2, staying on the same row at
                    ' either end: Up on row 0 stays on row 0, and Down on the last of six rows
                    ' (row 5) stays on row 5.
                    If lgnItem > 0 Then
                        LvProperties.ItemSelectAndFocus(lgnItem - 1)
                        LvProperties.ActivateEditMode(2)
                    Else
                        LvProperties.ItemSelectAndFocus(lgnItem)
                        LvProperties.ActivateEditMode(2)
                    End If
                Case Keys.Down
                    e.Handled = True
                    Dim lgnItem As Integer = LvProperties.SelectedIndices(0)
                    If lgnItem < LvProperties.Items.Count - 1 Then
                        LvProperties.ItemSelectAndFocus(lgnItem + 1)
                        LvProperties.ActivateEditMode(2)
                    Else
                        LvProperties.ItemSelectAndFocus(lgnItem)
                        LvProperties.ActivateEditMode(2)
                    End If
                Case Keys.Space
                    e.Handled = True
                    LvProperties.SetNav(CurrentColIndex)
                ' These four keys match a Case with no body, so e.Handled stays False and the
                ' list's default handling for them runs.
                Case Keys.Prior
                Case Keys.Next
                Case Keys.End
                Case Keys.Home
                ' F2 opens the editor on the current column instead of forcing column 2.
                Case Keys.F2
                    e.Handled = True
                    LvProperties.ActivateEditMode(CurrentColIndex)
            End Select
        Catch mierror As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same mouse-held guard as KeyDown. Afterwards the selected row is cleared and added again so
    ''' it stays the only selection, and column 2 is reopened, which keeps the editor on the value
    ''' after any key.
    ''' </summary>
    Private Sub LvProperties_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LvProperties.KeyUp
        'Voorkom highlight van andere kolommen dan de waarde kolom
        If bLvPropertiesMouseIsDown = True Then
            If LvProperties.GetEditBoxSubItemIndex = 2 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        If LvProperties.SelectedIndices.Count <> 0 Then
            Dim selRowIndex As Integer = LvProperties.SelectedIndices(0)
            LvProperties.SelectedIndices.Clear()
            LvProperties.SelectedIndices.Add(selRowIndex)
            LvProperties.ActivateEditMode(2)
        End If
    End Sub
    ''' <summary>
    ''' Stores the typed value of the edited row for the current mode, then raises
    ''' PropertyBoxPropertyValueChanged. The one exception is the empty-Veldnaam path, which exits
    ''' before the event. Rows missing from a mode's inner Select are not stored, but the event is
    ''' still raised.
    ''' </summary>
    Private Sub LvProperties_EditBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvProperties.EditBoxChanged
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                ' Column mode reads LvProperties.SelectedIndices(0) and lvObj.SelectedIndices(0)
                ' without checking them, so an edit needs both a property row and a column row
                ' selected.
                Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0)
                Dim ColumnIndexPosition As Integer = LvProperties.GetEditBoxSubItemIndex()
                Dim ObjectIndex As Integer = lvObj.SelectedIndices(0) + 1
                Dim LayoutDesigner As New cls_LayoutDesigner
                Dim LayoutColumn As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(ObjectIndex)
                Dim sValue As String = LvProperties.Items(PropertyIndex).SubItems(ColumnIndexPosition).Text
                Dim selRowIndex As Integer = PropertyIndex + 1
                Select Case selRowIndex
                    Case PropertyOrder.Veldnaam
                        ' Clearing the name stores nothing; the field list is only redrawn from
                        ' the stored data.
                        If Trim(sValue) = "" Then
                            'Geinde met veldnaam wissen...
                            PropertyBoxUpdateFields()
                            Exit Sub
                        Else
                            ' The typed name is looked up with @ first, then without. If the index
                            ' found is another column, a message is shown and nothing is stored.
                            ' For example, typing "Min" on column 3 while column 5 holds "@Min"
                            ' finds 5, which is not 3, and is rejected; finding column 3 itself is
                            ' accepted.
                            Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName("@" & Trim(sValue))
                            If ItemIndex = 0 Then
                                ItemIndex = LayoutDesigner.FindFieldByName(Trim(sValue))
                            End If
                            If ItemIndex <> 0 And ItemIndex <> ObjectIndex Then
                                MsgBox("De variabele wordt al gebruikt door een andere eigenschap.", MsgBoxStyle.OkOnly, "Ongeldige veldnaam")
                            Else
                                ' Typed names are always stored with @, which
                                ' PropertyBoxUpdateFields then shows as a variable without the
                                ' marker.
                                LayoutColumn.Veldnaam = "@" & Trim(sValue)
                                LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                            End If
                            PropertyBoxUpdateFields()
                        End If
                    Case PropertyOrder.DuplicaatVan
                        ' Stored trimmed and written back through LayoutColumnSet, followed by a
                        ' rebuild of lvObj. The property rows are left as they are because the
                        ' edit box already shows the new value.
                        LayoutColumn.DuplicaatVanVeld = Trim(sValue)
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                    Case PropertyOrder.DisplayVeldnaam
                        LayoutColumn.DisplayVeldnaam = Trim(sValue)
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                    Case PropertyOrder.TabelKopSektie
                        LayoutColumn.KopSektieTekst = Trim(sValue)
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                End Select
            Case PropertyBoxType.LayoutDefintionFiles
                Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0)
                Dim ColumnIndexPosition As Integer = LvProperties.GetEditBoxSubItemIndex()
                ' Files mode tolerates a missing file selection: with none, ObjectIndex becomes 0
                ' + 1 = 1. Only TabelTitel is stored, untrimmed, through LayoutGlobalSet.
                Dim ObjectIndex As Integer = If(lvObj.SelectedIndices.Count > 0, lvObj.SelectedIndices(0), 0) + 1
                Dim LayoutDesigner As New cls_LayoutDesigner
                Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                Dim sValue As String = LvProperties.Items(PropertyIndex).SubItems(ColumnIndexPosition).Text
                Dim selRowIndex As Integer = PropertyIndex + 1
                Select Case selRowIndex
                    Case PropertyOrder.TabelTitel
                        LayoutGlobal.Titel = sValue
                        LayoutDesigner.LayoutGlobalSet(LayoutGlobal)
                End Select
            Case PropertyBoxType.LayoutNewField
                Dim PropertyIndex As Integer = LvProperties.SelectedIndices(0)
                Dim ColumnIndexPosition As Integer = LvProperties.GetEditBoxSubItemIndex()
                Dim ObjectIndex As Integer = lvObj.SelectedIndices(0) + 1
                Dim LayoutDesigner As New cls_LayoutDesigner
                Dim sValue As String = LvProperties.Items(PropertyIndex).SubItems(ColumnIndexPosition).Text
                Dim selRowIndex As Integer = PropertyIndex + 1
                Select Case selRowIndex
                    Case PropertyOrder.AddVeldNaam
                        ' For a new field the typed text goes straight into
                        ' Layout_NieuwVeld.Veldnaam, untrimmed and without @. No duplicate check
                        ' runs here, unlike the column mode above.
                        Layout_NieuwVeld.Veldnaam = sValue
                End Select
        End Select

        RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Moves to the next row and reopens its value cell. On the last row it stays and reopens the
    ''' same cell.
    ''' </summary>
    Private Sub LvProperties_NextRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvProperties.NextRowRequested
        'Ga naar de volgende veld in Values
        Dim lgnItem As Integer = LvProperties.SelectedIndices(0)
        If lgnItem < LvProperties.Items.Count - 1 Then
            LvProperties.ItemSelectAndFocus(lgnItem + 1)
            LvProperties.ActivateEditMode(2)
        Else
            LvProperties.ItemSelectAndFocus(lgnItem)
            LvProperties.ActivateEditMode(2)
        End If
    End Sub
    ''' <summary>
    ''' Moves to the previous row and reopens its value cell. On row 0 it stays put.
    ''' </summary>
    Private Sub LvProperties_PreviousRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvProperties.PreviousRowRequested
        'Ga naar de vorige veld in Values
        Dim lgnItem As Integer = LvProperties.SelectedIndices(0)
        If lgnItem > 0 Then
            LvProperties.ItemSelectAndFocus(lgnItem - 1)
            LvProperties.ActivateEditMode(2)
        Else
            LvProperties.ItemSelectAndFocus(lgnItem)
            LvProperties.ActivateEditMode(2)
        End If
    End Sub

    ''' <summary>
    ''' A click on an entry commits it at once through lvListSelector_SetItem.
    ''' </summary>
    Private Sub lvListSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvListSelector.Click
        lvListSelector_SetItem()
    End Sub

    ''' <summary>
    ''' A press for which lvListSelector.NonClientAreaHitTest is True empties the list. If a Click
    ''' follows, lvListSelector_SetItem finds no selected entry and exits at its Try.
    ''' </summary>
    Private Sub lvListSelector_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvListSelector.MouseDown
        If lvListSelector.NonClientAreaHitTest(e.X, e.Y) Then
            lvListSelector.Items.Clear()
        End If
    End Sub
    Private Sub lvListSelector_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles lvListSelector.KeyPress
        'Enter reageren; de Enter is weer nodig voor het OK'en van bijv. een nieuw item uit
        'de auto complete list.
        If E.KeyChar = ChrW(Keys.Return) Then
            ' Marking Enter handled stops further key processing, so the keystroke only commits
            ' the selected entry.
            E.Handled = True
            lvListSelector_SetItem()
        End If
    End Sub
    ''' <summary>
    ''' Commits the chosen lvListSelector entry to the property selected in LvProperties, for the
    ''' object selected in lvObj. All three selections must exist; a missing one makes
    ''' SelectedIndices(0) throw and the Try exits. Positions are one-based, so the entry order
    ''' built in LvProperties_SelectedIndexChanged maps straight to values; for TabelVerbergen,
    ''' entry 1 (Ja) stores True. Public, so the host can commit the current entry itself.
    ''' </summary>
    Public Sub lvListSelector_SetItem()
        Select Case mIntPropertySet
            Case PropertyBoxType.LayoutCollumnProperties
                Dim listSelectorIndex As Integer = 0
                Dim PropertyIndex As Integer = 0
                Dim ObjectIndex As Integer = 0
                'eerst controleren of zowel de list selector als de item list een selectie hebben
                Try
                    listSelectorIndex = lvListSelector.SelectedIndices(0) + 1
                    PropertyIndex = LvProperties.SelectedIndices(0) + 1
                    ObjectIndex = lvObj.SelectedIndices(0) + 1
                Catch ex As Exception
                    'voer geen select uit omdat er niets geselecteerd is
                    Exit Sub
                End Try
                'de list selector en de item selector hebben zojuist een doelwaarde aangeleverd
                'Als de property index een wijziging is die uit de database moet worden meegenomen 
                'wordt van hier uit een change event gefired.
                Dim LayoutDesigner As New cls_LayoutDesigner
                Dim LayoutColumn As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(ObjectIndex)
                ' LayoutColumnVergelijk is read before any change. At the end of each Case the
                ' edited field is compared with it to decide whether
                ' PropertyBoxPropertyValueChanged is raised.
                Dim LayoutColumnVergelijk As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(ObjectIndex)
                Select Case PropertyIndex
                    Case PropertyOrder.Veldnaam
                        '-------------------------------------------------------------------------------
                        If LayoutColumn.LinkMetTabel = "" Then
                            LayoutColumn.Veldnaam = Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text)
                            LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        Else
                            Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName("@" & Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text))
                            If ItemIndex = 0 Then
                                ItemIndex = LayoutDesigner.FindFieldByName(Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text))
                            End If
                            If ItemIndex <> 0 And ItemIndex <> ObjectIndex Then
                                MsgBox("De variabele wordt al gebruikt door een andere eigenschap.", MsgBoxStyle.OkOnly, "Ongeldige veldnaam")
                            Else
                                LayoutColumn.Veldnaam = "@" & Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text)
                                LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                            End If
                        End If
                        ' Rebuild order: lvObj first, then the property rows for ObjectIndex, then
                        ' the value list is cleared so the old choices disappear. The event fires
                        ' only when Veldnaam actually changed, so picking the current value again
                        ' stays silent.
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        If LayoutColumnVergelijk.Veldnaam <> LayoutColumn.Veldnaam Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If
                        '------------------
                    Case PropertyOrder.DuplicaatVan
                        '-------------------------------------------------------------------------------
                        If listSelectorIndex > 1 Then
                            LayoutColumn.DuplicaatVanVeld = Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text)
                            Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName(LayoutColumn.DuplicaatVanVeld)
                            If ItemIndex > 0 Then
                                'Afhankelijk van de naam een nieuwe veldnaam verzinnen
                                Dim iValue As Integer = 1
                                Dim sValue As String = "_" & CStr(iValue)
                                Do While LayoutDesigner.FindFieldByName(LayoutColumn.DuplicaatVanVeld & sValue) > 0
                                    iValue += 1
                                    sValue = "_" & CStr(iValue)
                                Loop
                                LayoutColumn.Veldnaam = LayoutColumn.DuplicaatVanVeld & sValue
                            End If
                        Else
                            ' Removing the duplicate: the column takes back its source name only
                            ' if no field has that name yet. Otherwise a message is shown and
                            ' DuplicaatVanVeld is kept, so the duplicate link stays. With no
                            ' source set, DuplicaatVanVeld simply stays empty.
                            Dim bErrorOccured As Boolean = False
                            If LayoutColumn.DuplicaatVanVeld <> "" Then
                                Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName(LayoutColumn.DuplicaatVanVeld)
                                If ItemIndex = 0 Then
                                    LayoutColumn.Veldnaam = LayoutColumn.DuplicaatVanVeld
                                Else
                                    bErrorOccured = True
                                    MsgBox("Het is niet mogelijk om de definitie terug te zetten omdat deze al bestaat.", MsgBoxStyle.OkOnly, "Dubbele definitie")
                                End If
                            End If
                            If bErrorOccured = False Then
                                LayoutColumn.DuplicaatVanVeld = ""
                            End If
                        End If
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        ' Only DuplicaatVanVeld is compared, so a changed Veldnaam alone, such as
                        ' a new numbered suffix, does not raise the event.
                        If LayoutColumnVergelijk.DuplicaatVanVeld <> LayoutColumn.DuplicaatVanVeld Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If
                        '------------------

                    Case PropertyOrder.TabelVerbergen
                        ' Entry 1 (Ja) hides the column; entry 2 (Nee) or any other shows it.
                        If listSelectorIndex = 1 Then
                            LayoutColumn.VeldVerbergen = True
                        Else
                            LayoutColumn.VeldVerbergen = False
                        End If
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        If LayoutColumnVergelijk.VeldVerbergen <> LayoutColumn.VeldVerbergen Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                    ' Entry 1 clears the link. Any other entry stores the table name shown in the
                    ' selected item and clears DuplicaatVanVeld, matching the DuplicaatVan list,
                    ' which offers a linked column only "<Geen>".
                    Case PropertyOrder.TabelLinkedTabel
                        '-------------------------------------------------------------------------------
                        If listSelectorIndex = 1 Then
                            LayoutColumn.LinkMetTabel = ""
                        Else
                            LayoutColumn.LinkMetTabel = lvListSelector.SelectedItems(0).SubItems(1).Text
                            LayoutColumn.DuplicaatVanVeld = ""
                        End If
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()

                        If LayoutColumnVergelijk.LinkMetTabel <> LayoutColumn.LinkMetTabel Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                    Case PropertyOrder.TabelLinkedVeld

                        '-------------------------------------------------------------------------------
                        LayoutColumn.LinkMetVeld = Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text)
                        ' The trimmed field name is written back, then lvObj is rebuilt so its
                        ' field column shows the new link field.
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        If LayoutColumnVergelijk.LinkMetVeld <> LayoutColumn.LinkMetVeld Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                    ' These rows are never set from the list. The link expression is saved by
                    ' txtRTBox_TextChanged, and the title and section text by
                    ' LvProperties_EditBoxChanged.
                    Case PropertyOrder.LinkExpressie
                    Case PropertyOrder.DisplayVeldnaam
                    Case PropertyOrder.TabelKopSektie

                    Case PropertyOrder.DetailDataNiveau
                        '-------------------------------------------------------------------------------
                        If listSelectorIndex = 1 Then
                            LayoutColumn.DetailDataNiveau = True
                        Else
                            LayoutColumn.DetailDataNiveau = False
                        End If
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        If LayoutColumnVergelijk.DetailDataNiveau <> LayoutColumn.DetailDataNiveau Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                    Case PropertyOrder.TabelEenheidAchterWaarde
                        ' Entry 1 (Ja) stores True; any other entry stores False.
                        If listSelectorIndex = 1 Then
                            LayoutColumn.EenheidAchterWaarde = True
                        Else
                            LayoutColumn.EenheidAchterWaarde = False
                        End If
                        LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                        PropertyBoxUpdateFields()
                        PropertyBoxUpdateFieldsProperties(ObjectIndex)
                        lvListSelector.Items.Clear()
                        If LayoutColumnVergelijk.EenheidAchterWaarde <> LayoutColumn.EenheidAchterWaarde Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If


                End Select
            ' Only KoppenOnderdrukken and BasisTabel are stored from the list in this mode. A file
            ' must still be selected in lvObj, or the Try exits, even though the values come from
            ' LayoutGlobalGet.
            Case PropertyBoxType.LayoutDefintionFiles
                Dim listSelectorIndex As Integer = 0
                Dim PropertyIndex As Integer = 0
                Dim ObjectIndex As Integer = 0
                'eerst controleren of zowel de list selector als de item list een selectie hebben
                Try
                    listSelectorIndex = lvListSelector.SelectedIndices(0) + 1
                    PropertyIndex = LvProperties.SelectedIndices(0) + 1
                    ObjectIndex = lvObj.SelectedIndices(0) + 1
                Catch ex As Exception
                    'voer geen select uit omdat er niets geselecteerd is
                    Exit Sub
                End Try
                'de list selector en de item selector hebben zojuist een doelwaarde aangeleverd
                'Als de property index een wijziging is die uit de database moet worden meegenomen 
                'wordt van hier uit een change event gefired.
                Dim LayoutDesigner As New cls_LayoutDesigner
                Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                ' LayoutTemp is read before any change and compared afterwards to decide whether
                ' PropertyBoxPropertyValueChanged is raised.
                Dim LayoutTemp As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                Select Case PropertyIndex
                    Case PropertyOrder.KoppenOnderdrukken
                        If listSelectorIndex = 1 Then
                            LayoutGlobal.KoppenOnderdrukken = True
                        Else
                            LayoutGlobal.KoppenOnderdrukken = False
                        End If
                        LayoutDesigner.LayoutGlobalSet(LayoutGlobal)
                        ' Only the layout rows are refreshed; the file list in lvObj is left as it
                        ' is.
                        PropertyBoxUpdateLayoutProperties()
                        lvListSelector.Items.Clear()
                        If LayoutTemp.KoppenOnderdrukken <> LayoutGlobal.KoppenOnderdrukken Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                    Case PropertyOrder.BasisTabel
                        ' Entry 1 clears BasisTabel, entry 2 sets Samenstelling and entry 3 sets
                        ' Nutriënten. Any higher entry leaves BasisTabel unchanged, although the
                        ' value is still written back.
                        If listSelectorIndex = 1 Then
                            LayoutGlobal.BasisTabel = ""
                        ElseIf listSelectorIndex = 2 Then
                            LayoutGlobal.BasisTabel = "Samenstelling"
                        ElseIf listSelectorIndex = 3 Then
                            LayoutGlobal.BasisTabel = "Nutriënten"
                        End If
                        LayoutDesigner.LayoutGlobalSet(LayoutGlobal)
                        PropertyBoxUpdateLayoutProperties()
                        lvListSelector.Items.Clear()
                        If LayoutTemp.BasisTabel <> LayoutGlobal.BasisTabel Then
                            RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                        End If

                End Select
            ' Changes go to the global Layout_NieuwVeld and only its property rows are refreshed.
            ' No PropertyBoxPropertyValueChanged is raised in this mode.
            Case PropertyBoxType.LayoutNewField
                Dim listSelectorIndex As Integer = 0
                Dim PropertyIndex As Integer = 0
                Dim ObjectIndex As Integer = 0
                'eerst controleren of zowel de list selector als de item list een selectie hebben
                Try
                    listSelectorIndex = lvListSelector.SelectedIndices(0) + 1
                    PropertyIndex = LvProperties.SelectedIndices(0) + 1
                    ObjectIndex = lvObj.SelectedIndices(0) + 1
                Catch ex As Exception
                    'voer geen select uit omdat er niets geselecteerd is
                    Exit Sub
                End Try
                'de list selector en de item selector hebben zojuist een doelwaarde aangeleverd
                'Als de property index een wijziging is die uit de database moet worden meegenomen 
                'wordt van hier uit een change event gefired
                Dim LayoutDesigner As New cls_LayoutDesigner
                Select Case PropertyIndex
                    Case PropertyOrder.AddVeldNaam
                        ' Stored exactly as the picked text: untrimmed, without @, and without a
                        ' duplicate check.
                        Layout_NieuwVeld.Veldnaam = lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text
                        PropertyBoxUpdateNewFieldProperties()
                        lvListSelector.Items.Clear()

                    Case PropertyOrder.AddDuplicaatVan
                        ' Works on a local copy held in LayoutDefinition and assigns it back to
                        ' Layout_NieuwVeld once all branches are done.
                        Dim LayoutDefinition As Struc_Layout_NieuwVeld = Layout_NieuwVeld
                        If listSelectorIndex > 1 Then
                            LayoutDefinition.DuplicaatVanVeld = Trim(lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text)
                            Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName(LayoutDefinition.DuplicaatVanVeld)
                            ' A taken source name gets the first free numbered variant, so source
                            ' "St" with "St" present gives "St_1". A free source name is used as
                            ' it is.
                            If ItemIndex > 0 Then
                                'Afhankelijk van de naam een nieuwe veldnaam verzinnen
                                Dim iValue As Integer = 1
                                Dim sValue As String = "_" & CStr(iValue)
                                Do While LayoutDesigner.FindFieldByName(LayoutDefinition.DuplicaatVanVeld & sValue) > 0
                                    iValue += 1
                                    sValue = "_" & CStr(iValue)
                                Loop
                                LayoutDefinition.Veldnaam = LayoutDefinition.DuplicaatVanVeld & sValue
                            Else
                                LayoutDefinition.Veldnaam = LayoutDefinition.DuplicaatVanVeld
                            End If
                        Else
                            ' Choosing "<Geen>" restores the source name when it is free. When the
                            ' name is taken, both the source and the name are cleared instead of
                            ' showing a message as column mode does.
                            Dim bErrorOccured As Boolean = False
                            If LayoutDefinition.DuplicaatVanVeld <> "" Then
                                Dim ItemIndex As Integer = LayoutDesigner.FindFieldByName(LayoutDefinition.DuplicaatVanVeld)
                                If ItemIndex = 0 Then
                                    LayoutDefinition.Veldnaam = LayoutDefinition.DuplicaatVanVeld
                                Else
                                    bErrorOccured = True
                                    LayoutDefinition.DuplicaatVanVeld = ""
                                    LayoutDefinition.Veldnaam = ""
                                End If
                            End If
                            If bErrorOccured = False Then
                                LayoutDefinition.DuplicaatVanVeld = ""
                            End If
                        End If

                        Layout_NieuwVeld = LayoutDefinition
                        '---------------------------------------------------------------------------
                        PropertyBoxUpdateNewFieldProperties()
                        lvListSelector.Items.Clear()

                    Case PropertyOrder.AddLinkedTabel
                        '-------------------------------------------------------------------------------
                        If listSelectorIndex = 1 Then
                            Layout_NieuwVeld.LinkMetTabel = ""
                        Else
                            Layout_NieuwVeld.LinkMetTabel = lvListSelector.SelectedItems(0).SubItems(1).Text
                        End If
                        PropertyBoxUpdateNewFieldProperties()
                        lvListSelector.Items.Clear()

                    Case PropertyOrder.AddLinkedVeld
                        '-------------------------------------------------------------------------------
                        Layout_NieuwVeld.LinkMetVeld = lvListSelector.Items(listSelectorIndex - 1).SubItems(1).Text
                        PropertyBoxUpdateNewFieldProperties()
                        lvListSelector.Items.Clear()
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Recolors and saves the expression. The outer call sets bIgnoreRTFChanges while
    ''' HandleRTFChange rewrites the box. A TextChanged raised during that rewrite sees True, resets
    ''' it and returns, so each user change recolors once. The flag is then cleared again and the
    ''' text is saved to the property selected in LvProperties.
    ''' </summary>
    Private Sub txtRTBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRTBox.TextChanged
        'De textchanged wordt anders recursief aangeroepen, en dan ook nog eens duizendmaal (1k)
        If bIgnoreRTFChanges Then
            bIgnoreRTFChanges = False
        Else
            bIgnoreRTFChanges = True
            Colorizer.HandleRTFChange(False, txtRTBox)
            bIgnoreRTFChanges = False

            Select Case mIntPropertySet
                Case PropertyBoxType.LayoutCollumnProperties
                    Dim PropertyIndex As Integer = 0
                    Dim ObjectIndex As Integer = 0
                    'eerst controleren of zowel de list selector als de item list een selectie hebben
                    Try
                        ' Column mode needs both a property row and a column selected; otherwise
                        ' the Catch ends the handler after recoloring, without saving.
                        PropertyIndex = LvProperties.SelectedIndices(0) + 1
                        ObjectIndex = lvObj.SelectedIndices(0) + 1
                    Catch ex As Exception
                        'voer geen select uit omdat er niets geselecteerd is
                        Exit Sub
                    End Try
                    'de list selector en de item selector hebben zojuist een doelwaarde aangeleverd
                    'Als de property index een wijziging is die uit de database moet worden meegenomen 
                    'wordt van hier uit een change event gefired.
                    Dim LayoutDesigner As New cls_LayoutDesigner
                    Dim LayoutColumn As Struc_LayoutColumn = LayoutDesigner.LayoutColumnGet(ObjectIndex)
                    Select Case PropertyIndex
                        Case PropertyOrder.LinkExpressie
                            ' The text is written back in both branches, but only a differing text
                            ' raises PropertyBoxPropertyValueChanged. txtRTBox.Text is the plain
                            ' text, so RTF color codes never reach LinkExpressie.
                            If LayoutColumn.LinkExpressie <> txtRTBox.Text Then
                                LayoutColumn.LinkExpressie = txtRTBox.Text
                                LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                                RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                            Else
                                LayoutColumn.LinkExpressie = txtRTBox.Text
                                LayoutDesigner.LayoutColumnSet(ObjectIndex, LayoutColumn)
                            End If
                    End Select

                ' Files mode needs only a selected property row; it does not read lvObj's
                ' selection.
                Case PropertyBoxType.LayoutDefintionFiles
                    Dim PropertyIndex As Integer = 0
                    Try
                        PropertyIndex = LvProperties.SelectedIndices(0) + 1
                    Catch ex As Exception
                        Exit Sub
                    End Try
                    Dim LayoutDesigner As New cls_LayoutDesigner
                    Dim LayoutGlobal As Struc_LayoutGlobal = LayoutDesigner.LayoutGlobalGet()
                    Select Case PropertyIndex
                        Case PropertyOrder.SelectieQuery
                            ' Same compare-then-store pattern as the link expression, applied to
                            ' the layout's SelectieExpressie through LayoutGlobalSet.
                            If LayoutGlobal.SelectieExpressie <> txtRTBox.Text Then
                                LayoutGlobal.SelectieExpressie = txtRTBox.Text
                                LayoutDesigner.LayoutGlobalSet(LayoutGlobal)
                                RaiseEvent PropertyBoxPropertyValueChanged(Me, New System.EventArgs)
                            Else
                                LayoutGlobal.SelectieExpressie = txtRTBox.Text
                                LayoutDesigner.LayoutGlobalSet(LayoutGlobal)
                            End If
                    End Select
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Enter refreshes the colorizer's procedure buffer from the full text, then recolors with True
    ''' instead of the False passed on each TextChanged. The key is not marked handled, so the new
    ''' line is still inserted.
    ''' </summary>
    Private Sub txtRTBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRTBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Colorizer.RefreshProcedureBuffer(txtRTBox.Text)
            Colorizer.HandleRTFChange(True, txtRTBox)
        End If
    End Sub


    ''' <summary>
    ''' Raises the same PropertyBoxHideFieldProperties event as tool_Hide_Fields_Click.
    ''' </summary>
    Private Sub tool_schuif_veld_eigenschappen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent PropertyBoxHideFieldProperties(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Zoom buttons only raise events; resizing the editor is left to the subscriber.
    ''' </summary>
    Private Sub tool_Zoom_Editor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Zoom_Editor.Click
        RaiseEvent PropertyBoxZoomInEditor(Me, New System.EventArgs)
    End Sub

    Private Sub tool_ZoomOut_Editor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_ZoomOut_Editor.Click
        RaiseEvent PropertyBoxZoomOutEditor(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Toolbar buttons from here on only raise their events. Showing panes, saving, adding,
    ''' deleting and moving rows are left to the host, and no state in this control changes.
    ''' </summary>
    Private Sub tool_Hide_Fields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Hide_Fields.Click
        RaiseEvent PropertyBoxHideFieldProperties(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Show_Fields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Show_Fields.Click
        RaiseEvent PropertyBoxShowFieldProperties(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Hide_Files_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Hide_Files.Click
        RaiseEvent PropertyBoxHideLayoutProperties(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Show_Files_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Show_Files.Click
        RaiseEvent PropertyBoxShowLayoutProperties(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Raises PropertyBoxSave without flushing anything, since values are already written as they
    ''' are edited.
    ''' </summary>
    Private Sub tool_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Save.Click
        RaiseEvent PropertyBoxSave(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Raises PropertyBoxBoxAddNew without changing any list.
    ''' </summary>
    Private Sub tool_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Add.Click
        RaiseEvent PropertyBoxBoxAddNew(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' OK and close raise separate confirm and cancel events; neither touches Layout_NieuwVeld or
    ''' the lists.
    ''' </summary>
    Private Sub tool_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_OK.Click
        RaiseEvent PropertyBoxConfirm(Me, New System.EventArgs)
    End Sub
    Private Sub tool_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_CLOSE.Click
        RaiseEvent PropertyBoxCancel(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Delete.Click
        RaiseEvent PropertyBoxDelete(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Up and down raise events only; any reordering and the refresh that must follow it are left
    ''' to the subscriber.
    ''' </summary>
    Private Sub tool_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Down.Click
        RaiseEvent PropertyBoxDown(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Up.Click
        RaiseEvent PropertyBoxUp(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Raises PropertyBoxOpenFolder; the CP_Layouts folder read by PropertyBoxUpdateLayout is not
    ''' used here.
    ''' </summary>
    Private Sub tool_Folder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Folder.Click
        RaiseEvent PropertyBoxOpenFolder(Me, New System.EventArgs)
    End Sub
    Private Sub tool_Views_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Views.Click
        RaiseEvent PropertyBoxPropertyViews(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Pane buttons set mActiveListView (1 objects, 2 properties, 3 values), move focus and raise
    ''' PropertyBoxGotActive. When focus actually moves, lvObj_GotFocus also runs, sets the same
    ''' number and raises the event a second time.
    ''' </summary>
    Public Sub tool_Item_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_Item.Click
        mActiveListView = 1
        lvObj.Focus()
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Same pattern for the property list: number 2, focus on LvProperties, then
    ''' PropertyBoxGotActive.
    ''' </summary>
    Public Sub Tool_Properties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_Properties.Click
        mActiveListView = 2
        LvProperties.Focus()
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' The value pane is whichever of lvListSelector and txtRTBox is visible. If both are visible,
    ''' txtRTBox ends up focused because it is focused last.
    ''' </summary>
    Public Sub tool_editor_description_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_editor_description.Click
        mActiveListView = 3
        If lvListSelector.Visible Then
            lvListSelector.Focus()
        End If
        If txtRTBox.Visible Then
            txtRTBox.Focus()
        End If
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Focus handlers keep mActiveListView in step with keyboard and mouse focus, so ActiveListView
    ''' is correct even when the toolbar is not used.
    ''' </summary>
    Private Sub lvObj_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvObj.GotFocus
        mActiveListView = 1
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
    Private Sub LvProperties_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles LvProperties.GotFocus
        mActiveListView = 2
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' txtRTBox and lvListSelector share number 3, so the host cannot tell from ActiveListView
    ''' which of the two has focus.
    ''' </summary>
    Private Sub txtRTBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRTBox.GotFocus
        mActiveListView = 3
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
    Private Sub lvListSelector_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvListSelector.GotFocus
        mActiveListView = 3
        RaiseEvent PropertyBoxGotActive(e, New System.EventArgs())
    End Sub
End Class
