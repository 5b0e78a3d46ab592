''' <summary>
''' Leest en schrijft een ini-bestand (secties, sleutels en waarden). Een ontbrekend bestand, sectie of sleutel
''' geeft de standaardwaarde; elke schrijfactie staat direct in het bestand.
''' </summary>
Public Class IniFile

    Private ReadOnly sPath As String

    Public Sub New(ByVal Path As String)
        sPath = Path
    End Sub

    Private Function ReadLines() As List(Of String)
        If Not IO.File.Exists(sPath) Then Return New List(Of String)
        ' A missing file reads as no lines, so every getter returns its default and the first
        ' write creates the file holding just the new section and key.
        Return New List(Of String)(IO.File.ReadAllLines(sPath, System.Text.Encoding.Default))
    End Function

    ' Geeft de regel van de sleutel (of -1) en de regel waarna een nieuwe sleutel komt (of -1 zonder sectie).
    Private Sub FindKey(ByVal Lines As List(Of String), ByVal Section As String, ByVal Key As String, ByRef KeyLine As Integer, ByRef InsertAt As Integer)
        Dim bInSection As Boolean = False
        KeyLine = -1 : InsertAt = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim sLine As String = Lines(i).Trim
            If sLine.StartsWith("[") AndAlso sLine.EndsWith("]") Then
                ' Section names match case-insensitively after trimming; a later header resets
                ' bInSection, so keys under other sections are never matched.
                bInSection = String.Equals(sLine.Substring(1, sLine.Length - 2).Trim, Section, StringComparison.OrdinalIgnoreCase)
                If bInSection Then InsertAt = i + 1
            ElseIf bInSection AndAlso sLine.Contains("=") Then
                ' Returning at the first match means that with duplicate keys in a section, the
                ' first one is read and rewritten.
                If String.Equals(sLine.Substring(0, sLine.IndexOf("=")).Trim, Key, StringComparison.OrdinalIgnoreCase) Then KeyLine = i : Return
                ' InsertAt follows the last key line, so lines without "=" (blanks, remarks) stay
                ' after an inserted key: "[A]","x=1","" gives InsertAt 2.
                InsertAt = i + 1
            End If
        Next
    End Sub

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim Lines As List(Of String) = ReadLines()
        Dim iKey, iInsert As Integer
        FindKey(Lines, Section, Key, iKey, iInsert)
        If iKey < 0 Then Return [Default]
        ' Only the first "=" splits, so "a = b=c" yields "b=c".
        Return Lines(iKey).Substring(Lines(iKey).IndexOf("=") + 1).Trim
    End Function

    Public Function GetInteger(ByVal Section As String, ByVal Key As String, ByVal [Default] As Integer) As Integer
        Dim iValue As Integer
        ' Passing "" as default makes a missing key fail TryParse like a non-numeric value, so
        ' both give Default.
        If Integer.TryParse(GetString(Section, Key, ""), iValue) Then Return iValue
        Return [Default]
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lines As List(Of String) = ReadLines()
        Dim iKey, iInsert As Integer
        FindKey(Lines, Section, Key, iKey, iInsert)
        If iKey >= 0 Then
            ' The line is rebuilt from the given Key, so the spacing and letter case it had in the
            ' file are not kept.
            Lines(iKey) = Key & "=" & Value
        ElseIf iInsert >= 0 Then
            Lines.Insert(iInsert, Key & "=" & Value)
        Else
            Lines.Add("[" & Section & "]")
            Lines.Add(Key & "=" & Value)
        End If
        IO.File.WriteAllLines(sPath, Lines.ToArray, System.Text.Encoding.Default)
    End Sub

    Public Sub WriteInteger(ByVal Section As String, ByVal Key As String, ByVal Value As Integer)
        WriteString(Section, Key, Value.ToString)
    End Sub

End Class
