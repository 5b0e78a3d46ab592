<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_LayoutDesigner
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LayoutDesigner))
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.WB = New System.Windows.Forms.WebBrowser()
        Me.tmrVoorbeeld = New System.Windows.Forms.Timer(Me.components)
        Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tool_Voorbeeld = New System.Windows.Forms.ToolStripButton()
        Me.tool_ClipBoard = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tool_Annuleren = New System.Windows.Forms.ToolStripButton()
        Me.tmrLvProperties = New System.Windows.Forms.Timer(Me.components)
        Me.SplitPropertyProperty = New System.Windows.Forms.SplitContainer()
        Me.SplitPropertyHTML = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.pnlDoorman = New System.Windows.Forms.Panel()
        Me.pbox_LayoutFiles = New TORVIBEX.cls_PropertyBox()
        Me.pbox_Cols = New TORVIBEX.cls_PropertyBox()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tool_Samenstelling.SuspendLayout()
        CType(Me.SplitPropertyProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPropertyProperty.Panel1.SuspendLayout()
        Me.SplitPropertyProperty.Panel2.SuspendLayout()
        Me.SplitPropertyProperty.SuspendLayout()
        CType(Me.SplitPropertyHTML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPropertyHTML.Panel1.SuspendLayout()
        Me.SplitPropertyHTML.Panel2.SuspendLayout()
        Me.SplitPropertyHTML.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WB
        '
        Me.WB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WB.Location = New System.Drawing.Point(0, 39)
        Me.WB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB.Name = "WB"
        Me.WB.Size = New System.Drawing.Size(1085, 209)
        Me.WB.TabIndex = 28
        '
        'tool_Samenstelling
        '
        Me.tool_Samenstelling.BackColor = System.Drawing.Color.White
        Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.tool_Voorbeeld, Me.tool_ClipBoard, Me.ToolStripSeparator2, Me.tool_Annuleren})
        Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
        Me.tool_Samenstelling.Name = "tool_Samenstelling"
        Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Samenstelling.Size = New System.Drawing.Size(1166, 39)
        Me.tool_Samenstelling.TabIndex = 29
        Me.tool_Samenstelling.Text = "Samenstelling"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tool_Voorbeeld
        '
        Me.tool_Voorbeeld.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Voorbeeld.Image = CType(resources.GetObject("tool_Voorbeeld.Image"), System.Drawing.Image)
        Me.tool_Voorbeeld.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Voorbeeld.Name = "tool_Voorbeeld"
        Me.tool_Voorbeeld.Size = New System.Drawing.Size(36, 36)
        Me.tool_Voorbeeld.ToolTipText = "Uitvoeren layout"
        '
        'tool_ClipBoard
        '
        Me.tool_ClipBoard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_ClipBoard.Image = CType(resources.GetObject("tool_ClipBoard.Image"), System.Drawing.Image)
        Me.tool_ClipBoard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_ClipBoard.Name = "tool_ClipBoard"
        Me.tool_ClipBoard.Size = New System.Drawing.Size(36, 36)
        Me.tool_ClipBoard.Text = "Naar klembord"
        Me.tool_ClipBoard.ToolTipText = "Naar klembord"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tool_Annuleren
        '
        Me.tool_Annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Annuleren.Image = CType(resources.GetObject("tool_Annuleren.Image"), System.Drawing.Image)
        Me.tool_Annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Annuleren.Name = "tool_Annuleren"
        Me.tool_Annuleren.Size = New System.Drawing.Size(36, 36)
        Me.tool_Annuleren.Text = "Annuleren"
        Me.tool_Annuleren.ToolTipText = "Annuleren"
        '
        'SplitPropertyProperty
        '
        Me.SplitPropertyProperty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitPropertyProperty.Location = New System.Drawing.Point(0, 0)
        Me.SplitPropertyProperty.Name = "SplitPropertyProperty"
        '
        'SplitPropertyProperty.Panel1
        '
        Me.SplitPropertyProperty.Panel1.Controls.Add(Me.pbox_LayoutFiles)
        '
        'SplitPropertyProperty.Panel2
        '
        Me.SplitPropertyProperty.Panel2.Controls.Add(Me.pbox_Cols)
        Me.SplitPropertyProperty.Size = New System.Drawing.Size(1085, 252)
        Me.SplitPropertyProperty.SplitterDistance = 496
        Me.SplitPropertyProperty.TabIndex = 32
        '
        'SplitPropertyHTML
        '
        Me.SplitPropertyHTML.Location = New System.Drawing.Point(0, 56)
        Me.SplitPropertyHTML.Name = "SplitPropertyHTML"
        Me.SplitPropertyHTML.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitPropertyHTML.Panel1
        '
        Me.SplitPropertyHTML.Panel1.Controls.Add(Me.SplitPropertyProperty)
        '
        'SplitPropertyHTML.Panel2
        '
        Me.SplitPropertyHTML.Panel2.Controls.Add(Me.WB)
        Me.SplitPropertyHTML.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitPropertyHTML.Size = New System.Drawing.Size(1085, 504)
        Me.SplitPropertyHTML.SplitterDistance = 252
        Me.SplitPropertyHTML.TabIndex = 33
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton7})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(1085, 39)
        Me.ToolStrip1.TabIndex = 30
        Me.ToolStrip1.Text = "Samenstelling"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton4.Text = "Layout verwijderen"
        Me.ToolStripButton4.ToolTipText = "Layout verwijderen"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton7.Text = "Annuleren"
        Me.ToolStripButton7.ToolTipText = "Annuleren"
        '
        'pnlDoorman
        '
        Me.pnlDoorman.Location = New System.Drawing.Point(983, 582)
        Me.pnlDoorman.Name = "pnlDoorman"
        Me.pnlDoorman.Size = New System.Drawing.Size(154, 24)
        Me.pnlDoorman.TabIndex = 35
        '
        'pbox_LayoutFiles
        '
        Me.pbox_LayoutFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbox_LayoutFiles.Location = New System.Drawing.Point(0, 0)
        Me.pbox_LayoutFiles.Name = "pbox_LayoutFiles"
        Me.pbox_LayoutFiles.Size = New System.Drawing.Size(496, 252)
        Me.pbox_LayoutFiles.TabIndex = 31
        '
        'pbox_Cols
        '
        Me.pbox_Cols.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbox_Cols.Location = New System.Drawing.Point(0, 0)
        Me.pbox_Cols.Name = "pbox_Cols"
        Me.pbox_Cols.Size = New System.Drawing.Size(585, 252)
        Me.pbox_Cols.TabIndex = 30
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 620)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1166, 22)
        Me.StatusStrip1.TabIndex = 34
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'frm_LayoutDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1166, 642)
        Me.Controls.Add(Me.pnlDoorman)
        Me.Controls.Add(Me.SplitPropertyHTML)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tool_Samenstelling)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_LayoutDesigner"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Layout"
        Me.tool_Samenstelling.ResumeLayout(False)
        Me.tool_Samenstelling.PerformLayout()
        Me.SplitPropertyProperty.Panel1.ResumeLayout(False)
        Me.SplitPropertyProperty.Panel2.ResumeLayout(False)
        CType(Me.SplitPropertyProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPropertyProperty.ResumeLayout(False)
        Me.SplitPropertyHTML.Panel1.ResumeLayout(False)
        Me.SplitPropertyHTML.Panel2.ResumeLayout(False)
        Me.SplitPropertyHTML.Panel2.PerformLayout()
        CType(Me.SplitPropertyHTML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPropertyHTML.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents WB As System.Windows.Forms.WebBrowser
    Friend WithEvents tmrVoorbeeld As System.Windows.Forms.Timer
    Friend WithEvents tool_Samenstelling As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_Voorbeeld As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_ClipBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Annuleren As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrLvProperties As System.Windows.Forms.Timer
    Friend WithEvents pbox_Cols As TORVIBEX.cls_PropertyBox
    Friend WithEvents pbox_LayoutFiles As TORVIBEX.cls_PropertyBox
    Friend WithEvents SplitPropertyProperty As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitPropertyHTML As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlDoorman As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
End Class
