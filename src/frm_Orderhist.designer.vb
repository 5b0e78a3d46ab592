<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Orderhist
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Orderhist))
    Me.splitter = New System.Windows.Forms.SplitContainer()
    Me.uctl_lv_Hist = New TORVIBEX.cls_ListViewEditable()
    Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
    Me.tool_Annuleren = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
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
    Me.splitter.Location = New System.Drawing.Point(51, 18)
    Me.splitter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.splitter.Name = "splitter"
    Me.splitter.Orientation = System.Windows.Forms.Orientation.Horizontal
    '
    'splitter.Panel1
    '
    Me.splitter.Panel1.Controls.Add(Me.uctl_lv_Hist)
    Me.splitter.Panel1.Controls.Add(Me.tool_Samenstelling)
    '
    'splitter.Panel2
    '
    Me.splitter.Panel2MinSize = 0
    Me.splitter.Size = New System.Drawing.Size(788, 626)
    Me.splitter.SplitterDistance = 589
    Me.splitter.SplitterWidth = 5
    Me.splitter.TabIndex = 11
    '
    'uctl_lv_Hist
    '
    Me.uctl_lv_Hist.CellForeColorOption1 = System.Drawing.Color.Gray
    Me.uctl_lv_Hist.CellForeColorOption2 = System.Drawing.Color.Gray
    Me.uctl_lv_Hist.CellForeColorOption3 = System.Drawing.Color.Gray
    Me.uctl_lv_Hist.Dock = System.Windows.Forms.DockStyle.Fill
    Me.uctl_lv_Hist.EditedCellBackColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.EditedCellForeColor = System.Drawing.Color.Black
    Me.uctl_lv_Hist.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.uctl_lv_Hist.FullRowSelect = True
    Me.uctl_lv_Hist.GridColor = System.Drawing.Color.LightGray
    Me.uctl_lv_Hist.HideSelection = False
    Me.uctl_lv_Hist.Location = New System.Drawing.Point(0, 31)
    Me.uctl_lv_Hist.LockedBackColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.LockedForeColor = System.Drawing.Color.Black
    Me.uctl_lv_Hist.LockedSelectionBackColor = System.Drawing.Color.Black
    Me.uctl_lv_Hist.LockedSelectionCellBackColor = System.Drawing.Color.Black
    Me.uctl_lv_Hist.LockedSelectionCellForeColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.LockedSelectionForeColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.uctl_lv_Hist.MultiSelect = False
    Me.uctl_lv_Hist.Name = "uctl_lv_Hist"
    Me.uctl_lv_Hist.NoEdit = New Boolean(1024) {}
    Me.uctl_lv_Hist.OwnerDraw = True
    Me.uctl_lv_Hist.SelectionBackColor = System.Drawing.Color.DarkGray
    Me.uctl_lv_Hist.SelectionCellBackColor = System.Drawing.Color.Black
    Me.uctl_lv_Hist.SelectionCellForeColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.SelectionForeColor = System.Drawing.Color.White
    Me.uctl_lv_Hist.ShowGrid = True
    Me.uctl_lv_Hist.Size = New System.Drawing.Size(788, 558)
    Me.uctl_lv_Hist.TabIndex = 0
    Me.uctl_lv_Hist.UseCompatibleStateImageBehavior = False
    Me.uctl_lv_Hist.View = System.Windows.Forms.View.Details
    '
    'tool_Samenstelling
    '
    Me.tool_Samenstelling.BackColor = System.Drawing.Color.White
    Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Annuleren, Me.ToolStripLabel1, Me.lblEmail})
    Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
    Me.tool_Samenstelling.Name = "tool_Samenstelling"
    Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    Me.tool_Samenstelling.Size = New System.Drawing.Size(788, 31)
    Me.tool_Samenstelling.TabIndex = 0
    Me.tool_Samenstelling.Text = "Samenstelling"
    '
    'tool_Annuleren
    '
    Me.tool_Annuleren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tool_Annuleren.Image = CType(resources.GetObject("tool_Annuleren.Image"), System.Drawing.Image)
    Me.tool_Annuleren.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tool_Annuleren.Name = "tool_Annuleren"
    Me.tool_Annuleren.Size = New System.Drawing.Size(29, 28)
    Me.tool_Annuleren.Text = "Sluiten"
    Me.tool_Annuleren.ToolTipText = "Sluiten"
    '
    'ToolStripLabel1
    '
    Me.ToolStripLabel1.Font = New System.Drawing.Font("Candara", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Black
    Me.ToolStripLabel1.Name = "ToolStripLabel1"
    Me.ToolStripLabel1.Size = New System.Drawing.Size(161, 28)
    Me.ToolStripLabel1.Text = "Bestel geschiendenis"
    '
    'lblEmail
    '
    Me.lblEmail.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblEmail.Name = "lblEmail"
    Me.lblEmail.Size = New System.Drawing.Size(55, 28)
    Me.lblEmail.Text = "Email"
    '
    'statbar
    '
    Me.statbar.BackColor = System.Drawing.Color.Silver
    Me.statbar.ImageScalingSize = New System.Drawing.Size(20, 20)
    Me.statbar.Location = New System.Drawing.Point(0, 826)
    Me.statbar.Name = "statbar"
    Me.statbar.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
    Me.statbar.Size = New System.Drawing.Size(1445, 22)
    Me.statbar.TabIndex = 12
    Me.statbar.Text = "StatusStrip1"
    '
    'frm_Orderhist
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1445, 848)
    Me.Controls.Add(Me.splitter)
    Me.Controls.Add(Me.statbar)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.Name = "frm_Orderhist"
    Me.Text = "Bestel geschiedenis"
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
  Friend WithEvents uctl_lv_Hist As cls_ListViewEditable
  Friend WithEvents tool_Samenstelling As System.Windows.Forms.ToolStrip
  Friend WithEvents tool_Annuleren As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
  Friend WithEvents lblEmail As System.Windows.Forms.ToolStripLabel
  Friend WithEvents statbar As System.Windows.Forms.StatusStrip
End Class
