<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Rekenregels_Wijzigen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Rekenregels_Wijzigen))
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.Lv_Rekenregels_Vertical = New TORVIBEX.cls_ListViewEditable()
        Me.tool_rekenregels = New System.Windows.Forms.ToolStrip()
        Me.tool_bewaren = New System.Windows.Forms.ToolStripButton()
        Me.tool_annuleren = New System.Windows.Forms.ToolStripButton()
        Me.tool_Verwijderen = New System.Windows.Forms.ToolStripButton()
        Me.statbar = New System.Windows.Forms.StatusStrip()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitter.Panel1.SuspendLayout()
        Me.splitter.SuspendLayout()
        Me.tool_rekenregels.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitter
        '
        Me.splitter.Location = New System.Drawing.Point(28, 22)
        Me.splitter.Name = "splitter"
        Me.splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.Lv_Rekenregels_Vertical)
        Me.splitter.Panel1.Controls.Add(Me.tool_rekenregels)
        Me.splitter.Panel2MinSize = 0
        Me.splitter.Size = New System.Drawing.Size(559, 342)
        Me.splitter.SplitterDistance = 290
        Me.splitter.TabIndex = 0
        '
        'Lv_Rekenregels_Vertical
        '
        Me.Lv_Rekenregels_Vertical.BackColor = System.Drawing.Color.DimGray
        Me.Lv_Rekenregels_Vertical.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Lv_Rekenregels_Vertical.CellForeColorOption1 = System.Drawing.Color.Transparent
        Me.Lv_Rekenregels_Vertical.CellForeColorOption2 = System.Drawing.Color.Transparent
        Me.Lv_Rekenregels_Vertical.CellForeColorOption3 = System.Drawing.Color.Transparent
        Me.Lv_Rekenregels_Vertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lv_Rekenregels_Vertical.EditedCellBackColor = System.Drawing.Color.Gold
        Me.Lv_Rekenregels_Vertical.EditedCellForeColor = System.Drawing.Color.Maroon
        Me.Lv_Rekenregels_Vertical.EnterDirection = 0
        Me.Lv_Rekenregels_Vertical.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lv_Rekenregels_Vertical.ForeColor = System.Drawing.Color.Gold
        Me.Lv_Rekenregels_Vertical.FullRowSelect = True
        Me.Lv_Rekenregels_Vertical.GridColor = System.Drawing.Color.Silver
        Me.Lv_Rekenregels_Vertical.HideSelection = False
        Me.Lv_Rekenregels_Vertical.Location = New System.Drawing.Point(0, 31)
        Me.Lv_Rekenregels_Vertical.LockedBackColor = System.Drawing.Color.DimGray
        Me.Lv_Rekenregels_Vertical.LockedForeColor = System.Drawing.Color.Silver
        Me.Lv_Rekenregels_Vertical.LockedSelectionBackColor = System.Drawing.Color.DimGray
        Me.Lv_Rekenregels_Vertical.LockedSelectionCellBackColor = System.Drawing.Color.Gray
        Me.Lv_Rekenregels_Vertical.LockedSelectionCellForeColor = System.Drawing.Color.Silver
        Me.Lv_Rekenregels_Vertical.LockedSelectionForeColor = System.Drawing.Color.Silver
        Me.Lv_Rekenregels_Vertical.MultiSelect = False
        Me.Lv_Rekenregels_Vertical.Name = "Lv_Rekenregels_Vertical"
        Me.Lv_Rekenregels_Vertical.NoEdit = New Boolean(1024) {}
        Me.Lv_Rekenregels_Vertical.OwnerDraw = True
        Me.Lv_Rekenregels_Vertical.SelectionBackColor = System.Drawing.Color.DimGray
        Me.Lv_Rekenregels_Vertical.SelectionCellBackColor = System.Drawing.Color.Gold
        Me.Lv_Rekenregels_Vertical.SelectionCellForeColor = System.Drawing.Color.Black
        Me.Lv_Rekenregels_Vertical.SelectionForeColor = System.Drawing.Color.Gold
        Me.Lv_Rekenregels_Vertical.ShowGrid = True
        Me.Lv_Rekenregels_Vertical.Size = New System.Drawing.Size(559, 259)
        Me.Lv_Rekenregels_Vertical.TabIndex = 1
        Me.Lv_Rekenregels_Vertical.UseCompatibleStateImageBehavior = False
        Me.Lv_Rekenregels_Vertical.View = System.Windows.Forms.View.Details
        '
        'tool_rekenregels
        '
        Me.tool_rekenregels.BackColor = System.Drawing.Color.White
        Me.tool_rekenregels.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_rekenregels.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tool_rekenregels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_bewaren, Me.tool_annuleren, Me.tool_Verwijderen})
        Me.tool_rekenregels.Location = New System.Drawing.Point(0, 0)
        Me.tool_rekenregels.Name = "tool_rekenregels"
        Me.tool_rekenregels.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_rekenregels.Size = New System.Drawing.Size(559, 31)
        Me.tool_rekenregels.TabIndex = 0
        Me.tool_rekenregels.Text = "ToolStrip1"
        '
        'tool_bewaren
        '
        Me.tool_bewaren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_bewaren.Image = CType(resources.GetObject("tool_bewaren.Image"), System.Drawing.Image)
        Me.tool_bewaren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_bewaren.Name = "tool_bewaren"
        Me.tool_bewaren.Size = New System.Drawing.Size(28, 28)
        Me.tool_bewaren.Text = "Bewaren en sluiten (Control+S)"
        Me.tool_bewaren.ToolTipText = "Bewaren en sluiten (Control+S)"
        '
        'tool_annuleren
        '
        Me.tool_annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_annuleren.Image = CType(resources.GetObject("tool_annuleren.Image"), System.Drawing.Image)
        Me.tool_annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_annuleren.Name = "tool_annuleren"
        Me.tool_annuleren.Size = New System.Drawing.Size(28, 28)
        Me.tool_annuleren.Text = "Annuleer wijzigingen (Esc)"
        Me.tool_annuleren.ToolTipText = "Annuleer wijzigingen (Esc)"
        '
        'tool_Verwijderen
        '
        Me.tool_Verwijderen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Verwijderen.Image = CType(resources.GetObject("tool_Verwijderen.Image"), System.Drawing.Image)
        Me.tool_Verwijderen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Verwijderen.Name = "tool_Verwijderen"
        Me.tool_Verwijderen.Size = New System.Drawing.Size(28, 28)
        Me.tool_Verwijderen.Text = "Verwijderen"
        Me.tool_Verwijderen.ToolTipText = "Verwijderen"
        '
        'statbar
        '
        Me.statbar.BackColor = System.Drawing.Color.Silver
        Me.statbar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statbar.Location = New System.Drawing.Point(0, 428)
        Me.statbar.Name = "statbar"
        Me.statbar.Size = New System.Drawing.Size(800, 22)
        Me.statbar.TabIndex = 9
        Me.statbar.Text = "StatusStrip1"
        '
        'frm_Rekenregels_Wijzigen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.statbar)
        Me.Controls.Add(Me.splitter)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Rekenregels_Wijzigen"
        Me.Text = "Macronutriënt wijzigen"
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.tool_rekenregels.ResumeLayout(False)
        Me.tool_rekenregels.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents tool_rekenregels As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_annuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents statbar As System.Windows.Forms.StatusStrip
    Friend WithEvents Lv_Rekenregels_Vertical As cls_ListViewEditable
    Friend WithEvents tool_bewaren As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Verwijderen As System.Windows.Forms.ToolStripButton
End Class
