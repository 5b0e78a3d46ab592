<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Modules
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Modules))
        Me.splitter = New System.Windows.Forms.SplitContainer()
        Me.uctl_lv_Mods = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
        Me.tool_Bestellen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Uitproberen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Info = New System.Windows.Forms.ToolStripButton()
        Me.tool_Ongedaanmaken = New System.Windows.Forms.ToolStripButton()
        Me.tool_Afrekenen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Orderhist = New System.Windows.Forms.ToolStripButton()
        Me.tool_Annuleren = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.lblOrderTotaal = New System.Windows.Forms.ToolStripLabel()
        Me.lblEmail = New System.Windows.Forms.ToolStripLabel()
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
        Me.splitter.Location = New System.Drawing.Point(38, 30)
        Me.splitter.Name = "splitter"
        Me.splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitter.Panel1
        '
        Me.splitter.Panel1.Controls.Add(Me.uctl_lv_Mods)
        Me.splitter.Panel1.Controls.Add(Me.tool_Samenstelling)
        Me.splitter.Panel2MinSize = 0
        Me.splitter.Size = New System.Drawing.Size(1011, 566)
        Me.splitter.SplitterDistance = 533
        Me.splitter.TabIndex = 8
        '
        'uctl_lv_Mods
        '
        Me.uctl_lv_Mods.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_Mods.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_Mods.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_Mods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_lv_Mods.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Mods.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_Mods.FullRowSelect = True
        Me.uctl_lv_Mods.GridColor = System.Drawing.Color.LightGray
        Me.uctl_lv_Mods.HideSelection = False
        Me.uctl_lv_Mods.Location = New System.Drawing.Point(0, 31)
        Me.uctl_lv_Mods.LockedBackColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.LockedForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Mods.LockedSelectionBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Mods.LockedSelectionCellBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Mods.LockedSelectionCellForeColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.MultiSelect = False
        Me.uctl_lv_Mods.Name = "uctl_lv_Mods"
        Me.uctl_lv_Mods.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_Mods.OwnerDraw = True
        Me.uctl_lv_Mods.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.uctl_lv_Mods.SelectionCellBackColor = System.Drawing.Color.Black
        Me.uctl_lv_Mods.SelectionCellForeColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Mods.ShowGrid = True
        Me.uctl_lv_Mods.Size = New System.Drawing.Size(1011, 502)
        Me.uctl_lv_Mods.TabIndex = 0
        Me.uctl_lv_Mods.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_Mods.View = System.Windows.Forms.View.Details
        '
        'tool_Samenstelling
        '
        Me.tool_Samenstelling.BackColor = System.Drawing.Color.White
        Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Bestellen, Me.tool_Uitproberen, Me.tool_Info, Me.tool_Ongedaanmaken, Me.tool_Afrekenen, Me.tool_Orderhist, Me.tool_Annuleren, Me.ToolStripLabel1, Me.lblOrderTotaal, Me.lblEmail})
        Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
        Me.tool_Samenstelling.Name = "tool_Samenstelling"
        Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Samenstelling.Size = New System.Drawing.Size(1011, 31)
        Me.tool_Samenstelling.TabIndex = 0
        Me.tool_Samenstelling.Text = "Samenstelling"
        '
        'tool_Bestellen
        '
        Me.tool_Bestellen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Bestellen.Image = CType(resources.GetObject("tool_Bestellen.Image"), System.Drawing.Image)
        Me.tool_Bestellen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Bestellen.Name = "tool_Bestellen"
        Me.tool_Bestellen.Size = New System.Drawing.Size(28, 28)
        Me.tool_Bestellen.Text = "Module in winkelwagen"
        Me.tool_Bestellen.ToolTipText = "Module in winkelwagen"
        '
        'tool_Uitproberen
        '
        Me.tool_Uitproberen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Uitproberen.Image = CType(resources.GetObject("tool_Uitproberen.Image"), System.Drawing.Image)
        Me.tool_Uitproberen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Uitproberen.Name = "tool_Uitproberen"
        Me.tool_Uitproberen.Size = New System.Drawing.Size(28, 28)
        Me.tool_Uitproberen.Text = "Module uitproberen"
        Me.tool_Uitproberen.ToolTipText = "Module uitproberen"
        '
        'tool_Info
        '
        Me.tool_Info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Info.Image = CType(resources.GetObject("tool_Info.Image"), System.Drawing.Image)
        Me.tool_Info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Info.Name = "tool_Info"
        Me.tool_Info.Size = New System.Drawing.Size(28, 28)
        Me.tool_Info.Text = "Module beschrijving"
        Me.tool_Info.ToolTipText = "Module beschrijving"
        '
        'tool_Ongedaanmaken
        '
        Me.tool_Ongedaanmaken.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Ongedaanmaken.Image = CType(resources.GetObject("tool_Ongedaanmaken.Image"), System.Drawing.Image)
        Me.tool_Ongedaanmaken.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Ongedaanmaken.Name = "tool_Ongedaanmaken"
        Me.tool_Ongedaanmaken.Size = New System.Drawing.Size(28, 28)
        Me.tool_Ongedaanmaken.Text = "Module verwijderen uit winkewagen"
        Me.tool_Ongedaanmaken.ToolTipText = "Module verwijderen uit winkelwagen"
        '
        'tool_Afrekenen
        '
        Me.tool_Afrekenen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Afrekenen.Image = CType(resources.GetObject("tool_Afrekenen.Image"), System.Drawing.Image)
        Me.tool_Afrekenen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Afrekenen.Name = "tool_Afrekenen"
        Me.tool_Afrekenen.Size = New System.Drawing.Size(28, 28)
        Me.tool_Afrekenen.Text = "Afrekenen"
        Me.tool_Afrekenen.ToolTipText = "Afrekenen"
        '
        'tool_Orderhist
        '
        Me.tool_Orderhist.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Orderhist.Image = CType(resources.GetObject("tool_Orderhist.Image"), System.Drawing.Image)
        Me.tool_Orderhist.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Orderhist.Name = "tool_Orderhist"
        Me.tool_Orderhist.Size = New System.Drawing.Size(28, 28)
        Me.tool_Orderhist.Text = "Bestel geschiedenis"
        Me.tool_Orderhist.ToolTipText = "Bestel geschiedenis"
        '
        'tool_Annuleren
        '
        Me.tool_Annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Annuleren.Image = CType(resources.GetObject("tool_Annuleren.Image"), System.Drawing.Image)
        Me.tool_Annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Annuleren.Name = "tool_Annuleren"
        Me.tool_Annuleren.Size = New System.Drawing.Size(28, 28)
        Me.tool_Annuleren.Text = "Annuleren bestelling"
        Me.tool_Annuleren.ToolTipText = "Annuleren bestelling"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Candara", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(123, 28)
        Me.ToolStripLabel1.Text = "Licenties en modules"
        '
        'lblOrderTotaal
        '
        Me.lblOrderTotaal.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblOrderTotaal.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderTotaal.Name = "lblOrderTotaal"
        Me.lblOrderTotaal.Size = New System.Drawing.Size(36, 28)
        Me.lblOrderTotaal.Text = "0,00"
        '
        'lblEmail
        '
        Me.lblEmail.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(43, 28)
        Me.lblEmail.Text = "Email"
        '
        'statbar
        '
        Me.statbar.BackColor = System.Drawing.Color.Silver
        Me.statbar.Location = New System.Drawing.Point(0, 640)
        Me.statbar.Name = "statbar"
        Me.statbar.Size = New System.Drawing.Size(1108, 22)
        Me.statbar.TabIndex = 10
        Me.statbar.Text = "StatusStrip1"
        '
        'frm_Modules
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1108, 662)
        Me.Controls.Add(Me.splitter)
        Me.Controls.Add(Me.statbar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Modules"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Licenties en modules"
        Me.splitter.Panel1.ResumeLayout(False)
        Me.splitter.Panel1.PerformLayout()
        CType(Me.splitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitter.ResumeLayout(False)
        Me.tool_Samenstelling.ResumeLayout(False)
        Me.tool_Samenstelling.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents uctl_lv_Mods As TORVIBEX.cls_ListViewEditable
    Friend WithEvents splitter As System.Windows.Forms.SplitContainer
    Friend WithEvents tool_Samenstelling As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_Bestellen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Annuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Ongedaanmaken As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statbar As System.Windows.Forms.StatusStrip
    Friend WithEvents tool_Afrekenen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Uitproberen As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblOrderTotaal As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblEmail As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Info As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Orderhist As System.Windows.Forms.ToolStripButton
End Class
