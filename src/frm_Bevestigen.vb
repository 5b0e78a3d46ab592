''' <summary>
''' Collects a code typed into a text box and hands it back to the caller after the dialog closes.
''' OK stores the trimmed text and Cancel stores an empty string, so callers should read
''' GetBevestiginscode only after closing.
''' </summary>
Public Class frm_Bevestigen

    Private m_bevestiginscode As String

    Private Sub btnAnnuleren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnuleren.Click
        ' An empty string means cancel, so a blank OK entry looks the same as Cancel.
        m_bevestiginscode = ""
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        m_bevestiginscode = Me.txtSleutel.Text.Trim
        Me.Close()
    End Sub

    Public Function GetBevestiginscode() As String
        ' If the form was closed without either button, this returns the empty value set when the
        ' form opened.
        GetBevestiginscode = Me.m_bevestiginscode
    End Function

    Private Sub frm_Bevestigen_Load(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles MyBase.Load
        m_bevestiginscode = ""
        Me.txtSleutel.Text = ""
    End Sub

    Private Sub frm_Bevestigen_Shown(ByVal sender As Object, _
                                    ByVal e As EventArgs) Handles Me.Shown
        m_bevestiginscode = ""
        Me.txtSleutel.Text = ""
    End Sub
End Class
