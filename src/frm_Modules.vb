''' <summary>
''' Lists the modules the user can subscribe to, lets the user put them in a cart or mark them for a
''' trial, and sends the result as an order to the licensing server. LoadModules fills the rows from
''' the server's subscription reply. ReloadBuyMarkers runs after every change to the rows, because
''' it recomputes the orderable column and the order total from them. The list view is the only
''' shared state: the checks and the toolbar handlers read and write its subitems by fixed column
''' index. Column 8 holds each row's status, which checkout turns into order lines; window position
''' and column widths persist under the "Modules" section.
''' </summary>
Public Class frm_Modules
    Private Sub frm_Modules_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadWinPosFromIni(Me, "Modules")
        splitter.Dock = DockStyle.Fill
        LoadView()
        ' Widths are applied after LoadView so that the nine columns already exist to receive
        ' them.
        LoadColWidthFromIniFile(uctl_lv_Mods, "Modules")
        ' If the request fails, the list stays empty and the total label keeps the "0,00" set by
        ' LoadView.
        LoadModules()
        lblEmail.Text = GetUserEmail()
    End Sub

    Private Sub frm_Modules_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The splitter position depends on the final form height, so it is set again once the form
        ' is shown.
        SetSplitterDistance()
        uctl_lv_Mods.Focus()
        lblEmail.Text = GetUserEmail()
    End Sub

    Private Sub frm_Modules_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' Position and widths are saved under the same "Modules" section that Load reads them
        ' from.
        SaveWinPosToIni(Me, "Modules")
        SaveColWidthToIniFile(uctl_lv_Mods, "Modules")
    End Sub

    Private Sub frm_Modules_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        SetSplitterDistance()
    End Sub

    ''' <summary>
    ''' Rebuilds the nine columns whose indexes the other methods rely on: 0 group, 1 module name, 3
    ''' orderable (Ja/Nee), 4 yearly price, 5 valid until, 7 ordered, 8 status. Clearing first lets
    ''' it run again without duplicating columns.
    ''' </summary>
    Private Sub LoadView()
        uctl_lv_Mods.Columns.Clear()
        uctl_lv_Mods.Items.Clear()
        uctl_lv_Mods.Columns.Add("Groep")
        uctl_lv_Mods.Columns.Add("Module")
        uctl_lv_Mods.Columns.Add("Vanaf versie")
        uctl_lv_Mods.Columns.Add("Besteloptie mogelijk")
        uctl_lv_Mods.Columns.Add("Prijs per jaar")
        uctl_lv_Mods.Columns.Add("Geldig tot")
        uctl_lv_Mods.Columns.Add("Uitproberen")
        uctl_lv_Mods.Columns.Add("Besteld")
        uctl_lv_Mods.Columns.Add("Status")
        uctl_lv_Mods.Columns.Item(0).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(1).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(2).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(3).TextAlign = HorizontalAlignment.Left
        ' Only the price column is right-aligned, so the amounts line up.
        uctl_lv_Mods.Columns.Item(4).TextAlign = HorizontalAlignment.Right
        uctl_lv_Mods.Columns.Item(5).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(6).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(7).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.Columns.Item(8).TextAlign = HorizontalAlignment.Left
        uctl_lv_Mods.NoEdit = New Boolean() {True, True, True, True, True, True, True, True, True}
        lblOrderTotaal.Text = "0,00"
    End Sub

    ''' <summary>
    ''' Posts the user's email, licence key and program details to the subscription endpoint and
    ''' rebuilds the rows from the reply. Checkout calls it again after a successful order to show
    ''' the new server state.
    ''' </summary>
    Private Sub LoadModules()
        Dim subscription = New cls_WEBPOST
        subscription.Url = GetProto() & GetDomain() & "/TORVIBEX/licensing/subscription.php"
        subscription.Header_add("Agent", "TORVIBEX/1.0")
        subscription.Field_add("email", GetUserEmail())
        subscription.Field_add("authkey", GetUserLicense())
        subscription.Field_add("program", "TORVIBEX")
        ' The version field is sent as the string "1.0.2".
        subscription.Field_add("version", CStr(1) & "." &
                                          CStr(0) & "." &
                                          CStr(2))
        subscription.Field_add("productionyear", CStr(2021))
        subscription.Field_add("nevodatabaseyear", CStr(2019))
        subscription.Field_add("programstring", "Prireza's Nutriënten Rekenaar, Voorjaar 2021")

        subscription.HTTPResource_get("", "", "")
        If Not subscription.Failed Then
            ' Rows are cleared only after a successful request, so a failed one leaves the earlier
            ' rows in place.
            uctl_lv_Mods.Items.Clear()
            Dim subinfo As String = subscription.Response
            ' The first reply line is a status. Only "LIST" fills rows; any other status leaves
            ' the list empty after the clear above.
            Dim Status As String = LeftDeli(subinfo, vbLf)
            If Status = "LIST" Then
                ' Declares nine slots, indexes 0 to 8, one per column. The same array is refilled
                ' for every row.
                Dim RowCells(8) As String
                ' Each row takes eight reply lines in column order, skipping column 3. The loop
                ' ends only when subinfo is empty, so the reads are expected to consume it line by
                ' line.
                While subinfo <> ""
                    RowCells(0) = LeftDeli(subinfo, vbLf)
                    RowCells(1) = LeftDeli(subinfo, vbLf)
                    RowCells(2) = LeftDeli(subinfo, vbLf)
                    ' The orderable column stays blank here and is filled by ReloadBuyMarkers once
                    ' all rows exist.
                    RowCells(3) = ""
                    ' The server sends a decimal point, and it is swapped for a comma before
                    ' conversion. For example, "12.5" becomes "12,5" and is shown as "12,50" under
                    ' a comma-decimal culture.
                    Dim prijs As Double = Replace(LeftDeli(subinfo, vbLf), ".", ",")
                    RowCells(4) = Format(prijs, "0.00")
                    RowCells(5) = LeftDeli(subinfo, vbLf)
                    RowCells(6) = LeftDeli(subinfo, vbLf)
                    RowCells(7) = LeftDeli(subinfo, vbLf)
                    RowCells(8) = LeftDeli(subinfo, vbLf)
                    Dim ListViewItems = New ListViewItem(RowCells)
                    uctl_lv_Mods.Items.Add(ListViewItems)
                End While
                ' Fills the orderable column and the total now that every row is present.
                ReloadBuyMarkers()
            End If
        End If
    End Sub

    Private Sub SetSplitterDistance()
        Try
            ' Leaves 62 pixels below the splitter. When the form is too small for the splitter's
            ' limits, the setter throws and the exception is ignored so that resizing goes on.
            splitter.SplitterDistance = Me.Height - 62
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Decides the "Ja"/"Nee" orderable marker for one row. A row with a valid-until date is never
    ''' orderable. With an educational licence, the Basis row is orderable, and any other row only
    ''' while a Basis licence is pending. Without one, every row except Basis is orderable.
    ''' </summary>
    Private Function CanBuy(ByVal CurrentRowIndex As Integer) As Boolean
        Dim SubItemsText As String
        SubItemsText = uctl_lv_Mods.Items.Item(CurrentRowIndex).SubItems(5).Text
        If SubItemsText = "" Then
            If IsEduLicense() Then
                If uctl_lv_Mods.Items.Item(CurrentRowIndex).SubItems(0).Text <> "Basis licentie" Then
                    If LicentieInBestelling() Then
                        CanBuy = True
                    Else
                        CanBuy = False
                    End If
                Else
                    CanBuy = True
                End If
            Else
                SubItemsText = uctl_lv_Mods.Items.Item(CurrentRowIndex).SubItems(0).Text
                If SubItemsText = "Basis licentie" Then
                    CanBuy = False
                Else
                    CanBuy = True
                End If
            End If
        Else
            CanBuy = False
        End If
    End Function

    Private Sub ReloadBuyMarkers()

        ' Sums the prices of the rows in the cart while marking every row.
        Dim OrdertotaleExclBtw As Double
        OrdertotaleExclBtw = 0
        For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
            If CanBuy(idx) Then
                uctl_lv_Mods.Items.Item(idx).SubItems(3).Text = "Ja"
            Else
                uctl_lv_Mods.Items.Item(idx).SubItems(3).Text = "Nee"
            End If
            ' Only cart rows count toward the total; trial rows add nothing.
            If uctl_lv_Mods.Items.Item(idx).SubItems(8).Text = "In winkelwagen" Then
                OrdertotaleExclBtw = OrdertotaleExclBtw + CDbl(uctl_lv_Mods.Items.Item(idx).SubItems(4).Text)
            End If
        Next
        ' Adds 21% VAT on top. For example, a net total of 100 shows as 100,00, VAT 21,00 and
        ' total 121,00.
        lblOrderTotaal.Text = "Excl. btw : " + Format(OrdertotaleExclBtw, "0.00") +
        " Btw 21% : " + Format(OrdertotaleExclBtw / 100 * 21, "0.00") +
        " Totaal : " + Format(OrdertotaleExclBtw + OrdertotaleExclBtw / 100 * 21, "0.00")

    End Sub

    ''' <summary>
    ''' True when the educational-students licence row carries a valid-until date, meaning that
    ''' licence is active.
    ''' </summary>
    Private Function IsEduLicense() As Boolean
        For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
            If uctl_lv_Mods.Items.Item(idx).SubItems(1).Text = "Licentie Voedingswaarde calculator - Educatief Leerlingen" And uctl_lv_Mods.Items.Item(idx).SubItems(5).Text <> "" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when any Basis licence row is marked as ordered in column 7.
    ''' </summary>
    Private Function IsBasisBesteld() As Boolean
        For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
            If uctl_lv_Mods.Items.Item(idx).SubItems(0).Text = "Basis licentie" And uctl_lv_Mods.Items.Item(idx).SubItems(7).Text = "Besteld" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when a Basis licence row's status shows it in the cart, awaiting confirmation, or
    ''' awaiting payment, meaning a licence is on its way.
    ''' </summary>
    Private Function LicentieInBestelling() As Boolean

        For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
            If uctl_lv_Mods.Items.Item(idx).SubItems(8).Text = "In winkelwagen" And uctl_lv_Mods.Items.Item(idx).SubItems(0).Text = "Basis licentie" Then
                Return True
            End If
            If uctl_lv_Mods.Items.Item(idx).SubItems(8).Text = "Wachten op bevestiging" And uctl_lv_Mods.Items.Item(idx).SubItems(0).Text = "Basis licentie" Then
                Return True
            End If
            If uctl_lv_Mods.Items.Item(idx).SubItems(8).Text = "Wachten op betaling" And uctl_lv_Mods.Items.Item(idx).SubItems(0).Text = "Basis licentie" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when an active Basis licence exists that is not the educational-students licence.
    ''' </summary>
    Private Function IsLicentie() As Boolean
        For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
            If uctl_lv_Mods.Items.Item(idx).SubItems(5).Text <> "" And uctl_lv_Mods.Items.Item(idx).SubItems(0).Text = "Basis licentie" And uctl_lv_Mods.Items.Item(idx).SubItems(1).Text <> "Licentie Voedingswaarde calculator - Educatief Leerlingen" Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Marks the selected module for a trial; checkout sends it as a "TM" order line.
    ''' </summary>
    Private Sub tool_Uitproberen_Click(sender As Object, e As EventArgs) Handles tool_Uitproberen.Click
        If uctl_lv_Mods.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim modselected As Integer = uctl_lv_Mods.SelectedItems.Item(0).Index
        If uctl_lv_Mods.Items.Item(modselected).SubItems(0).Text = "Support" Then
            MsgBox("U kunt deze module niet uitproberen.", vbOKOnly, "Niet mogelijk")
            Exit Sub
        End If
        If uctl_lv_Mods.Items.Item(modselected).SubItems(7).Text = "Besteld" Then
            MsgBox("Dit item wordt al door ons verwerkt.", vbOKOnly, "Niet mogelijk")
            Exit Sub
        End If
        ' Relies on the orderable marker from the last ReloadBuyMarkers run, so only a module that
        ' could be ordered can be tried, and never the Basis licence itself.
        If uctl_lv_Mods.Items.Item(modselected).SubItems(3).Text = "Ja" And uctl_lv_Mods.Items.Item(modselected).SubItems(0).Text <> "Basis licentie" Then
            uctl_lv_Mods.Items.Item(modselected).SubItems(8).Text = "Probeer mode wordt aangezet"
        Else
            MsgBox("U kunt deze module niet uitproberen.", vbOKOnly, "Niet mogelijk")
        End If
        ReloadBuyMarkers()
    End Sub

    ''' <summary>
    ''' Removes the selected row from the cart or trial by clearing its status.
    ''' </summary>
    Private Sub tool_Ongedaanmaken_Click(sender As Object, e As EventArgs) Handles tool_Ongedaanmaken.Click
        If uctl_lv_Mods.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim modselected As Integer = uctl_lv_Mods.SelectedItems.Item(0).Index

        If uctl_lv_Mods.Items.Item(modselected).SubItems(7).Text = "Besteld" Then
            MsgBox("Dit item zit niet in de winkelwagen maar wordt door ons verwerkt.", vbOKOnly, "Niet mogelijk")
            Exit Sub
        End If
        uctl_lv_Mods.Items.Item(modselected).SubItems(8).Text = ""
        ' If no Basis licence is pending or active after the removal, every row's status is
        ' cleared, including texts the server sent. Add-ons therefore cannot stay in the cart
        ' without a licence behind them.
        If Not LicentieInBestelling() Then
            If Not IsLicentie() Then
                For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
                    uctl_lv_Mods.Items.Item(idx).SubItems(8).Text = ""
                Next
            End If
        End If
        ReloadBuyMarkers()
    End Sub

    ''' <summary>
    ''' Puts the selected module in the cart after the same checks CanBuy makes, but reports why
    ''' when ordering is refused.
    ''' </summary>
    Private Sub tool_Bestellen_Click(sender As Object, e As EventArgs) Handles tool_Bestellen.Click
        If uctl_lv_Mods.SelectedItems.Count = 0 Then
            If uctl_lv_Mods.Items.Count <= 0 Then
                Exit Sub
            Else
                ' With nothing selected, the first row is selected, so the read of SelectedItems
                ' below has an item.
                uctl_lv_Mods.Items(0).Selected = True
            End If
        End If
        Dim modselected As Integer = uctl_lv_Mods.SelectedItems.Item(0).Index
        If uctl_lv_Mods.Items.Item(modselected).SubItems(7).Text = "Besteld" Then
            MsgBox("Dit item wordt al door ons verwerkt.", vbOKOnly, "Niet mogelijk")
            Exit Sub
        End If
        If uctl_lv_Mods.Items.Item(modselected).SubItems(0).Text = "Basis licentie" Then
            If IsBasisBesteld() Then
                MsgBox("U heeft al een basis licentie in bestelling.", vbOKOnly, "Niet mogelijk")
                Exit Sub
            End If
        End If
        If uctl_lv_Mods.Items.Item(modselected).SubItems(5).Text = "" Then  ' geldig tot 
            ' With an educational licence, add-ons need a pending Basis licence, and a Basis row
            ' replaces any other Basis row in the cart.
            If IsEduLicense() Then
                If uctl_lv_Mods.Items.Item(modselected).SubItems(0).Text <> "Basis licentie" Then
                    If LicentieInBestelling() Then
                        uctl_lv_Mods.Items.Item(modselected).SubItems(8).Text = "In winkelwagen"
                        ReloadBuyMarkers()
                    Else
                        MsgBox("Met het type licentie dat u heeft, kunt u geen modules bestellen.", vbOKOnly, "Niet mogelijk")
                    End If
                    Exit Sub
                Else
                    ' Clearing every Basis row first keeps at most one Basis licence in the cart.
                    Dim Idx As Integer
                    For Idx = 0 To uctl_lv_Mods.Items.Count - 1
                        If uctl_lv_Mods.Items.Item(Idx).SubItems(0).Text = "Basis licentie" Then
                            uctl_lv_Mods.Items.Item(Idx).SubItems(8).Text = ""
                        End If
                    Next
                    uctl_lv_Mods.Items.Item(modselected).SubItems(8).Text = "In winkelwagen"
                    ReloadBuyMarkers()
                    Exit Sub
                End If
            End If
            ' Without an educational licence, a Basis row with no valid-until date is refused.
            If uctl_lv_Mods.Items.Item(modselected).SubItems(0).Text = "Basis licentie" Then
                MsgBox("U heeft al een licentie. U kunt deze module niet bestellen.", vbOKOnly, "Niet mogelijk")
                Exit Sub
            End If
            uctl_lv_Mods.Items.Item(modselected).SubItems(8).Text = "In winkelwagen"
            ReloadBuyMarkers()
        Else
            ' A filled valid-until date means the module already has a running subscription.
            MsgBox("U heeft een al een lopend abonnement op deze module.", vbOKOnly, "Niet mogelijk")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Confirms the user's credentials and consent, then sends one order line per cart or trial
    ''' row. On a "LIKY" reply it stores the encrypted account and login and reloads the modules.
    ''' </summary>
    Private Sub tool_Afrekenen_Click(sender As Object, e As EventArgs) Handles tool_Afrekenen.Click

        Dim purchaseemail As String
        Dim purchasepassword As String

        ' Prefills the dialog with the stored email and password. The dialog's values are read
        ' back after it closes.
        frm_GetEmailForConfirmation.SetEmail(GetUserEmail(), GetUserPassword())

        frm_GetEmailForConfirmation.ShowDialog()

        purchaseemail = frm_GetEmailForConfirmation.GetEmail()
        purchasepassword = frm_GetEmailForConfirmation.GetPassword()
        ' Both fields must be non-empty; cancelling or clearing either one aborts the order.
        If purchaseemail <> "" And purchasepassword <> "" Then
            If MsgBox("U staat op het moment de bestelling door te sturen." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Gaat u akkoord met onze leveringsvoorwaarden en wilt u doorgaan?", MsgBoxStyle.YesNo, "Bevestigen bestelopdracht") = MsgBoxResult.Yes Then


                Dim Order = New cls_WEBPOST
                Order.Url = GetProto() & GetDomain() & "/TORVIBEX/licensing/order.php"
                Order.Header_add("Agent", "TORVIBEX/1.0")
                Order.Field_add("email", purchaseemail)
                Order.Field_add("authkey", GetUserLicense())
                Order.Field_add("program", "TORVIBEX")
                Order.Field_add("version", CStr(1) & "." &
                                           CStr(0) & "." &
                                           CStr(2))
                Order.Field_add("productionyear", CStr(2021))
                Order.Field_add("nevodatabaseyear", CStr(2019))
                Order.Field_add("programstring", "Prireza's Nutriënten Rekenaar, Voorjaar 2021")

                ' Lines are numbered from 1 in list order. For example, two cart rows and one
                ' trial row send orderline1 to orderline3 and orderlines=3.
                Dim orderlinecount As Integer
                orderlinecount = 0
                For idx As Integer = 0 To uctl_lv_Mods.Items.Count - 1
                    Dim orderline As String = ""
                    Select Case uctl_lv_Mods.Items.Item(idx).SubItems(8).Text
                        Case "In winkelwagen"
                            orderlinecount = orderlinecount + 1
                            ' "BM" prefixes a purchase and "TM" a trial, followed by the module
                            ' name from column 1.
                            orderline = "BM" + uctl_lv_Mods.Items.Item(idx).SubItems(1).Text
                            Order.Field_add("orderline" + CStr(orderlinecount), orderline)
                        Case "Probeer mode wordt aangezet"
                            orderlinecount = orderlinecount + 1
                            orderline = "TM" + uctl_lv_Mods.Items.Item(idx).SubItems(1).Text
                            Order.Field_add("orderline" + CStr(orderlinecount), orderline)
                    End Select
                Next
                Order.Field_add("orderlines", CStr(orderlinecount))
                Order.HTTPResource_get("", "", "")
                ' The raw server reply is shown before it is parsed. If the request failed, no
                ' further message follows.
                MsgBox(Order.Response)
                If Not Order.Failed Then
                    Dim orderinfo As String = Order.Response
                    Dim Status As String = LeftDeli(orderinfo, vbLf)
                    ' The second reply line is stored together with the email as the encrypted
                    ' account value.
                    Dim sendline As String = LeftDeli(orderinfo, vbLf)
                    If Status = "LIKY" Then
                        ' The email and the password are encrypted separately with the same key
                        ' and kept in the "AESProvisioning" settings section.
                        Dim AesKey As String = SetupAESProvisioning()
                        Dim EncAccount As String = Encrypt(purchaseemail + vbCrLf + sendline, AesKey)
                        SaveSetting("AESProvisioning", "LocalUser", "Account", EncAccount)

                        'Encrypt the Login to KeyStore
                        Dim EncLogin As String = Encrypt(purchasepassword, AesKey)
                        SaveSetting("AESProvisioning", "LocalUser", "Login", EncLogin)


                        ' Reloads so that the rows show the server's state after the order.
                        LoadModules()
                        MsgBox("Het verwerken van de bestelopdracht is gereed." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "U ontvangt binnenkort per email onze bevestiging van uw bestelopdracht.", vbOKOnly, "Gereed")
                        Exit Sub
                    Else
                        MsgBox("Er is een probleem ontstaan tijdens het verwerken van de bestelopdracht." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "De melding is doorgegeven aan de systeembeheerder. Probeer het later nog eens.", vbOKOnly, "Kan de bestelopdracht niet verwerken")
                        Exit Sub
                    End If
                End If
            Else
                MsgBox("De bestelling is niet verzonden.", vbOKOnly, "Geannuleerd")
            End If
        Else
            MsgBox("De bestelling is niet verzonden.", vbOKOnly, "Geannuleerd")
        End If
    End Sub

    Private Sub tool_Orderhist_Click(sender As Object, e As EventArgs) Handles tool_Orderhist.Click
        frm_Orderhist.ShowDialog()
    End Sub

    Private Sub tool_Annuleren_Click(sender As Object, e As EventArgs) Handles tool_Annuleren.Click
        Me.Close()
    End Sub

End Class
