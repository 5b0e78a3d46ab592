''' <summary>
''' Form that closes itself when its cancel button is clicked.
''' </summary>
Public Class frm_Samenstellingen_Manager

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub
End Class
