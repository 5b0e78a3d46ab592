<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_PrintPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_PrintPreview))
        Me.Print_Preview = New System.Windows.Forms.PrintPreviewControl()
        Me.PrintDialogCommon = New System.Windows.Forms.PrintDialog()
        Me.print_preview_pre = New System.Windows.Forms.PrintPreviewControl()
        Me.tmr_2nd_Render_Pass = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tool_print = New System.Windows.Forms.ToolStripButton()
        Me.tool_SelecteerPrinter = New System.Windows.Forms.ToolStripButton()
        Me.tool_werkblad_properties = New System.Windows.Forms.ToolStripButton()
        Me.tool_Vorige = New System.Windows.Forms.ToolStripButton()
        Me.tool_Next = New System.Windows.Forms.ToolStripButton()
        Me.tool_1Page = New System.Windows.Forms.ToolStripButton()
        Me.tool_2Pages = New System.Windows.Forms.ToolStripButton()
        Me.tool_close = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Print_Preview
        '
        Me.Print_Preview.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Print_Preview.Location = New System.Drawing.Point(400, 204)
        Me.Print_Preview.Name = "Print_Preview"
        Me.Print_Preview.Size = New System.Drawing.Size(710, 390)
        Me.Print_Preview.TabIndex = 0
        '
        'PrintDialogCommon
        '
        Me.PrintDialogCommon.UseEXDialog = True
        '
        'print_preview_pre
        '
        Me.print_preview_pre.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.print_preview_pre.Dock = System.Windows.Forms.DockStyle.Fill
        Me.print_preview_pre.Location = New System.Drawing.Point(0, 39)
        Me.print_preview_pre.Name = "print_preview_pre"
        Me.print_preview_pre.Size = New System.Drawing.Size(865, 591)
        Me.print_preview_pre.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_print, Me.tool_SelecteerPrinter, Me.tool_werkblad_properties, Me.tool_Vorige, Me.tool_Next, Me.tool_1Page, Me.tool_2Pages, Me.tool_close})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(865, 39)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tool_print
        '
        Me.tool_print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_print.Image = CType(resources.GetObject("tool_print.Image"), System.Drawing.Image)
        Me.tool_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_print.Name = "tool_print"
        Me.tool_print.Size = New System.Drawing.Size(36, 36)
        Me.tool_print.Text = "Afdrukken naar huidige printer (Enter)"
        '
        'tool_SelecteerPrinter
        '
        Me.tool_SelecteerPrinter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_SelecteerPrinter.Image = CType(resources.GetObject("tool_SelecteerPrinter.Image"), System.Drawing.Image)
        Me.tool_SelecteerPrinter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_SelecteerPrinter.Name = "tool_SelecteerPrinter"
        Me.tool_SelecteerPrinter.Size = New System.Drawing.Size(36, 36)
        Me.tool_SelecteerPrinter.Text = "Afdrukken naar andere printer"
        '
        'tool_werkblad_properties
        '
        Me.tool_werkblad_properties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_werkblad_properties.Image = CType(resources.GetObject("tool_werkblad_properties.Image"), System.Drawing.Image)
        Me.tool_werkblad_properties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_werkblad_properties.Name = "tool_werkblad_properties"
        Me.tool_werkblad_properties.Size = New System.Drawing.Size(36, 36)
        Me.tool_werkblad_properties.Text = "ToolStripButton1"
        '
        'tool_Vorige
        '
        Me.tool_Vorige.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Vorige.Image = CType(resources.GetObject("tool_Vorige.Image"), System.Drawing.Image)
        Me.tool_Vorige.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Vorige.Name = "tool_Vorige"
        Me.tool_Vorige.Size = New System.Drawing.Size(36, 36)
        Me.tool_Vorige.Text = "Naar vorige pagina (PageUp)"
        '
        'tool_Next
        '
        Me.tool_Next.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Next.Image = CType(resources.GetObject("tool_Next.Image"), System.Drawing.Image)
        Me.tool_Next.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Next.Name = "tool_Next"
        Me.tool_Next.Size = New System.Drawing.Size(36, 36)
        Me.tool_Next.Text = "Naar volgende pagina (PageDn)"
        '
        'tool_1Page
        '
        Me.tool_1Page.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_1Page.Image = CType(resources.GetObject("tool_1Page.Image"), System.Drawing.Image)
        Me.tool_1Page.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_1Page.Name = "tool_1Page"
        Me.tool_1Page.Size = New System.Drawing.Size(36, 36)
        Me.tool_1Page.Text = "1 pagina tonen"
        Me.tool_1Page.ToolTipText = "1 pagina tonen"
        '
        'tool_2Pages
        '
        Me.tool_2Pages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_2Pages.Image = CType(resources.GetObject("tool_2Pages.Image"), System.Drawing.Image)
        Me.tool_2Pages.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_2Pages.Name = "tool_2Pages"
        Me.tool_2Pages.Size = New System.Drawing.Size(36, 36)
        Me.tool_2Pages.Text = "2 pagina's tonen"
        Me.tool_2Pages.ToolTipText = "2 pagina's tonen"
        '
        'tool_close
        '
        Me.tool_close.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_close.Image = CType(resources.GetObject("tool_close.Image"), System.Drawing.Image)
        Me.tool_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_close.Name = "tool_close"
        Me.tool_close.Size = New System.Drawing.Size(36, 36)
        Me.tool_close.Text = "Sluiten (Esc)"
        '
        'frm_PrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(865, 630)
        Me.Controls.Add(Me.print_preview_pre)
        Me.Controls.Add(Me.Print_Preview)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_PrintPreview"
        Me.Text = "frm_PrintPreview"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Print_Preview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents PrintDialogCommon As System.Windows.Forms.PrintDialog
    Friend WithEvents print_preview_pre As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents tmr_2nd_Render_Pass As System.Windows.Forms.Timer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_SelecteerPrinter As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Next As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Vorige As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_2Pages As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_1Page As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_werkblad_properties As System.Windows.Forms.ToolStripButton
End Class
