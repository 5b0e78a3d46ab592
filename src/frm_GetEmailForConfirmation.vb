''' <summary>
''' Form that asks for an email address and a password, each typed twice, before an order is
''' confirmed. The caller presets values with SetEmail, shows the form, then reads the results
''' through GetEmail and GetPassword. Load and Shown copy the stored values into the text boxes. OK
''' copies the trimmed text back and closes only when both pairs match and are non-empty. Cancel
''' blanks all four values, so both getters then return an empty string.
''' </summary>
Public Class frm_GetEmailForConfirmation

    Dim m_Email As String
    Dim m_Email1 As String
    Dim m_Pass As String
    Dim m_Pass1 As String

    ''' <summary>
    ''' Both confirmation values are blanked, so a non-empty preset email or password is not
    ''' returned by the getters until OK has succeeded.
    ''' </summary>
    Public Sub SetEmail(Email As String, Password As String)
        m_Email = Email
        m_Email1 = ""
        m_Pass = Password
        m_Pass1 = ""
    End Sub

    Public Function GetEmail() As String
        If m_Email = m_Email1 Then
            GetEmail = m_Email.Trim
        Else
            GetEmail = ""
        End If
    End Function
    Public Function GetPassword() As String
        ' Uses the same rule as GetEmail: a password that differs from its confirmation gives "".
        If m_Pass = m_Pass1 Then
            GetPassword = m_Pass.Trim
        Else
            GetPassword = ""
        End If
    End Function

    Private Sub frm_GetEmailForConfirmation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        lblOrderInf.Text = "U moet de bestelopdracht bevestigen. Hiervoor wordt een email naar uw emailadres gestuurd."
        lblOrderInf1.Text = "Pas na het bevestigen van deze mail wordt de bestelopdracht afgehandeld."
        txtEmail.Text = m_Email
        txtEmail1.Text = m_Email1
        txtPassword.Text = m_Pass
        txtConfirm.Text = ""

    End Sub

    Private Sub frm_GetEmailForConfirmation_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        txtEmail.Text = m_Email
        txtEmail1.Text = m_Email1
        txtPassword.Text = m_Pass
        txtConfirm.Text = ""
        ' If email is filled in then only ask for the confirmation
        If m_Email <> "" Then
            txtEmail.Enabled = False
            txtEmail1.Focus()
        Else
            txtEmail.Enabled = True
            txtEmail.Focus()
        End If

        ' If a password is set then it cannot be changed
        If m_Pass <> "" Then
            txtPassword.Enabled = False
            txtConfirm.Text = ""
        Else
            txtPassword.Enabled = True
            txtConfirm.Text = ""
        End If

    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        m_Email = txtEmail.Text.Trim
        m_Email1 = txtEmail1.Text.Trim
        m_Pass = txtPassword.Text.Trim
        m_Pass1 = txtConfirm.Text.Trim

        ' An empty email is rejected even though two empty boxes would match. On any failure the
        ' form stays open.
        If m_Email <> m_Email1 Or m_Email = "" Then
            If m_Email = "" Then
                MsgBox("Vul een (verplicht) emailadres in.", , "Bevestigen bestelopdracht")
            Else
                MsgBox("Emailadressen komen niet met elkaar overeen.", , "Bevestigen bestelopdracht")
            End If
            txtEmail.Focus()
            Exit Sub
        End If

        ' The password is checked only after the email pair has passed.
        If m_Pass <> m_Pass1 Or m_Pass = "" Then
            If m_Pass = "" Then
                MsgBox("Bedenk een (verplicht) wachtwoord voor dit account.", , "Bevestigen bestelopdracht")
                txtPassword.Focus()
            Else
                MsgBox("Wachtwoorden komen niet met elkaar overeen.", , "Bevestigen bestelopdracht")
                txtConfirm.Focus()
            End If
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub btnAnnuleren_Click(sender As System.Object, e As System.EventArgs) Handles btnAnnuleren.Click

        ' Blanking all four values makes both getters return "", which is how a cancel reaches the
        ' caller.
        m_Email = ""
        m_Email1 = ""
        m_Pass = ""
        m_Pass1 = ""

        Me.Close()

    End Sub

End Class
