' Copies the selected rows of the Samenstelling list view to the clipboard as plain text, CSV or
' HTML, and handles a few toolbar and right-click events. CopyClipboardActions fills all three
' text buffers in one pass, but only when CopyPasteAction is Samenstelling. It then puts just the
' buffer chosen by intFormat on the clipboard. HtmlTekst escapes each cell for the HTML table. The
' other handlers switch RecalcMode, open the layout designer as a dialog, and refresh context
' menus before they appear.
Imports System.IO

Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' list throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer

    Public Sub CopyClipboardActions(ByVal bMetKoppen As Boolean, ByVal intFormat As Integer)
        ' The buffers stay empty unless the Samenstelling branch fills them, so other actions can
        ' put empty text on the clipboard.
        Dim strTekst As String = ""
        Dim strTekstCSV As String = ""
        Dim strHTML As String = ""

        Select Case CopyPasteAction
            Case CopyPasteActions.Samenstelling
                ' The placeholders are exactly ten characters wide, the same as the "0000000000"
                ' numbers that replace them, so the byte offsets measured below stay valid after
                ' replacement.
                strHTML &= "Version:0.9" & vbCrLf
                strHTML &= "StartHTML:@@@@@@@@@@" & vbCrLf
                strHTML &= "EndHTML:##########" & vbCrLf
                strHTML &= "StartFragment:$$$$$$$$$$" & vbCrLf
                strHTML &= "EndFragment:&&&&&&&&&&" & vbCrLf

                ' The clipboard HTML format measures offsets in bytes, not characters, so UTF-8
                ' byte counts are used. The five header lines total 13+22+20+26+24 = 105 bytes, so
                ' StartHTML becomes 105.
                Dim iStartHTML As Integer = System.Text.Encoding.UTF8.GetByteCount(strHTML)

                strHTML &= "<HTML><BODY>"

                ' With the 12-byte "<HTML><BODY>" added, the example gives StartFragment = 117.
                Dim iStartFragment As Integer = System.Text.Encoding.UTF8.GetByteCount(strHTML)

                strHTML &= "<!-StartFragment-><TABLE>"

                ' The header row takes every list view column, whatever the count.
                If bMetKoppen Then
                    strHTML &= "<TR>"

                    ' The text output separates cells with tabs and the CSV output with
                    ' semicolons. The last column ends the line with CRLF instead.
                    For kolomnr As Integer = 0 To uctl_lv_Samenstelling.Columns.Count - 1
                        strTekst &= uctl_lv_Samenstelling.Columns(kolomnr).Text
                        strTekstCSV &= uctl_lv_Samenstelling.Columns(kolomnr).Text
                        strHTML &= "<TD>"
                        strHTML &= HtmlTekst(uctl_lv_Samenstelling.Columns(kolomnr).Text)

                        If kolomnr < (uctl_lv_Samenstelling.Columns.Count - 1) Then
                            strTekst &= vbTab
                            strTekstCSV &= ";"
                        Else
                            strTekst &= vbCrLf
                            strTekstCSV &= vbCrLf
                        End If
                        strHTML &= "</TD>"
                    Next
                    strHTML &= "</TR>"
                End If

                ' Rows follow the order of SelectedItems, and Index maps each selected item back
                ' to its position in Items.
                For itemnr As Integer = 0 To uctl_lv_Samenstelling.SelectedItems.Count - 1
                    strHTML &= "<TR>"

                    Dim iRowID As Integer = uctl_lv_Samenstelling.SelectedItems.Item(itemnr).Index

                    ' Exactly thirteen subitems (0 to 12) are read from each row, no matter how
                    ' many columns the header has, so every row needs at least thirteen subitems.
                    For kolomnr As Integer = 0 To 12
                        strTekst &= uctl_lv_Samenstelling.Items(iRowID).SubItems.Item(kolomnr).Text
                        strTekstCSV &= uctl_lv_Samenstelling.Items(iRowID).SubItems.Item(kolomnr).Text
                        strHTML &= "<TD>"
                        strHTML &= HtmlTekst(uctl_lv_Samenstelling.Items(iRowID).SubItems.Item(kolomnr).Text)
                        If kolomnr < 12 Then
                            strTekst &= vbTab
                            strTekstCSV &= ";"
                        Else
                            strTekst &= vbCrLf
                            strTekstCSV &= vbCrLf
                        End If
                        strHTML &= "</TD>"
                    Next
                    strHTML &= "</TR>"

                Next

                strHTML &= "</TABLE>"

                strHTML &= "<!-EndFragment->"

                ' EndFragment is measured before the closing body and html tags, so those tags
                ' fall outside the fragment.
                Dim iEndFragment As Integer = System.Text.Encoding.UTF8.GetByteCount(strHTML)

                strHTML &= "</BODY></HTML>"

                Dim iEndHTML As Integer = System.Text.Encoding.UTF8.GetByteCount(strHTML)

                ' Each placeholder occurs once in the header. Count -1 replaces every occurrence
                ' starting at position 1.
                strHTML = Replace(strHTML, "@@@@@@@@@@", Format(iStartHTML, "0000000000"), 1, -1)
                strHTML = Replace(strHTML, "##########", Format(iEndHTML, "0000000000"), 1, -1)
                strHTML = Replace(strHTML, "$$$$$$$$$$", Format(iStartFragment, "0000000000"), 1, -1)
                strHTML = Replace(strHTML, "&&&&&&&&&&", Format(iEndFragment, "0000000000"), 1, -1)

            ' Nothing is built for this action, so the buffers stay empty.
            Case CopyPasteActions.Rekenregels

        End Select


        ' Only the values 1, 2 and 3 are handled; any other format leaves the clipboard unchanged.
        Select Case intFormat
            Case 1 'Text
                Dim data = New DataObject()
                data.SetData(DataFormats.UnicodeText, strTekst)
                ' Passing True keeps the data on the clipboard after the application exits.
                Clipboard.SetDataObject(data, True)

            Case 2 'CSV
                Dim data = New DataObject()

                ' CSV and HTML are handed over as UTF-8 bytes in a MemoryStream instead of as a
                ' string.
                Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strTekstCSV)
                Dim memoryStream = New MemoryStream(byteArray)
                data.SetData(DataFormats.CommaSeparatedValue, memoryStream)
                Clipboard.SetDataObject(data, True)

            Case 3 'HTML
                Dim data = New DataObject()

                Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strHTML)
                Dim memoryStream = New MemoryStream(byteArray)
                data.SetData(DataFormats.Html, memoryStream)
                Clipboard.SetDataObject(data, True)

        End Select

    End Sub

    Private Function HtmlTekst(ByVal strWaarde As String) As String
        ' Ampersands are replaced first, so the entities added for < and > are not escaped a
        ' second time.
        If strWaarde Is Nothing Then Return ""
        Return strWaarde.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    Private Sub tool_lay_Click(sender As Object, e As EventArgs) Handles tool_lay.Click
        My.Forms.frm_LayoutDesigner.ShowDialog()
    End Sub

    Private Sub tool_Producten_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
    End Sub

    Private Sub tool_RecalChangeMode_Click(sender As Object, e As EventArgs) Handles tool_RecalChangeMode.Click
        ' RecalcMode 0 means calculation is on. Any value other than 0 is switched back to 0.
        If RecalcMode = 0 Then
            RecalcMode = 1
            MsgBox("Calc is off")
        Else
            RecalcMode = 0
            MsgBox("Calc is on")
        End If
    End Sub

    ''' <summary>
    ''' The context menu is rebuilt on each right-click, so it reflects the current state.
    ''' </summary>
    Private Sub uctl_lv_Samenstelling_EditBoxRightClick(sender As Object, e As EventArgs) Handles uctl_lv_Samenstelling.EditBoxRightClick
        Samenstelling_UpdateSamenstellingContextMenu()
    End Sub

    ''' <summary>
    ''' This uses the Rekenregels routine to refresh the menu for the Rekenregels list.
    ''' </summary>
    Private Sub uctl_lv_Rekenregels_EditBoxRightClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Rekenregels.EditBoxRightClick
        Rekenregels_UpdateSamenstellingContextMenu()
    End Sub
End Class
