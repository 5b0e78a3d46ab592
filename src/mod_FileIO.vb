''' <summary>
''' Reads, overwrites and appends text files without letting exceptions escape. A failure shows up
''' only as "" or False, with the exception's message put into ErrInfo. ErrInfo is never cleared on
''' success, so a caller must reset its variable before a call. Using blocks close each stream even
''' when an error occurs.
''' </summary>
Module mod_FileIO
    Public Function LoadFile(ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As String
        Dim f As String = ""
        Try
            ' Do some action or other that may cause an exception
            Using rdr As New IO.StreamReader(FullPath)
                f = rdr.ReadToEnd
            End Using
        Catch ex As Exception
            ' Code to run if exception occurs
            f = ""
            ErrInfo = ex.Message
        End Try
        LoadFile = f
    End Function

    Public Function SaveFile(ByVal strData As String, ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As Boolean
        SaveFile = False
        Try
            ' False replaces any existing content; the file is created if it is missing.
            Using objWriter As New System.IO.StreamWriter(FullPath, False)
                objWriter.Write(strData)
            End Using
            ' This is reached only after the writer is disposed, so the data has already been
            ' flushed.
            SaveFile = True
        Catch ex As Exception
            SaveFile = False
            ErrInfo = ex.Message
        End Try
    End Function

    Public Function AppendFile(ByVal strData As String, ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As Boolean
        AppendFile = False
        Try
            ' True appends to the end, creating the file when it does not exist.
            Using objWriter As New System.IO.StreamWriter(FullPath, True)
                objWriter.Write(strData)
            End Using
            AppendFile = True
        Catch ex As Exception
            AppendFile = False
            ErrInfo = ex.Message
        End Try
    End Function

End Module
