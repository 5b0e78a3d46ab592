<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Samenstelling_Wijzigen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Samenstelling_Wijzigen))
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.Lv_Samenstelling_Vertical = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
        Me.tool_bewaren = New System.Windows.Forms.ToolStripButton()
        Me.tool_Annuleren = New System.Windows.Forms.ToolStripButton()
        Me.tool_Verwijderen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.statbar = New System.Windows.Forms.StatusStrip()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitter.Panel1.SuspendLayout()
        Me.splitter.SuspendLayout()
        Me.tool_Samenstelling.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitter
        '
        Me.splitter.Location = New System.Drawing.Point(16, 15)
        Me.splitter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.splitter.Name = "splitter"
        Me.splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.Lv_Samenstelling_Vertical)
        Me.splitter.Panel1.Controls.Add(Me.tool_Samenstelling)
        Me.splitter.Panel2MinSize = 0
        Me.splitter.Size = New System.Drawing.Size(1348, 697)
        Me.splitter.SplitterDistance = 656
        Me.splitter.SplitterWidth = 5
        Me.splitter.TabIndex = 7
        '
        'Lv_Samenstelling_Vertical
        '
        Me.Lv_Samenstelling_Vertical.BackColor = System.Drawing.Color.DimGray
        Me.Lv_Samenstelling_Vertical.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Lv_Samenstelling_Vertical.CellForeColorOption1 = System.Drawing.Color.Transparent
        Me.Lv_Samenstelling_Vertical.CellForeColorOption2 = System.Drawing.Color.Transparent
        Me.Lv_Samenstelling_Vertical.CellForeColorOption3 = System.Drawing.Color.Transparent
        Me.Lv_Samenstelling_Vertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lv_Samenstelling_Vertical.EditedCellBackColor = System.Drawing.Color.Gold
        Me.Lv_Samenstelling_Vertical.EditedCellForeColor = System.Drawing.Color.Maroon
        Me.Lv_Samenstelling_Vertical.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lv_Samenstelling_Vertical.ForeColor = System.Drawing.Color.Gold
        Me.Lv_Samenstelling_Vertical.FullRowSelect = True
        Me.Lv_Samenstelling_Vertical.GridColor = System.Drawing.Color.Silver
        Me.Lv_Samenstelling_Vertical.HideSelection = False
        Me.Lv_Samenstelling_Vertical.Location = New System.Drawing.Point(0, 31)
        Me.Lv_Samenstelling_Vertical.LockedBackColor = System.Drawing.Color.DimGray
        Me.Lv_Samenstelling_Vertical.LockedForeColor = System.Drawing.Color.Silver
        Me.Lv_Samenstelling_Vertical.LockedSelectionBackColor = System.Drawing.Color.DimGray
        Me.Lv_Samenstelling_Vertical.LockedSelectionCellBackColor = System.Drawing.Color.Gray
        Me.Lv_Samenstelling_Vertical.LockedSelectionCellForeColor = System.Drawing.Color.Silver
        Me.Lv_Samenstelling_Vertical.LockedSelectionForeColor = System.Drawing.Color.Silver
        Me.Lv_Samenstelling_Vertical.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Lv_Samenstelling_Vertical.MultiSelect = False
        Me.Lv_Samenstelling_Vertical.Name = "Lv_Samenstelling_Vertical"
        Me.Lv_Samenstelling_Vertical.NoEdit = New Boolean(1024) {}
        Me.Lv_Samenstelling_Vertical.OwnerDraw = True
        Me.Lv_Samenstelling_Vertical.SelectionBackColor = System.Drawing.Color.DimGray
        Me.Lv_Samenstelling_Vertical.SelectionCellBackColor = System.Drawing.Color.Gold
        Me.Lv_Samenstelling_Vertical.SelectionCellForeColor = System.Drawing.Color.Black
        Me.Lv_Samenstelling_Vertical.SelectionForeColor = System.Drawing.Color.Gold
        Me.Lv_Samenstelling_Vertical.ShowGrid = True
        Me.Lv_Samenstelling_Vertical.Size = New System.Drawing.Size(1348, 625)
        Me.Lv_Samenstelling_Vertical.TabIndex = 0
        Me.Lv_Samenstelling_Vertical.UseCompatibleStateImageBehavior = False
        Me.Lv_Samenstelling_Vertical.View = System.Windows.Forms.View.Details
        '
        'tool_Samenstelling
        '
        Me.tool_Samenstelling.BackColor = System.Drawing.Color.White
        Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_bewaren, Me.tool_Annuleren, Me.tool_Verwijderen, Me.ToolStripLabel1})
        Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
        Me.tool_Samenstelling.Name = "tool_Samenstelling"
        Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Samenstelling.Size = New System.Drawing.Size(1348, 31)
        Me.tool_Samenstelling.TabIndex = 0
        Me.tool_Samenstelling.Text = "Samenstelling"
        '
        'tool_bewaren
        '
        Me.tool_bewaren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_bewaren.Image = CType(resources.GetObject("tool_bewaren.Image"), System.Drawing.Image)
        Me.tool_bewaren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_bewaren.Name = "tool_bewaren"
        Me.tool_bewaren.Size = New System.Drawing.Size(29, 28)
        Me.tool_bewaren.Text = "Bewaren en sluiten (Control+S)"
        Me.tool_bewaren.ToolTipText = "Bewaren en sluiten (Control+S)"
        '
        'tool_Annuleren
        '
        Me.tool_Annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Annuleren.Image = CType(resources.GetObject("tool_Annuleren.Image"), System.Drawing.Image)
        Me.tool_Annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Annuleren.Name = "tool_Annuleren"
        Me.tool_Annuleren.Size = New System.Drawing.Size(29, 28)
        Me.tool_Annuleren.Text = "Annuleer wijzigingen (Esc)"
        Me.tool_Annuleren.ToolTipText = "Annuleer wijzigingen (Esc)"
        '
        'tool_Verwijderen
        '
        Me.tool_Verwijderen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Verwijderen.Image = CType(resources.GetObject("tool_Verwijderen.Image"), System.Drawing.Image)
        Me.tool_Verwijderen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Verwijderen.Name = "tool_Verwijderen"
        Me.tool_Verwijderen.Size = New System.Drawing.Size(29, 28)
        Me.tool_Verwijderen.Text = "Verwijderen"
        Me.tool_Verwijderen.ToolTipText = "Verwijderen"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Candara", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(111, 28)
        Me.ToolStripLabel1.Text = "Samenstelling"
        '
        'statbar
        '
        Me.statbar.BackColor = System.Drawing.Color.Silver
        Me.statbar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statbar.Location = New System.Drawing.Point(0, 863)
        Me.statbar.Name = "statbar"
        Me.statbar.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.statbar.Size = New System.Drawing.Size(1697, 22)
        Me.statbar.TabIndex = 8
        Me.statbar.Text = "StatusStrip1"
        '
        'frm_Samenstelling_Wijzigen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1697, 885)
        Me.Controls.Add(Me.statbar)
        Me.Controls.Add(Me.splitter)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frm_Samenstelling_Wijzigen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Samenstelling wijzigen"
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.tool_Samenstelling.ResumeLayout(False)
        Me.tool_Samenstelling.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lv_Samenstelling_Vertical As cls_ListViewEditable
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents tool_Samenstelling As ToolStrip
    Friend WithEvents tool_bewaren As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents tool_Verwijderen As ToolStripButton
    Friend WithEvents tool_Annuleren As ToolStripButton
    Friend WithEvents statbar As StatusStrip
End Class
