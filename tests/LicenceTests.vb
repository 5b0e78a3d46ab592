' Licence check, checkout and order history, against the licence and purchase stand-in (stubs/LicenseServer),
' which the tests start in-process on port 80.
Public Class LicenceTests
    ''' <summary>
    ''' The address typed into every form these tests fill in.
    ''' </summary>
    Private Const Email As String = "klant@example.org"

    ''' <summary>
    ''' Runs once before the first test of the class; the server stays up for the rest of the run.
    ''' </summary>
    Shared Sub New()
        Try
            ' Call is needed to use a member of a New expression as a statement.
            Call New LicenseServer().Start()
        Catch ex As ComponentModel.Win32Exception
            ' The port is taken, e.g. by the stand-in stubs/start.sh started; that one answers.
        End Try
    End Sub

    ' Runs the program's (hidden) menu handler on the main form.
    Private Shared Sub Handler(ByVal Name As String)
        Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
        ' The handler is not public, so reflection finds it and calls it with the form as sender
        ' and empty event args. Invoke wraps any exception the handler throws.
        f.GetType.GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ' Leaves the account in the (Mono) registry as it was, so later starts are not changed.
    Private Shared Sub KeepAccount(ByVal Action As Action)
        ' GetSetting gives an empty string when nothing is stored, so empty means no account
        ' existed before.
        Dim Before As String = GetSetting("AESProvisioning", "LocalUser", "Account")
        Try
            Action()
        Finally
            ' A stored account is written back. If there was none but the test created one, it is
            ' deleted.
            If Before <> "" Then
                SaveSetting("AESProvisioning", "LocalUser", "Account", Before)
            ElseIf GetSetting("AESProvisioning", "LocalUser", "Account") <> "" Then
                DeleteSetting("AESProvisioning", "LocalUser", "Account")
            End If
        End Try
    End Sub

    <Fact>
    Public Sub StartUpCheckWithAnAccountStaysEduFree()
        KeepAccount(Sub() Ui.Run(Sub()
                                     Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
                                     ' Every licence dialog gets the same answer: address, key,
                                     ' then OK.
                                     Ui.AnswerEach(Sub(d)
                                                    Dim l = DirectCast(d, frm_License)
                                                    l.txtEmail.Text = Email
                                                    l.txtSleutel.Text = "ABCD-1234"
                                                    l.btnOk.PerformClick()
                                                End Sub)
                                     Handler("cmi_LicentiesleutelInvoeren_Click")
                                     ' The address entered must now be stored as the user's
                                     ' account.
                                     Assert.Equal(Email, GetUserEmail())
                                     ' Only an answer of the service sets the label; the refusal sets "EduFree".
                                     f.lblLicence.Text = ""
                                     ' Setup runs the start-up check against the service, after
                                     ' which the label must read EduFree.
                                     GSub_Mod_Setup(f)
                                     Assert.Equal("EduFree", f.lblLicence.Text)
                                 End Sub))
    End Sub

    <Fact>
    Public Sub CheckoutEndsUnpaidAndAppearsInTheOrderHistory()
        KeepAccount(Sub() Ui.Run(Sub()
                                     ' A key is stored first so the test can show below that the
                                     ' checkout did not replace it.
                                     StoreUserLicense(Email, "ABCD-1234")
                                     ' Seen marks the messages that already exist, so only
                                     ' messages from this checkout are searched.
                                     Dim Seen As Integer = Ui.Messages.Count, History As String()() = Nothing
                                     Ui.AnswerEach(Sub(d)
                                                    ' Dialogs are answered by type: the confirmation
                                                    ' form, the order history, and otherwise the modules
                                                    ' form.
                                                    If TypeOf d Is frm_GetEmailForConfirmation Then
                                                        Dim c = DirectCast(d, frm_GetEmailForConfirmation)
                                                        c.txtEmail1.Text = Email
                                                        c.txtPassword.Text = "geheim"
                                                        c.txtConfirm.Text = "geheim"
                                                        c.btnOk.PerformClick()
                                                    ElseIf TypeOf d Is frm_Orderhist Then
                                                        History = DirectCast(d, frm_Orderhist).uctl_lv_Hist.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray).ToArray
                                                        d.Close()
                                                    Else
                                                        ' Any dialog other than the two above is taken to be
                                                        ' the modules form; DirectCast throws if it is not.
                                                        Dim m = DirectCast(d, frm_Modules)
                                                        m.uctl_lv_Mods.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "Printen").Selected = True
                                                        m.tool_Bestellen.PerformClick()
                                                        ' Ui.Answer is Yes only around the checkout click,
                                                        ' so only a question raised there gets that answer.
                                                        Ui.Answer = "Yes"
                                                        m.tool_Afrekenen.PerformClick()
                                                        Ui.Answer = Nothing
                                                        ' The order history is opened from here, and the
                                                        ' branch above reads it and closes it.
                                                        m.tool_Orderhist.PerformClick()
                                                        m.Close()
                                                    End If
                                                End Sub)
                                     Handler("cmi_ModulesAankopen_Click")
                                     Assert.Contains(Ui.Messages.Skip(Seen), Function(s) s.StartsWith("Er is een probleem ontstaan tijdens het verwerken van de bestelopdracht."))
                                     ' Row columns are 2 for the module, 5 for the amount and 6
                                     ' for the status. The order must be there, unpaid, at 242.
                                     Assert.Contains(History, Function(r) r(2) = "Printen" AndAlso CDbl(r(5)) = 242 AndAlso r(6) = "Wachten op betaling")
                                     ' No key was stored.
                                     Assert.Equal("ABCD-1234", GetUserLicense())
                                 End Sub))
    End Sub

    <Fact>
    Public Sub ConfirmationRefusesTwoDifferentEmails()
        Ui.Run(Sub()
                   ' The form instance is used directly, and its email is cleared first so
                   ' GetEmail below shows that nothing was accepted.
                   Dim c = TORVIBEX.My.MyProject.Forms.frm_GetEmailForConfirmation, Seen As Integer = Ui.Messages.Count
                   c.SetEmail("", "")
                   Ui.AnswerEach(Sub(d)
                                  ' The two email boxes differ while the passwords match, so only
                                  ' the email check can refuse.
                                  c.txtEmail.Text = Email
                                  c.txtEmail1.Text = "ander@example.org"
                                  c.txtPassword.Text = "geheim"
                                  c.txtConfirm.Text = "geheim"
                                  c.btnOk.PerformClick()
                                  ' Closing after OK keeps ShowDialog from waiting in case the
                                  ' form stays open after the refusal.
                                  c.Close()
                              End Sub)
                   c.ShowDialog()
                   Assert.Contains("Emailadressen komen niet met elkaar overeen.", Ui.Messages.Skip(Seen))
                   Assert.Equal("", c.GetEmail())
               End Sub)
    End Sub
End Class
