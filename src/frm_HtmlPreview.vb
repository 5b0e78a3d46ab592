''' <summary>
''' Form that shows the HTML in HTML_previewer_html in the WB browser control when it loads.
''' </summary>
Public Class frm_HtmlPreview

    Private Sub frm_HtmlPreview_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        WB.DocumentText = HTML_previewer_html

    End Sub

End Class
