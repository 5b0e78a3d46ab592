Public Class CopyTests
    <Fact>
    Public Sub Explore()
        Ui.Run(Sub()
                   Clipboard.SetText("hallo")
                   Console.WriteLine("text: [" & Clipboard.GetText() & "]")
                   Dim data = New DataObject()
                   data.SetData(DataFormats.CommaSeparatedValue, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes("a;b" & vbCrLf)))
                   Clipboard.SetDataObject(data, True)
                   Dim d = Clipboard.GetDataObject()
                   Console.WriteLine("formats: " & String.Join(",", d.GetFormats()))
                   Dim o = Clipboard.GetData(DataFormats.CommaSeparatedValue)
                   Console.WriteLine("csv: " & If(o Is Nothing, "Nothing", o.GetType.FullName))
                   Dim data2 = New DataObject()
                   data2.SetData(DataFormats.Html, New IO.MemoryStream(Text.Encoding.UTF8.GetBytes("<b>x</b>")))
                   Clipboard.SetDataObject(data2, True)
                   Dim o2 = Clipboard.GetData(DataFormats.Html)
                   Console.WriteLine("html: " & If(o2 Is Nothing, "Nothing", o2.GetType.FullName))
                   Console.WriteLine("formats: " & String.Join(",", Clipboard.GetDataObject().GetFormats()))
               End Sub)
    End Sub
End Class
