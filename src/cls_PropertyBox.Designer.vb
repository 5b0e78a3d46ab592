<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cls_PropertyBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cls_PropertyBox))
        Me.SplitObjPropertie = New System.Windows.Forms.SplitContainer()
        Me.lvObj = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Item = New System.Windows.Forms.ToolStrip()
        Me.tool_Hide_Files = New System.Windows.Forms.ToolStripButton()
        Me.tool_Show_Files = New System.Windows.Forms.ToolStripButton()
        Me.tool_Folder = New System.Windows.Forms.ToolStripButton()
        Me.tool_Save = New System.Windows.Forms.ToolStripButton()
        Me.tool_Add = New System.Windows.Forms.ToolStripButton()
        Me.tool_Delete = New System.Windows.Forms.ToolStripButton()
        Me.tool_Up = New System.Windows.Forms.ToolStripButton()
        Me.tool_Down = New System.Windows.Forms.ToolStripButton()
        Me.tool_OK = New System.Windows.Forms.ToolStripButton()
        Me.tool_CLOSE = New System.Windows.Forms.ToolStripButton()
        Me.tool_label_obj_title = New System.Windows.Forms.ToolStripLabel()
        Me.SplitPropertyEditor = New System.Windows.Forms.SplitContainer()
        Me.LvProperties = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Properties = New System.Windows.Forms.ToolStrip()
        Me.tool_Hide_Fields = New System.Windows.Forms.ToolStripButton()
        Me.tool_Show_Fields = New System.Windows.Forms.ToolStripButton()
        Me.tool_Views = New System.Windows.Forms.ToolStripButton()
        Me.tool_PropertyBoxTitle = New System.Windows.Forms.ToolStripLabel()
        Me.txtRTBox = New System.Windows.Forms.RichTextBox()
        Me.lvListSelector = New TORVIBEX.cls_ListViewEditable()
        Me.tool_editor_description = New System.Windows.Forms.ToolStrip()
        Me.tool_Zoom_Editor = New System.Windows.Forms.ToolStripButton()
        Me.tool_ZoomOut_Editor = New System.Windows.Forms.ToolStripButton()
        Me.tool_label_editor_description = New System.Windows.Forms.ToolStripLabel()
        CType(Me.SplitObjPropertie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitObjPropertie.Panel1.SuspendLayout()
        Me.SplitObjPropertie.Panel2.SuspendLayout()
        Me.SplitObjPropertie.SuspendLayout()
        Me.tool_Item.SuspendLayout()
        CType(Me.SplitPropertyEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPropertyEditor.Panel1.SuspendLayout()
        Me.SplitPropertyEditor.Panel2.SuspendLayout()
        Me.SplitPropertyEditor.SuspendLayout()
        Me.tool_Properties.SuspendLayout()
        Me.tool_editor_description.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitObjPropertie
        '
        Me.SplitObjPropertie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitObjPropertie.Location = New System.Drawing.Point(0, 0)
        Me.SplitObjPropertie.Name = "SplitObjPropertie"
        '
        'SplitObjPropertie.Panel1
        '
        Me.SplitObjPropertie.Panel1.Controls.Add(Me.lvObj)
        Me.SplitObjPropertie.Panel1.Controls.Add(Me.tool_Item)
        '
        'SplitObjPropertie.Panel2
        '
        Me.SplitObjPropertie.Panel2.Controls.Add(Me.SplitPropertyEditor)
        Me.SplitObjPropertie.Size = New System.Drawing.Size(824, 510)
        Me.SplitObjPropertie.SplitterDistance = 385
        Me.SplitObjPropertie.TabIndex = 52
        '
        'lvObj
        '
        Me.lvObj.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.lvObj.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.lvObj.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.lvObj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvObj.EditedCellBackColor = System.Drawing.Color.White
        Me.lvObj.EditedCellForeColor = System.Drawing.Color.Black
        Me.lvObj.EnterDirection = TORVIBEX.cls_ListViewEditable.ENTER_DIRECTION.None
        Me.lvObj.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.lvObj.FullRowSelect = True
        Me.lvObj.GridColor = System.Drawing.Color.Black
        Me.lvObj.HideSelection = False
        Me.lvObj.Location = New System.Drawing.Point(0, 39)
        Me.lvObj.LockedBackColor = System.Drawing.Color.Silver
        Me.lvObj.LockedForeColor = System.Drawing.Color.Gray
        Me.lvObj.LockedSelectionBackColor = System.Drawing.Color.Silver
        Me.lvObj.LockedSelectionCellBackColor = System.Drawing.Color.Silver
        Me.lvObj.LockedSelectionCellForeColor = System.Drawing.Color.Gray
        Me.lvObj.LockedSelectionForeColor = System.Drawing.Color.Gray
        Me.lvObj.MultiSelect = False
        Me.lvObj.Name = "lvObj"
        Me.lvObj.NoEdit = New Boolean(1024) {}
        Me.lvObj.OwnerDraw = True
        Me.lvObj.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.lvObj.SelectionCellBackColor = System.Drawing.Color.Black
        Me.lvObj.SelectionCellForeColor = System.Drawing.Color.White
        Me.lvObj.SelectionForeColor = System.Drawing.Color.White
        Me.lvObj.ShowGrid = True
        Me.lvObj.Size = New System.Drawing.Size(385, 471)
        Me.lvObj.TabIndex = 19
        Me.lvObj.UseCompatibleStateImageBehavior = False
        Me.lvObj.View = System.Windows.Forms.View.Details
        '
        'tool_Item
        '
        Me.tool_Item.BackColor = System.Drawing.Color.White
        Me.tool_Item.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Item.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_Item.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Hide_Files, Me.tool_Show_Files, Me.tool_Folder, Me.tool_Save, Me.tool_Add, Me.tool_Delete, Me.tool_Up, Me.tool_Down, Me.tool_OK, Me.tool_CLOSE, Me.tool_label_obj_title})
        Me.tool_Item.Location = New System.Drawing.Point(0, 0)
        Me.tool_Item.Name = "tool_Item"
        Me.tool_Item.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Item.Size = New System.Drawing.Size(385, 39)
        Me.tool_Item.TabIndex = 30
        Me.tool_Item.Text = "Samenstelling"
        '
        'tool_Hide_Files
        '
        Me.tool_Hide_Files.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Hide_Files.Image = CType(resources.GetObject("tool_Hide_Files.Image"), System.Drawing.Image)
        Me.tool_Hide_Files.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Hide_Files.Name = "tool_Hide_Files"
        Me.tool_Hide_Files.Size = New System.Drawing.Size(36, 36)
        Me.tool_Hide_Files.ToolTipText = "Schuif layout eigenschappen weg"
        '
        'tool_Show_Files
        '
        Me.tool_Show_Files.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Show_Files.Image = CType(resources.GetObject("tool_Show_Files.Image"), System.Drawing.Image)
        Me.tool_Show_Files.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Show_Files.Name = "tool_Show_Files"
        Me.tool_Show_Files.Size = New System.Drawing.Size(36, 36)
        Me.tool_Show_Files.Text = "ToolStripButton2"
        Me.tool_Show_Files.ToolTipText = "Toon layout eigenschappen"
        '
        'tool_Folder
        '
        Me.tool_Folder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Folder.Image = CType(resources.GetObject("tool_Folder.Image"), System.Drawing.Image)
        Me.tool_Folder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Folder.Name = "tool_Folder"
        Me.tool_Folder.Size = New System.Drawing.Size(36, 36)
        Me.tool_Folder.Text = "ToolStripButton3"
        Me.tool_Folder.Visible = False
        '
        'tool_Save
        '
        Me.tool_Save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Save.Image = CType(resources.GetObject("tool_Save.Image"), System.Drawing.Image)
        Me.tool_Save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Save.Name = "tool_Save"
        Me.tool_Save.Size = New System.Drawing.Size(36, 36)
        Me.tool_Save.Text = "ToolStripButton4"
        Me.tool_Save.Visible = False
        '
        'tool_Add
        '
        Me.tool_Add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Add.Image = CType(resources.GetObject("tool_Add.Image"), System.Drawing.Image)
        Me.tool_Add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Add.Name = "tool_Add"
        Me.tool_Add.Size = New System.Drawing.Size(36, 36)
        Me.tool_Add.Text = "ToolStripButton6"
        Me.tool_Add.Visible = False
        '
        'tool_Delete
        '
        Me.tool_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Delete.Image = CType(resources.GetObject("tool_Delete.Image"), System.Drawing.Image)
        Me.tool_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Delete.Name = "tool_Delete"
        Me.tool_Delete.Size = New System.Drawing.Size(36, 36)
        Me.tool_Delete.Text = "ToolStripButton5"
        Me.tool_Delete.Visible = False
        '
        'tool_Up
        '
        Me.tool_Up.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Up.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Up.Image = CType(resources.GetObject("tool_Up.Image"), System.Drawing.Image)
        Me.tool_Up.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Up.Name = "tool_Up"
        Me.tool_Up.Size = New System.Drawing.Size(36, 36)
        Me.tool_Up.Text = "ToolStripButton2"
        '
        'tool_Down
        '
        Me.tool_Down.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Down.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Down.Image = CType(resources.GetObject("tool_Down.Image"), System.Drawing.Image)
        Me.tool_Down.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Down.Name = "tool_Down"
        Me.tool_Down.Size = New System.Drawing.Size(36, 36)
        Me.tool_Down.Text = "ToolStripButton4"
        '
        'tool_OK
        '
        Me.tool_OK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_OK.Image = CType(resources.GetObject("tool_OK.Image"), System.Drawing.Image)
        Me.tool_OK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_OK.Name = "tool_OK"
        Me.tool_OK.Size = New System.Drawing.Size(36, 36)
        Me.tool_OK.Text = "ToolStripButton1"
        Me.tool_OK.Visible = False
        '
        'tool_CLOSE
        '
        Me.tool_CLOSE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CLOSE.Image = CType(resources.GetObject("tool_CLOSE.Image"), System.Drawing.Image)
        Me.tool_CLOSE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CLOSE.Name = "tool_CLOSE"
        Me.tool_CLOSE.Size = New System.Drawing.Size(36, 36)
        Me.tool_CLOSE.Text = "ToolStripButton1"
        Me.tool_CLOSE.Visible = False
        '
        'tool_label_obj_title
        '
        Me.tool_label_obj_title.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.tool_label_obj_title.Name = "tool_label_obj_title"
        Me.tool_label_obj_title.Size = New System.Drawing.Size(0, 36)
        '
        'SplitPropertyEditor
        '
        Me.SplitPropertyEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitPropertyEditor.Location = New System.Drawing.Point(0, 0)
        Me.SplitPropertyEditor.Name = "SplitPropertyEditor"
        Me.SplitPropertyEditor.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitPropertyEditor.Panel1
        '
        Me.SplitPropertyEditor.Panel1.Controls.Add(Me.LvProperties)
        Me.SplitPropertyEditor.Panel1.Controls.Add(Me.tool_Properties)
        '
        'SplitPropertyEditor.Panel2
        '
        Me.SplitPropertyEditor.Panel2.Controls.Add(Me.txtRTBox)
        Me.SplitPropertyEditor.Panel2.Controls.Add(Me.lvListSelector)
        Me.SplitPropertyEditor.Panel2.Controls.Add(Me.tool_editor_description)
        Me.SplitPropertyEditor.Size = New System.Drawing.Size(435, 510)
        Me.SplitPropertyEditor.SplitterDistance = 251
        Me.SplitPropertyEditor.TabIndex = 0
        '
        'LvProperties
        '
        Me.LvProperties.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.LvProperties.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.LvProperties.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.LvProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvProperties.EditedCellBackColor = System.Drawing.Color.White
        Me.LvProperties.EditedCellForeColor = System.Drawing.Color.Black
        Me.LvProperties.EnterDirection = TORVIBEX.cls_ListViewEditable.ENTER_DIRECTION.None
        Me.LvProperties.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.LvProperties.FullRowSelect = True
        Me.LvProperties.GridColor = System.Drawing.Color.Black
        Me.LvProperties.HideSelection = False
        Me.LvProperties.Location = New System.Drawing.Point(0, 39)
        Me.LvProperties.LockedBackColor = System.Drawing.Color.Silver
        Me.LvProperties.LockedForeColor = System.Drawing.Color.Gray
        Me.LvProperties.LockedSelectionBackColor = System.Drawing.Color.Silver
        Me.LvProperties.LockedSelectionCellBackColor = System.Drawing.Color.Silver
        Me.LvProperties.LockedSelectionCellForeColor = System.Drawing.Color.Gray
        Me.LvProperties.LockedSelectionForeColor = System.Drawing.Color.Gray
        Me.LvProperties.MultiSelect = False
        Me.LvProperties.Name = "LvProperties"
        Me.LvProperties.NoEdit = New Boolean(1024) {}
        Me.LvProperties.OwnerDraw = True
        Me.LvProperties.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.LvProperties.SelectionCellBackColor = System.Drawing.Color.Black
        Me.LvProperties.SelectionCellForeColor = System.Drawing.Color.White
        Me.LvProperties.SelectionForeColor = System.Drawing.Color.White
        Me.LvProperties.ShowGrid = True
        Me.LvProperties.Size = New System.Drawing.Size(435, 212)
        Me.LvProperties.TabIndex = 49
        Me.LvProperties.UseCompatibleStateImageBehavior = False
        Me.LvProperties.View = System.Windows.Forms.View.Details
        '
        'tool_Properties
        '
        Me.tool_Properties.BackColor = System.Drawing.Color.White
        Me.tool_Properties.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Properties.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_Properties.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Hide_Fields, Me.tool_Show_Fields, Me.tool_Views, Me.tool_PropertyBoxTitle})
        Me.tool_Properties.Location = New System.Drawing.Point(0, 0)
        Me.tool_Properties.Name = "tool_Properties"
        Me.tool_Properties.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Properties.Size = New System.Drawing.Size(435, 39)
        Me.tool_Properties.TabIndex = 50
        Me.tool_Properties.Text = "Samenstelling"
        '
        'tool_Hide_Fields
        '
        Me.tool_Hide_Fields.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Hide_Fields.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Hide_Fields.Image = CType(resources.GetObject("tool_Hide_Fields.Image"), System.Drawing.Image)
        Me.tool_Hide_Fields.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.tool_Hide_Fields.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Hide_Fields.Name = "tool_Hide_Fields"
        Me.tool_Hide_Fields.Size = New System.Drawing.Size(36, 36)
        Me.tool_Hide_Fields.Text = "Layout verwijderen"
        Me.tool_Hide_Fields.ToolTipText = "Schuif veld eigenschappen weg"
        Me.tool_Hide_Fields.Visible = False
        '
        'tool_Show_Fields
        '
        Me.tool_Show_Fields.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Show_Fields.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Show_Fields.Image = CType(resources.GetObject("tool_Show_Fields.Image"), System.Drawing.Image)
        Me.tool_Show_Fields.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Show_Fields.Name = "tool_Show_Fields"
        Me.tool_Show_Fields.Size = New System.Drawing.Size(36, 36)
        Me.tool_Show_Fields.Text = "ToolStripButton1"
        Me.tool_Show_Fields.ToolTipText = "Toon veld eigenschappen"
        Me.tool_Show_Fields.Visible = False
        '
        'tool_Views
        '
        Me.tool_Views.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Views.Image = CType(resources.GetObject("tool_Views.Image"), System.Drawing.Image)
        Me.tool_Views.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Views.Name = "tool_Views"
        Me.tool_Views.Size = New System.Drawing.Size(36, 36)
        Me.tool_Views.ToolTipText = "Indeling wisselen"
        '
        'tool_PropertyBoxTitle
        '
        Me.tool_PropertyBoxTitle.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.tool_PropertyBoxTitle.Name = "tool_PropertyBoxTitle"
        Me.tool_PropertyBoxTitle.Size = New System.Drawing.Size(103, 36)
        Me.tool_PropertyBoxTitle.Text = "Eigenschappen"
        '
        'txtRTBox
        '
        Me.txtRTBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRTBox.DetectUrls = False
        Me.txtRTBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtRTBox.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.txtRTBox.Location = New System.Drawing.Point(0, 0)
        Me.txtRTBox.Name = "txtRTBox"
        Me.txtRTBox.Size = New System.Drawing.Size(435, 255)
        Me.txtRTBox.TabIndex = 51
        Me.txtRTBox.Text = ""
        Me.txtRTBox.Visible = False
        Me.txtRTBox.WordWrap = False
        '
        'lvListSelector
        '
        Me.lvListSelector.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.lvListSelector.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.lvListSelector.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.lvListSelector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvListSelector.EditedCellBackColor = System.Drawing.Color.White
        Me.lvListSelector.EditedCellForeColor = System.Drawing.Color.Black
        Me.lvListSelector.EnterDirection = TORVIBEX.cls_ListViewEditable.ENTER_DIRECTION.None
        Me.lvListSelector.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.lvListSelector.FullRowSelect = True
        Me.lvListSelector.GridColor = System.Drawing.Color.Black
        Me.lvListSelector.HideSelection = False
        Me.lvListSelector.Location = New System.Drawing.Point(0, 0)
        Me.lvListSelector.LockedBackColor = System.Drawing.Color.Silver
        Me.lvListSelector.LockedForeColor = System.Drawing.Color.Gray
        Me.lvListSelector.LockedSelectionBackColor = System.Drawing.Color.Silver
        Me.lvListSelector.LockedSelectionCellBackColor = System.Drawing.Color.Silver
        Me.lvListSelector.LockedSelectionCellForeColor = System.Drawing.Color.Gray
        Me.lvListSelector.LockedSelectionForeColor = System.Drawing.Color.Gray
        Me.lvListSelector.MultiSelect = False
        Me.lvListSelector.Name = "lvListSelector"
        Me.lvListSelector.NoEdit = New Boolean(1024) {}
        Me.lvListSelector.OwnerDraw = True
        Me.lvListSelector.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.lvListSelector.SelectionCellBackColor = System.Drawing.Color.Black
        Me.lvListSelector.SelectionCellForeColor = System.Drawing.Color.White
        Me.lvListSelector.SelectionForeColor = System.Drawing.Color.White
        Me.lvListSelector.ShowGrid = True
        Me.lvListSelector.Size = New System.Drawing.Size(435, 255)
        Me.lvListSelector.TabIndex = 50
        Me.lvListSelector.UseCompatibleStateImageBehavior = False
        Me.lvListSelector.View = System.Windows.Forms.View.Details
        '
        'tool_editor_description
        '
        Me.tool_editor_description.BackColor = System.Drawing.Color.White
        Me.tool_editor_description.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_editor_description.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_editor_description.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Zoom_Editor, Me.tool_ZoomOut_Editor, Me.tool_label_editor_description})
        Me.tool_editor_description.Location = New System.Drawing.Point(0, 0)
        Me.tool_editor_description.Name = "tool_editor_description"
        Me.tool_editor_description.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_editor_description.Size = New System.Drawing.Size(435, 39)
        Me.tool_editor_description.TabIndex = 52
        Me.tool_editor_description.Text = "Samenstelling"
        Me.tool_editor_description.Visible = False
        '
        'tool_Zoom_Editor
        '
        Me.tool_Zoom_Editor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Editor.Image = CType(resources.GetObject("tool_Zoom_Editor.Image"), System.Drawing.Image)
        Me.tool_Zoom_Editor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Editor.Name = "tool_Zoom_Editor"
        Me.tool_Zoom_Editor.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Editor.Text = "Layout verwijderen"
        Me.tool_Zoom_Editor.ToolTipText = "Inzoomen"
        '
        'tool_ZoomOut_Editor
        '
        Me.tool_ZoomOut_Editor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_ZoomOut_Editor.Image = CType(resources.GetObject("tool_ZoomOut_Editor.Image"), System.Drawing.Image)
        Me.tool_ZoomOut_Editor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_ZoomOut_Editor.Name = "tool_ZoomOut_Editor"
        Me.tool_ZoomOut_Editor.Size = New System.Drawing.Size(36, 36)
        Me.tool_ZoomOut_Editor.Text = "ToolStripButton2"
        Me.tool_ZoomOut_Editor.ToolTipText = "Uitzoomen"
        Me.tool_ZoomOut_Editor.Visible = False
        '
        'tool_label_editor_description
        '
        Me.tool_label_editor_description.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.tool_label_editor_description.Name = "tool_label_editor_description"
        Me.tool_label_editor_description.Size = New System.Drawing.Size(107, 36)
        Me.tool_label_editor_description.Text = "Tekst bewerken"
        '
        'cls_PropertyBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitObjPropertie)
        Me.Name = "cls_PropertyBox"
        Me.Size = New System.Drawing.Size(824, 510)
        Me.SplitObjPropertie.Panel1.ResumeLayout(False)
        Me.SplitObjPropertie.Panel1.PerformLayout()
        Me.SplitObjPropertie.Panel2.ResumeLayout(False)
        CType(Me.SplitObjPropertie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitObjPropertie.ResumeLayout(False)
        Me.tool_Item.ResumeLayout(False)
        Me.tool_Item.PerformLayout()
        Me.SplitPropertyEditor.Panel1.ResumeLayout(False)
        Me.SplitPropertyEditor.Panel1.PerformLayout()
        Me.SplitPropertyEditor.Panel2.ResumeLayout(False)
        Me.SplitPropertyEditor.Panel2.PerformLayout()
        CType(Me.SplitPropertyEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPropertyEditor.ResumeLayout(False)
        Me.tool_Properties.ResumeLayout(False)
        Me.tool_Properties.PerformLayout()
        Me.tool_editor_description.ResumeLayout(False)
        Me.tool_editor_description.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitObjPropertie As System.Windows.Forms.SplitContainer
    Friend WithEvents lvObj As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tool_Item As System.Windows.Forms.ToolStrip
    Friend WithEvents SplitPropertyEditor As System.Windows.Forms.SplitContainer
    Friend WithEvents LvProperties As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tool_Properties As System.Windows.Forms.ToolStrip
    Friend WithEvents lvListSelector As TORVIBEX.cls_ListViewEditable
    Friend WithEvents txtRTBox As System.Windows.Forms.RichTextBox
    Friend WithEvents tool_editor_description As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_label_editor_description As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Show_Fields As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Editor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_ZoomOut_Editor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Folder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Save As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Hide_Fields As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Hide_Files As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Views As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Up As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Down As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Show_Files As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_OK As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CLOSE As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_PropertyBoxTitle As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_label_obj_title As System.Windows.Forms.ToolStripLabel

End Class
