<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_LayoutDesignerFieldAdd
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_LayoutDesignerFieldAdd))
        Me.pbox_NewField = New TORVIBEX.cls_PropertyBox()
        Me.SuspendLayout()
        '
        'pbox_NewField
        '
        Me.pbox_NewField.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbox_NewField.Location = New System.Drawing.Point(0, 0)
        Me.pbox_NewField.Margin = New System.Windows.Forms.Padding(4)
        Me.pbox_NewField.Name = "pbox_NewField"
        Me.pbox_NewField.Size = New System.Drawing.Size(854, 478)
        Me.pbox_NewField.TabIndex = 0
        '
        'frm_LayoutDesignerFieldAdd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(854, 478)
        Me.Controls.Add(Me.pbox_NewField)
        Me.Font = New System.Drawing.Font("Candara", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frm_LayoutDesignerFieldAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Toevoegen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbox_NewField As TORVIBEX.cls_PropertyBox
End Class
