' Stand-in for the licence and purchase web service the program posts to through cls_WEBPOST at
' HTTP://localhost/TORVIBEX/licensing/ (license.php, confirm.php, subscription.php, order.php, orderhist.php).
' It refuses every licence and confirmation code and never issues a key; it lists a small catalogue of its own with
' every module unpaid, and keeps the orders it receives (in memory) and lists them as unpaid. Run it with mono
' (stubs/start.sh does) or start it in-process (the tests do); port 80 needs root.
Imports System.Net

Public Class LicenseServer
    Public Const Prefix As String = "http://localhost:80/TORVIBEX/licensing/"
    Private Const Unpaid As String = "Wachten op betaling"

    ' Group, module, from version, price per year (whole euros; the client parses amounts by its culture).
    Private Shared ReadOnly Catalogue As String()() = {
        New String() {"Basis licentie", "Licentie Voedingswaarde calculator - Educatief Leerlingen", "1.0.0", "100"},
        New String() {"Basis licentie", "Licentie Voedingswaarde calculator - Professioneel", "1.0.0", "300"},
        New String() {"Module", "Printen", "1.0.0", "200"},
        New String() {"Module", "Werkblad herladen bij opstarten", "1.0.2", "100"},
        New String() {"Support", "Service en ondersteuning", "1.0.0", "100"}}

    ' Per order line: email, date, time, description, price, VAT, price incl VAT, status, module ordered.
    Private ReadOnly Orders As New List(Of String())
    Private ReadOnly Listener As New HttpListener

    Public Shared Sub Main()
        Dim Server As New LicenseServer
        Server.Start()
        Console.WriteLine("Licence stand-in on " & Prefix)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start()
        Listener.Prefixes.Add(Prefix)
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim Context As HttpListenerContext = Listener.GetContext
            Try
                Dim Reply As String = Answer(IO.Path.GetFileName(Context.Request.Url.AbsolutePath), Fields(Context.Request))
                If Reply Is Nothing Then
                    Context.Response.StatusCode = 404
                Else
                    Dim Bytes As Byte() = Text.Encoding.UTF8.GetBytes(Reply)
                    Context.Response.ContentType = "text/plain; charset=utf-8"
                    Context.Response.OutputStream.Write(Bytes, 0, Bytes.Length)
                End If
            Catch ex As Exception
                Context.Response.StatusCode = 500
            End Try
            Context.Response.Close()
        Loop
    End Sub

    ' cls_WEBPOST sends each field as "--<boundary>" CRLF, a Content-Disposition line with name="<key>", an empty line,
    ' the value and CRLF; the boundary is named in the Content-Type header.
    Private Shared Function Fields(ByVal Request As HttpListenerRequest) As Dictionary(Of String, String)
        Dim Result As New Dictionary(Of String, String)
        Dim Body As String = New IO.StreamReader(Request.InputStream, Text.Encoding.ASCII).ReadToEnd
        Dim Boundary As String = "--" & Mid(Request.ContentType & "", InStr(Request.ContentType & "", "boundary=") + 9)
        For Each Part As String In Body.Split({Boundary}, StringSplitOptions.None)
            Dim NameAt As Integer = Part.IndexOf("name=""")
            Dim ValueAt As Integer = Part.IndexOf(vbCrLf & vbCrLf)
            If NameAt < 0 Or ValueAt < 0 Then Continue For
            Result(Part.Substring(NameAt + 6, Part.IndexOf("""", NameAt + 6) - NameAt - 6)) = Part.Substring(ValueAt + 4).TrimEnd(ChrW(13), ChrW(10))
        Next
        Return Result
    End Function

    ' Replies are lines separated by LF: a status word, then the records.
    Private Function Answer(ByVal Page As String, ByVal Field As Dictionary(Of String, String)) As String
        Dim Email As String = ""
        Field.TryGetValue("email", Email)
        Select Case Page
            Case "license.php", "confirm.php"
                ' No licence is granted (never LIOK) and no confirmation code is valid.
                Return "NOPE"
            Case "subscription.php"
                ' Group, module, from version, price, valid until (empty: not owned), trial, ordered, status.
                Return "LIST" & String.Concat(Catalogue.Select(Function(m)
                                                                   Dim Ordered As Boolean = Orders.Exists(Function(o) o(0) = Email And o(8) = m(1))
                                                                   Return vbLf & Join({m(0), m(1), m(2), m(3), "", "", If(Ordered, "Besteld", ""), If(Ordered, Unpaid, "")}, vbLf)
                                                               End Function))
            Case "order.php"
                ' Order lines are "BM<module>" (buy) or "TM<module>" (trial); trials are not granted, nothing is paid.
                For i As Integer = 1 To CInt(Field("orderlines"))
                    Dim Line As String = Field("orderline" & i), Name As String = Mid(Line, 3), Bought As Boolean = Left(Line, 2) = "BM"
                    Dim Price As Integer = If(Bought, Catalogue.Where(Function(m) m(1) = Name).Select(Function(m) CInt(m(3))).FirstOrDefault, 0)
                    Dim Vat As Integer = CInt(Price * 21 / 100)
                    Orders.Add({Email, Now.ToString("dd-MM-yyyy"), Now.ToString("HH:mm"), If(Bought, "", "Uitproberen: ") & Name,
                                CStr(Price), CStr(Vat), CStr(Price + Vat), If(Bought, Unpaid, "Niet toegekend"), If(Bought, Name, "")})
                Next
                ' Never LIKY: no key is issued.
                Return "NOPE"
            Case "orderhist.php"
                ' Date, time, description, price excl VAT, VAT, price incl VAT, status.
                Return "LIST" & String.Concat(Orders.Where(Function(o) o(0) = Email).Select(Function(o) vbLf & Join(o.Skip(1).Take(7).ToArray, vbLf)))
        End Select
        Return Nothing
    End Function
End Class
