<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Bevestigen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Bevestigen))
        Me.btnAnnuleren = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtSleutel = New System.Windows.Forms.TextBox()
        Me.lblBevestigingscode = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnAnnuleren
        '
        Me.btnAnnuleren.Location = New System.Drawing.Point(628, 98)
        Me.btnAnnuleren.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAnnuleren.Name = "btnAnnuleren"
        Me.btnAnnuleren.Size = New System.Drawing.Size(100, 28)
        Me.btnAnnuleren.TabIndex = 9
        Me.btnAnnuleren.Text = "Annuleren"
        Me.btnAnnuleren.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(628, 63)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 28)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "Bevestigen"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtSleutel
        '
        Me.txtSleutel.Location = New System.Drawing.Point(141, 14)
        Me.txtSleutel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtSleutel.Name = "txtSleutel"
        Me.txtSleutel.Size = New System.Drawing.Size(585, 22)
        Me.txtSleutel.TabIndex = 6
        '
        'lblBevestigingscode
        '
        Me.lblBevestigingscode.AutoSize = True
        Me.lblBevestigingscode.Location = New System.Drawing.Point(11, 17)
        Me.lblBevestigingscode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBevestigingscode.Name = "lblBevestigingscode"
        Me.lblBevestigingscode.Size = New System.Drawing.Size(123, 17)
        Me.lblBevestigingscode.TabIndex = 7
        Me.lblBevestigingscode.Text = "Bevestigingscode:"
        '
        'frm_Bevestigen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 142)
        Me.Controls.Add(Me.btnAnnuleren)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtSleutel)
        Me.Controls.Add(Me.lblBevestigingscode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frm_Bevestigen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bevestigingscode invoeren"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAnnuleren As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtSleutel As System.Windows.Forms.TextBox
    Friend WithEvents lblBevestigingscode As System.Windows.Forms.Label
End Class
