''' <summary>
''' Shows the user's order history fetched from a web endpoint in a list view inside a splitter. On
''' load the form restores its window position under the "Orderhist" key. It then builds the seven
''' columns, restores their widths, posts the user's email, license and program details, and fills
''' one row per record returned. Shown and Resize keep the splitter distance in step with the form
''' height. Closed saves the position and column widths under the same key. LoadView must run before
''' the widths are restored and before LoadModules adds rows.
''' </summary>
Public Class frm_Orderhist

  Private Sub frm_Orderhist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' RE-LOAD POSITIE EN GROOTTE UIT INI FILE
    LoadWinPosFromIni(Me, "Orderhist")
    ' DOCK SPLITTER
    splitter.Dock = DockStyle.Fill

    ' KOLOMMEN LADEN
    LoadView()

    ' RE-LOAD COL-WIDTHS FROM INI FILE
    LoadColWidthFromIniFile(uctl_lv_Hist, "Orderhist")

    LoadModules()

    lblEmail.Text = GetUserEmail()

  End Sub


  Private Sub frm_Orderhist_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
    ' Splitter Distance bepalen
    SetSplitterDistance()
    uctl_lv_Hist.Focus()
    lblEmail.Text = GetUserEmail()
  End Sub


  Private Sub frm_Orderhist_Closed(sender As Object, e As System.EventArgs) Handles MyBase.Closed

    ' SAVE COL-WIDTHS IN INI FILE
    SaveWinPosToIni(Me, "Orderhist")
    SaveColWidthToIniFile(uctl_lv_Hist, "Orderhist")

  End Sub


  Private Sub frm_Orderhist_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
    ' Splitter Distance bepalen
    SetSplitterDistance()
  End Sub

#Region "Form main methods for Listview"

  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ''''' MAIN METHODS FOR LISTVIEW
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

  Private Sub LoadView()

    With uctl_lv_Hist
      .Columns.Clear()
      .Items.Clear()
      .Columns.Add("Datum")
      .Columns.Add("Tijd")
      .Columns.Add("Omschrijving")
      .Columns.Add("Prijs excl BTW")
      .Columns.Add("Btw")
      .Columns.Add("Prijs incl BTW")
      .Columns.Add("Status")

      .Columns(0).TextAlign = HorizontalAlignment.Left
      .Columns(1).TextAlign = HorizontalAlignment.Left
      .Columns(2).TextAlign = HorizontalAlignment.Left
      .Columns(3).TextAlign = HorizontalAlignment.Right
      .Columns(4).TextAlign = HorizontalAlignment.Right
      .Columns(5).TextAlign = HorizontalAlignment.Right
      .Columns(6).TextAlign = HorizontalAlignment.Left

      ' One flag per column, all true, so each of the seven columns is marked not editable. A
      ' column added above needs a matching entry here.
      .NoEdit = New Boolean() {True, True, True, True, True, True, True}

    End With

  End Sub

  Private Sub LoadModules()

    Dim response As String
    Dim sValue As String

    Dim post As cls_WEBPOST
    ' The array holds nine elements (0 to 8). Only 0 to 6 are filled below, so indexes 7 and 8 are
    ' never assigned.
    Dim item_array(8) As String
    Dim lv_Itm As ListViewItem

    post = New cls_WEBPOST
    post.Url = GetProto() & GetDomain() & "/TORVIBEX/licensing/orderhist.php"
    post.Header_add("Agent", "TORVIBEX/1.0")

    post.Field_add("email", GetUserEmail())
    post.Field_add("authkey", GetUserLicense())
    post.Field_add("program", "TORVIBEX")
    ' Concatenates to the version text "1.0.2".
    post.Field_add("version", CStr(1) & "." & CStr(0) & "." & CStr(2))
    post.Field_add("productionyear", CStr(2021))
    post.Field_add("nevodatabaseyear", CStr(2019))
    post.Field_add("programstring", "Prireza's Nutriënten Rekenaar, Voorjaar 2021")

    ' This is a synchroneous get
    post.HTTPResource_get("", "", "")

    ' On a failed request the list stays as LoadView left it, with columns and no rows.
    If post.Failed = False Then
      ' Empty valuelist
      uctl_lv_Hist.Items.Clear()
      ' Replace decimal point by comma and round to 2 decimal number
      response = post.Response
      ' The first line of the reply must be "LIST". After it, each record is seven lines in column
      ' order. The loop ends only when response becomes empty, so each LeftDeli call is expected
      ' to remove the line it returns.
      sValue = LeftDeli(response, vbLf)
      If sValue = "LIST" Then
        While response <> ""
          item_array(0) = LeftDeli(response, vbLf)
          item_array(1) = LeftDeli(response, vbLf)
          item_array(2) = LeftDeli(response, vbLf)
          ' CDbl parses with the current culture, so the dot is swapped for a comma first. Under a
          ' comma-decimal culture "12.5" becomes 12.5, and Format then shows "12,50". A zero
          ' amount leaves the cell empty.
          Dim dval1 As Double = CDbl(Replace(LeftDeli(response, vbLf), ".", ","))
          If dval1 = 0 Then
            item_array(3) = ""
          Else
            item_array(3) = Format(dval1, "0.00")
          End If
          Dim dval2 As Double = CDbl(Replace(LeftDeli(response, vbLf), ".", ","))
          If dval2 = 0 Then
            item_array(4) = ""
          Else
            item_array(4) = Format(dval2, "0.00")
          End If
          Dim dval3 As Double = CDbl(Replace(LeftDeli(response, vbLf), ".", ","))
          If dval3 = 0 Then
            item_array(5) = ""
          Else
            item_array(5) = Format(dval3, "0.00")
          End If
          item_array(6) = LeftDeli(response, vbLf)
          ' The first array element becomes the item text and the following ones become its
          ' subitems, matching the columns from LoadView.
          lv_Itm = New ListViewItem(item_array)
          uctl_lv_Hist.Items.Add(lv_Itm)
        End While
      End If

    End If

  End Sub

#End Region

#Region "Formgrootte bepalen"

  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ''''' Formgrootte bepalen
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

  Private Sub SetSplitterDistance()

    Try
      ' For example, a form height of 500 gives a distance of 438. The empty Catch ignores the
      ' exception the splitter raises when the value falls outside its allowed range, as on a very
      ' small form.
      splitter.SplitterDistance = Me.Height - 62
    Catch ex As Exception
    End Try

  End Sub

#End Region

#Region "Form static function callbacks"

  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
  ''''' Form static function callbacks
  '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

  Private Sub tool_Annuleren_Click(sender As Object, e As System.EventArgs) Handles tool_Annuleren.Click
    ' Closing raises the Closed handler, which saves the window position and column widths.
    Me.Close()
  End Sub

#End Region

End Class
