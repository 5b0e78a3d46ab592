' Sends one HTTP request to a URL and returns the response body as text, turning it into a
' multipart/form-data POST when form fields or a file have been supplied. Callers set the URL,
' credentials, headers, fields and file through the properties and the add methods, then call
' HTTPResource_get. That method builds the body from Formfields_get, Fileheader_get, File_writeIO
' and MultipartTrailer_get, all framed by the boundary strings created in the constructor. The
' Failed, Status, ErrorMessage and Response properties hold the outcome of the last call.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Collections.Specialized

Public Class cls_WEBPOST
    Private mUsername As String
    Private mPassword As String
    Private mUrl As String
    Private mbFailed As Boolean
    Private mResponse As String
    Private mStatus As String
    Private mErrorMessage As String
    Private HeadersNameValueCollection As NameValueCollection
    Private mFilename As String
    Private mBeginBoundary As String
    Private mContentBoundary As String
    Private mEndingBoundary As String
    Private mFormFields As Hashtable
    ''' <summary>
    ''' Chunk size in bytes for copying the upload file into the request stream, set to 10240 by the
    ''' constructor.
    ''' </summary>
    Private mBufferSize As Int32
#Region "properties"

#Region "public"
    Public Property Url() As String
        Get
            Return mUrl
        End Get
        Set(value As String)
            mUrl = value
        End Set
    End Property
    Public Property Username() As String
        Get
            Return mUsername
        End Get
        Set(value As String)
            mUsername = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return mPassword
        End Get
        Set(value As String)
            mPassword = value
        End Set
    End Property
    Public Property Filename() As String
        Get
            Return mFilename
        End Get
        Set(value As String)
            mFilename = Value
        End Set
    End Property
    Public Property BufferSize() As Int32
        Get
            Return mBufferSize
        End Get
        Set(value As Int32)
            mBufferSize = Value
        End Set
    End Property
    Public Property Response() As String
        Get
            Return mResponse
        End Get
        Set(value As String)
            mResponse = value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return mStatus
        End Get
        Set(value As String)
            mStatus = value
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
        Set(value As String)
            mErrorMessage = Value
        End Set
    End Property
    Public Property Failed() As Boolean
        Get
            Return mbFailed
        End Get
        Set(value As Boolean)
            mbFailed = value
        End Set
    End Property
    Public Property BeginBoundary() As String
        Get
            Return mBeginBoundary
        End Get
        Set(value As String)
            mBeginBoundary = Value
            ' Setting the base boundary also derives the part separator and the closing marker,
            ' e.g. "BNDRYab" gives "--BNDRYab" and "--BNDRYab--", so the three always match.
            ContentBoundary = "--" & BeginBoundary
            EndingBoundary = ContentBoundary & "--"
        End Set
    End Property
#End Region

#Region "protected"
    Protected Property ContentBoundary() As String
        Get
            Return mContentBoundary
        End Get
        Set(value As String)
            mContentBoundary = Value
        End Set
    End Property
    Protected Property EndingBoundary() As String
        Get
            Return mEndingBoundary
        End Get
        Set(value As String)
            mEndingBoundary = Value
        End Set
    End Property
#End Region

#End Region

    Public Sub Field_add(ByVal key As String, ByVal str As String)
        ' The Hashtable indexer replaces the value of an existing key, so adding the same field
        ' name twice keeps only the last value.
        mFormFields(key) = str
    End Sub
    Public Sub Header_add(strName As String, strValue As String)
        ' NameValueCollection.Add appends, so repeating a header name gives one header with
        ' comma-separated values.
        HeadersNameValueCollection.Add(strName, strValue)
    End Sub

    Public Function HTTPResource_get(Optional ByVal strUrl As String = "", Optional ByVal strUsername As String = "", Optional ByVal strPassword As String = "") As String

        ' The outcome fields are reset first so that a failure anywhere below leaves Failed True
        ' and a non-empty ErrorMessage, while Status stays "FAILED" until a response arrives.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        mbFailed = False
        mResponse = ""
        mStatus = "FAILED"
        mErrorMessage = "Failed"

        Try

            ' Empty arguments fall back to the stored properties, so an explicit empty string
            ' cannot override a stored value.
            If strUrl = "" Then strUrl = mUrl
            If strUsername = "" Then strUsername = mUsername
            If strPassword = "" Then strPassword = mPassword

            '==basic authentication
            Dim oCredentials As NetworkCredential = New NetworkCredential(strUsername, strPassword)
            Dim oCredentialsCache As New CredentialCache
            If strUsername <> "" Then
                ' The same credentials are registered for both Digest and Basic on this URL, so
                ' whichever of the two schemes the server challenges with can be answered; with no
                ' username, no credentials are attached at all.
                oCredentialsCache.Add(New Uri(strUrl), "Digest", oCredentials)
                oCredentialsCache.Add(New Uri(strUrl), "Basic", oCredentials)
            End If

            Dim oRequest As WebRequest = WebRequest.Create(strUrl)
            If strUsername <> "" Then oRequest.Credentials = oCredentialsCache
            ' NoCacheNoStore makes every call go to the server rather than to a local cache.
            oRequest.CachePolicy = New System.Net.Cache.HttpRequestCachePolicy(System.Net.Cache.HttpRequestCacheLevel.NoCacheNoStore)

            '== optional headers
            If HeadersNameValueCollection.Count > 0 Then
                oRequest.Headers.Add(HeadersNameValueCollection)
            End If

            '==execute the query
            If mFilename <> "" Or Formfields_get() <> "" Then
                oRequest.Method = "POST"
                oRequest.ContentType = "multipart/form-data; boundary=" & BeginBoundary

                If mFilename <> "" Then
                    '==pre-attached
                    Dim strFormfields As String = Formfields_get()
                    Dim strFileheader As String = Fileheader_get(Filename)
                    Dim strMultipartTrailer = MultipartTrailer_get()
                    Dim fi As FileInfo = New FileInfo(Filename)

                    ' ContentLength must be set before GetRequestStream and must equal what is
                    ' written: field parts, file part header, raw file bytes and trailer, counted
                    ' in the same order they are written below.
                    oRequest.ContentLength = strFormfields.Length + strFileheader.Length + strMultipartTrailer.Length + fi.Length
                    Using oIO As IO.Stream = oRequest.GetRequestStream
                    ' The fields come before the file part, and the trailer's leading CRLF ends
                    ' the file content before the closing boundary.
                    String_writeIO(oIO, strFormfields)
                    String_writeIO(oIO, strFileheader)
                    File_writeIO(oIO, Filename)
                    String_writeIO(oIO, strMultipartTrailer)
                    End Using
                End If

                If mFilename = "" Then
                    Dim strFormfields As String = Formfields_get()
                    Dim strMultipartTrailer = MultipartTrailer_get()
                    ' Without a file the body is only the field parts plus the trailer.
                    oRequest.ContentLength = strFormfields.Length + strMultipartTrailer.Length
                    Using oIO = oRequest.GetRequestStream

                    String_writeIO(oIO, strFormfields)
                    String_writeIO(oIO, strMultipartTrailer)
                    End Using
                End If

            End If

            ' For HttpWebRequest, error status codes raise a WebException here, which the Catch
            ' block turns into Failed and ErrorMessage.
            Dim oResponse As WebResponse = oRequest.GetResponse
            Dim strStatusDescription As String = DirectCast(oResponse, HttpWebResponse).StatusDescription
            mStatus = strStatusDescription

            '==Return the response
            If strStatusDescription = "OK" Then

                Dim oHttpWebResponse As Stream = oResponse.GetResponseStream
                Dim oReader As New StreamReader(oHttpWebResponse)
                Dim strResponse As String = oReader.ReadToEnd
                oReader.Close()

                oResponse.Close()
                mResponse = strResponse
                Return strResponse
            Else
                mbFailed = True
                mErrorMessage = "De server heeft een onverwachte status ontvangen: " & strStatusDescription
                Return ""
            End If

        Catch ex As Exception

            mbFailed = True
            ' Any exception, from a bad URL to a missing file or network error, is reduced to its
            ' message, so callers must check Failed rather than expect exceptions.
            mErrorMessage = "De applicatie heeft een foutmelding ontvangen: " & ex.Message
            Return ""
        End Try

       
    End Function

    Sub New()

        HeadersNameValueCollection = New NameValueCollection
        mFormFields = New Hashtable
        Me.BufferSize = 10240 '10kb

        '==called automaticly when class started
        BeginBoundary = "BNDRY" & GenBoundaryKey(35)

    End Sub

    Function GenBoundaryKey(ByVal Length As Integer) As String

        Dim Value As String = Nothing
        Dim RND As Random = New Random

        ' The loop runs from 0 to Length inclusive, so Length 35 yields 36 characters.
        For i As Integer = 0 To Length

            Dim RndNum As Integer = 0
            Do
                ' Next(30, 122) returns 30 to 121; values are redrawn until they are codes of
                ' digits, upper-case letters or lower-case letters, keeping the boundary to
                ' letters and digits.
                RndNum = RND.Next(30, 122)
            Loop Until (RndNum >= 48 And RndNum <= 57) _
                Or (RndNum >= 65 And RndNum <= 90) _
                    Or (RndNum >= 97 And RndNum <= 122)

            Value &= Chr(RndNum)

        Next

        Return Value

    End Function

    Function Fileheader_get(strFilename As String
                            ) As String

        ' The file part is always sent under the field name "file1" with content type text/xml,
        ' and only the file name, not its directory, is sent.
        Return ContentBoundary & vbCrLf & _
               "Content-Disposition: form-data; name=" & Chr(34) & "file1" & Chr(34) & "; filename=" & Chr(34) & Path.GetFileName(strFilename) & Chr(34) & vbCrLf & _
               "Content-type: " & "text/xml" & vbCrLf & vbCrLf
    End Function

    Function MultipartTrailer_get() As String
        Return vbCrLf & EndingBoundary
    End Function

    Function Formfields_get() As String

        Dim strfields As String = ""
        Dim oEnumerator As IDictionaryEnumerator = mFormFields.GetEnumerator
        While oEnumerator.MoveNext
            ' Each field becomes one part: separator line, disposition line with the key, a blank
            ' line, then the value and CRLF. Hashtable order is not insertion order, so parts may
            ' appear in any order.
            strfields += ContentBoundary & vbCrLf & _
                               "Content-Disposition: form-data; name=" & Chr(34) & oEnumerator.Key & Chr(34) & vbCrLf & vbCrLf & _
                               oEnumerator.Value & vbCrLf
        End While

        Return strfields

    End Function

    Sub String_writeIO(ByVal io As Stream, ByVal str As String)

        ' Text is encoded as ASCII, so characters outside that range are written as question
        ' marks.
        Dim oByteString As Byte() = System.Text.Encoding.ASCII.GetBytes(str)
        io.Write(oByteString, 0, oByteString.Length)

    End Sub

    Sub File_writeIO(ByVal io As Stream, ByVal strFilename As String)

        Using oFilestream As New FileStream(strFilename, FileMode.Open, System.IO.FileAccess.Read)

        oFilestream.Seek(0, System.IO.SeekOrigin.Begin)
        ' The buffer holds BufferSize bytes and is reused; only the count actually read is written
        ' each time, and a read of 0 marks the end of the file.
        Dim oBuffer(BufferSize - 1) As Byte
        Dim bytesread As Int32
        bytesread = oFilestream.Read(oBuffer, 0, BufferSize)
        Do While bytesread > 0
            io.Write(oBuffer, 0, bytesread)
            bytesread = oFilestream.Read(oBuffer, 0, BufferSize)
        Loop
        End Using
    End Sub

End Class
