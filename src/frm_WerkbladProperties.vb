''' <summary>
''' Dialog that loads Werkblad's two description fields into text boxes; OK writes the edited texts
''' back and flags the change, while Annuleren closes without writing.
''' </summary>
Public Class frm_WerkbladProperties

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Werkblad.Omschrijving = Me.txtWerkblad_Oms1.Text
        Werkblad.Omschrijving1 = Me.txtWerkblad_Oms2.Text
        ' This is set on every OK, even when the texts are unchanged, because nothing compares
        ' them with the loaded values.
        Werkblad.Gewijzigd = True

        Me.Close()
    End Sub

    Private Sub btnAnnuleren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnuleren.Click
        Me.Close()
    End Sub

    Private Sub frm_WerkbladProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtWerkblad_Oms1.Text = Werkblad.Omschrijving
        Me.txtWerkblad_Oms2.Text = Werkblad.Omschrijving1
    End Sub
End Class
