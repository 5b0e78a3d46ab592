''' <summary>
''' Form that stores an entered email and key via StoreUserLicense and, each time it is activated,
''' shows any existing registration and clears the inputs.
''' </summary>
Public Class frm_License

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        StoreUserLicense(txtEmail.Text, txtSleutel.Text)
        Me.Close()

    End Sub

    Private Sub btnAnnuleren_Click(sender As Object, e As EventArgs) Handles btnAnnuleren.Click
        Me.Close()
    End Sub

    Private Sub frm_License_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Treats the version as registered only when both the stored key and the stored email are
        ' non-empty.
        If (GetUserLicense() <> "" And GetUserEmail() <> "") Then
            lblLicInf.Text = "Deze versie is al geregistreerd voor gebruiker: "
            lblEmail.Text = GetUserEmail()
        Else
            lblLicInf.Text = ""
            lblEmail.Text = ""
        End If
        txtEmail.Text = ""
        txtSleutel.Text = ""
        txtEmail.Focus()
    End Sub

End Class
