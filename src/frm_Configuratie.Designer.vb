<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Configuratie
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Configuratie))
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.uctl_lv_Config = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
        Me.tool_CBCopy = New System.Windows.Forms.ToolStripButton()
        Me.tool_CBPaste = New System.Windows.Forms.ToolStripButton()
        Me.tool_CBCut = New System.Windows.Forms.ToolStripButton()
        Me.tool_Annuleren = New System.Windows.Forms.ToolStripButton()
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
        Me.splitter.IsSplitterFixed = True
        Me.splitter.Location = New System.Drawing.Point(38, -1)
        Me.splitter.Name = "splitter"
        Me.splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.uctl_lv_Config)
        Me.splitter.Panel1.Controls.Add(Me.tool_Samenstelling)
        Me.splitter.Panel2MinSize = 0
        Me.splitter.Size = New System.Drawing.Size(591, 509)
        Me.splitter.SplitterDistance = 478
        Me.splitter.TabIndex = 13
        '
        'uctl_lv_Config
        '
        Me.uctl_lv_Config.BackColor = System.Drawing.Color.White
        Me.uctl_lv_Config.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_Config.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_Config.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_Config.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_lv_Config.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_Config.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Config.EnterDirection = 0
        Me.uctl_lv_Config.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_Config.FullRowSelect = True
        Me.uctl_lv_Config.GridColor = System.Drawing.Color.LightGray
        Me.uctl_lv_Config.HideSelection = False
        Me.uctl_lv_Config.Location = New System.Drawing.Point(0, 31)
        Me.uctl_lv_Config.LockedBackColor = System.Drawing.Color.White
        Me.uctl_lv_Config.LockedForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Config.LockedSelectionBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Config.LockedSelectionCellBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Config.LockedSelectionCellForeColor = System.Drawing.Color.White
        Me.uctl_lv_Config.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Config.MultiSelect = False
        Me.uctl_lv_Config.Name = "uctl_lv_Config"
        Me.uctl_lv_Config.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_Config.OwnerDraw = True
        Me.uctl_lv_Config.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.uctl_lv_Config.SelectionCellBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Config.SelectionCellForeColor = System.Drawing.Color.White
        Me.uctl_lv_Config.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Config.ShowGrid = True
        Me.uctl_lv_Config.Size = New System.Drawing.Size(591, 447)
        Me.uctl_lv_Config.TabIndex = 0
        Me.uctl_lv_Config.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_Config.View = System.Windows.Forms.View.Details
        '
        'tool_Samenstelling
        '
        Me.tool_Samenstelling.BackColor = System.Drawing.Color.White
        Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_CBCopy, Me.tool_CBPaste, Me.tool_CBCut, Me.tool_Annuleren, Me.ToolStripLabel1})
        Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
        Me.tool_Samenstelling.Name = "tool_Samenstelling"
        Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Samenstelling.Size = New System.Drawing.Size(591, 31)
        Me.tool_Samenstelling.TabIndex = 0
        Me.tool_Samenstelling.Text = "Samenstelling"
        '
        'tool_CBCopy
        '
        Me.tool_CBCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBCopy.Image = CType(resources.GetObject("tool_CBCopy.Image"), System.Drawing.Image)
        Me.tool_CBCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBCopy.Name = "tool_CBCopy"
        Me.tool_CBCopy.Size = New System.Drawing.Size(28, 28)
        Me.tool_CBCopy.Text = "Kopiëren (Ctrl+Plus)"
        '
        'tool_CBPaste
        '
        Me.tool_CBPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBPaste.Image = CType(resources.GetObject("tool_CBPaste.Image"), System.Drawing.Image)
        Me.tool_CBPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBPaste.Name = "tool_CBPaste"
        Me.tool_CBPaste.Size = New System.Drawing.Size(28, 28)
        Me.tool_CBPaste.Text = "Plakken (Ctrl+Enter)"
        '
        'tool_CBCut
        '
        Me.tool_CBCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBCut.Image = CType(resources.GetObject("tool_CBCut.Image"), System.Drawing.Image)
        Me.tool_CBCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBCut.Name = "tool_CBCut"
        Me.tool_CBCut.Size = New System.Drawing.Size(28, 28)
        Me.tool_CBCut.Text = "Knippen (Ctrl+Min)"
        '
        'tool_Annuleren
        '
        Me.tool_Annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Annuleren.Image = CType(resources.GetObject("tool_Annuleren.Image"), System.Drawing.Image)
        Me.tool_Annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Annuleren.Name = "tool_Annuleren"
        Me.tool_Annuleren.Size = New System.Drawing.Size(28, 28)
        Me.tool_Annuleren.Text = "Sluiten"
        Me.tool_Annuleren.ToolTipText = "Sluiten"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Candara", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(75, 28)
        Me.ToolStripLabel1.Text = "Configuratie"
        '
        'statbar
        '
        Me.statbar.BackColor = System.Drawing.Color.Silver
        Me.statbar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statbar.Location = New System.Drawing.Point(0, 539)
        Me.statbar.Name = "statbar"
        Me.statbar.Size = New System.Drawing.Size(902, 22)
        Me.statbar.TabIndex = 14
        Me.statbar.Text = "StatusStrip1"
        '
        'frm_Configuratie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(902, 561)
        Me.Controls.Add(Me.splitter)
        Me.Controls.Add(Me.statbar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frm_Configuratie"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuratie"
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.tool_Samenstelling.ResumeLayout(False)
        Me.tool_Samenstelling.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents uctl_lv_Config As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tool_Samenstelling As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_Annuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statbar As System.Windows.Forms.StatusStrip
    Friend WithEvents tool_CBCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CBPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CBCut As System.Windows.Forms.ToolStripButton
End Class
