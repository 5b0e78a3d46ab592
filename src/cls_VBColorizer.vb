''' <summary>
''' Turns Visual Basic or VBScript-style source text into Rich Text Format with colored keywords,
''' strings, numbers, procedure names and comments, and recolors single lines of a RichTextBox as
''' the user edits. ColorizeAll first fills the procedure-name buffer with RefreshProcedureBuffer,
''' then builds the RTF header with CreateRTFColorTable. It splits the text into rows and uses
''' FindRemark to send the code part of each row to ColorizeKeyWords and the comment part to
''' ColorizeRemark. HandleRTFChange runs the same per-row path on the caret's line, between
''' SuspendRedraw and ResumeRedraw, so the control is not repainted while its selection is replaced.
''' The cf numbers written by the two colorizing methods index the table built by
''' CreateRTFColorTable, and ColorizeKeyWords only highlights procedure names recorded by the latest
''' RefreshProcedureBuffer call.
''' </summary>
Public Class cls_VBColorizer

    ''' <summary>
    ''' Windows message that switches a window's repainting off with wParam 0 and back on with
    ''' wParam 1; SuspendRedraw and ResumeRedraw send it.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB

    ''' <summary>
    ''' Selects the palette in CreateRTFColorTable: 1 writes the set starting with Black, 2 the set
    ''' starting with White. Any other value writes no color entries after the empty first one.
    ''' </summary>
    Private ScreenColorMode As Integer = 2
    ''' <summary>
    ''' When True, CreateRTFColorTable ends its header with \b, so all text that follows in the same
    ''' RTF is bold.
    ''' </summary>
    Private SyntaxUseBold As Boolean = True
    ''' <summary>
    ''' Number of names held in strHighLightProcNames, which is also the highest used index because
    ''' filling starts at 1. RefreshProcedureBuffer resets it to 0, and ColorizeKeyWords scans only
    ''' indices 1 through this value, so older entries above it are ignored.
    ''' </summary>
    Private intHighLightProcNamesPtr As Integer = 0
    ''' <summary>
    ''' Procedure names found by RefreshProcedureBuffer. ColorizeKeyWords matches words against them
    ''' without regard to case and colors a match with cf6.
    ''' </summary>
    Private strHighLightProcNames(100) As String

    ''' <summary>
    ''' Win32 SendMessage, used here for WM_SETREDRAW and EM_GETFIRSTVISIBLELINE. Auto lets the
    ''' runtime choose the ANSI or Unicode entry point.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Converts a whole source text into one RTF string. Rows are split on strCRLF, which must
    ''' match the line break used in strSrc. Each row becomes its colored code part, its colored
    ''' comment part if it has one, and an RTF \line control word. Example: with strCRLF = vbCrLf,
    ''' "x = 1 ' one" &amp; vbCrLf &amp; "Loop" yields the header, then "x = 1 " in code colors, "'
    ''' one" in cf7 and \line, then "Loop" in cf2 and another \line.
    ''' </summary>
    Public Function ColorizeAll(ByVal strSrc As String, ByVal strCRLF As String) As String

        Dim intRemarkPtr As Integer = 0
        Dim sRes As String = ""
        Dim strRow As String
        Dim StrRtfKeyWordsColorTable As String = ""

        ' Procedure names must be collected before any row is colored, because a call to a
        ' procedure can appear above the row that declares it.
        RefreshProcedureBuffer(strSrc)
        ' The header carries the font, the color table and the optional bold switch that the cf
        ' indices in every row refer to. It is placed in front of all rows once they are built.
        StrRtfKeyWordsColorTable = CreateRTFColorTable()

        ' The loop ends only when strSrc becomes empty, so it depends on LeftDeli removing each
        ' row from strSrc.
        Do While Len(strSrc) > 0
            strRow = LeftDeli(strSrc, strCRLF)
            ' The apostrophe position splits the row: the code part is everything before it, and
            ' the remark part starts at the apostrophe itself, so the comment keeps its leading
            ' quote mark.
            intRemarkPtr = FindRemark(strRow)
            If intRemarkPtr > 0 Then
                sRes = sRes & ColorizeKeyWords(Left(strRow, intRemarkPtr - 1))
                sRes = sRes & ColorizeRemark(Mid(strRow, intRemarkPtr))
            Else
                sRes = sRes & ColorizeKeyWords(strRow)
            End If
            ' Every row, including the last, is closed with \line. The space is the delimiter RTF
            ' expects after a control word and is not shown as text.
            sRes = sRes & "\line "
        Loop
        Return StrRtfKeyWordsColorTable & sRes
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the first apostrophe outside a double-quoted string, or 0
    ''' when the row has no comment. Each double quote flips the inside-string flag, so a doubled
    ''' quote "" inside a literal flips it twice and leaves it unchanged. Example: in x = "it's" '
    ''' note, the apostrophe at 8 is skipped because the quote at 5 opened a string, the quote at 10
    ''' closes it, and 12 is returned.
    ''' </summary>
    Public Function FindRemark(ByVal strRow As String) As Integer
        Dim IsOnString As Boolean = False
        Dim i As Integer
        ' A row without any apostrophe skips the character scan and returns 0 at once.
        If InStr(strRow, "'") > 0 Then
            For i = 1 To Len(strRow)
                If Mid(strRow, i, 1) = Chr(34) Then
                    IsOnString = Not (IsOnString)
                ElseIf IsOnString = False Then
                    If Mid(strRow, i, 1) = "'" Then
                        Return i
                    End If
                End If
            Next i
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Removes the comment part from every row of a text block and returns the rows joined with
    ''' vbCrLf. Apostrophes inside string literals are kept because FindRemark skips them. A
    ''' non-empty input comes back ending in vbCrLf, even a single row that had no break.
    ''' </summary>
    Public Function StripAllRemarks(ByVal strTextBlock As String) As String
        Dim strText As String = strTextBlock, strResult As String = ""
        Dim strCurrentRow As String
        ' Line breaks are normalized in this order so that a vbCrLf pair is hidden behind the
        ' marker first and is not turned into two breaks by the later vbCr and vbLf steps.
        ' Example: "a" & vbCr & "b" & vbLf & "c" & vbCrLf & "d" becomes four rows joined by
        ' vbCrLf.
        strText = Replace(strText, vbCrLf, "@@newline@@")
        strText = Replace(strText, vbCr, "@@newline@@")
        strText = Replace(strText, vbLf, "@@newline@@")
        strText = Replace(strText, "@@newline@@", vbCrLf)
        ' As in ColorizeAll, the loop stops only once LeftDeli has consumed all of strText.
        Do While strText <> ""
            strCurrentRow = LeftDeli(strText, vbCrLf)
            Dim [rem] As Integer = FindRemark(strCurrentRow)
            If [rem] > 0 Then
                ' Text before the apostrophe is kept unchanged, trailing spaces included: "x = 1 '
                ' set x" becomes "x = 1 ".
                strCurrentRow = Left(strCurrentRow, [rem] - 1)
                strResult = strResult & strCurrentRow & vbCrLf
            Else
                strResult = strResult & strCurrentRow & vbCrLf
            End If
        Loop
        Return strResult
    End Function

    Public Function MultipleLinesToOne(ByVal strTextBlock) As String
        ' This uses the same replacement order as StripAllRemarks, so each line break of any kind
        ' becomes one space. Example: "a" & vbCrLf & "b" & vbLf & "c" gives "a b c". The parameter
        ' has no type and is converted with CStr.
        Return Replace(Replace(Replace(Replace(CStr(strTextBlock), vbCrLf, "@@newline@@"), vbCr, "@@newline@@"), vbLf, "@@newline@@"), "@@newline@@", " ")
    End Function

    ''' <summary>
    ''' Builds the RTF header: a Courier New font table, an 11-point size (\fs22 counts
    ''' half-points), and a color table whose first entry is empty, so the seven colors that follow
    ''' are cf1 to cf7. The returned string is meant to be followed directly by colored text from
    ''' ColorizeKeyWords and ColorizeRemark.
    ''' </summary>
    Public Function CreateRTFColorTable() As String
        Dim strRes As String = ""

        strRes = strRes & "{\rtf1\ansi\deff0{\fonttbl{\f0\fnil\fcharset0 Courier New;}}\fs22"

        ' The ";" right after \colortbl creates the empty entry 0, the default color. This shifts
        ' the listed colors to indices 1 through 7.
        strRes = strRes & "{" & "\colortbl ;"
        Select Case ScreenColorMode
            ' The order here fixes what each index means: cf1 plain code, cf2 keywords, cf3
            ' strings, cf4 numeric and hex constants, cf5 words starting with TRX, cf6 procedure
            ' names and dotted members, cf7 remarks. Both palettes must keep seven entries in this
            ' order.
            Case 1
                ' Normal
                strRes = strRes & SetRTFColorCode(Color.Black)
                strRes = strRes & SetRTFColorCode(Color.Navy)
                strRes = strRes & SetRTFColorCode(Color.Maroon)
                strRes = strRes & SetRTFColorCode(Color.Purple)
                strRes = strRes & SetRTFColorCode(Color.Gray)
                strRes = strRes & SetRTFColorCode(Color.Teal)
                strRes = strRes & SetRTFColorCode(Color.Green)
            ' Same index order as the palette above, from cf1 White for plain code to cf7 Lime for
            ' remarks.
            Case 2
                ' Reverse
                strRes = strRes & SetRTFColorCode(Color.White)
                strRes = strRes & SetRTFColorCode(Color.Khaki)
                strRes = strRes & SetRTFColorCode(Color.PaleTurquoise)
                strRes = strRes & SetRTFColorCode(Color.Plum)
                strRes = strRes & SetRTFColorCode(Color.Silver)
                strRes = strRes & SetRTFColorCode(Color.Gold)
                strRes = strRes & SetRTFColorCode(Color.Lime)
        End Select
        strRes = strRes & "}"
        ' \b is never switched off, so bold applies to every row that follows. With SyntaxUseBold
        ' False, the text keeps the default weight.
        If SyntaxUseBold = True Then
            strRes = strRes & "\b"
        End If
        Return strRes
    End Function

    ''' <summary>
    ''' Colors the code part of one row and returns an RTF fragment. The row is cut into words at
    ''' the separators found by GetSepChar. Each word is compared, ignoring case, against a fixed
    ''' list of keywords and built-ins, then against recorded procedure names, then tested as a
    ''' TRX-prefixed name, a number, a hex constant or a dotted member. Color switches are written
    ''' with Chr(1) in place of a backslash, so the final pass can escape real backslashes and
    ''' braces and then turn each Chr(1) into a control-word backslash. CurrentCol above 0 is the
    ''' caret's 1-based column.
    ''' </summary>
    Public Function ColorizeKeyWords(ByVal strKW As String, Optional ByVal CurrentCol As Integer = -1) As String
        Dim strRes As String = ""
        Dim strText As String = strKW
        Dim sepChar As String = ""
        Dim sepWord As String = ""
        Dim strFinalText As String = ""
        Dim IsOnString As Boolean = False
        'cf0 BackGround
        Dim cf1 As String = Chr(1) & ("cf1 ")
        'cf1 Keywords
        Dim cf2 As String = Chr(1) & ("cf2 ")
        'cf2 Dem Keywords
        Dim cf3 As String = Chr(1) & ("cf3 ")
        ' cf4, cf5 and cf6 are the constant, TRX-prefix and procedure or member colors, matching
        ' the entries written by CreateRTFColorTable.
        Dim cf4 As String = Chr(1) & ("cf4 ")
        Dim cf5 As String = Chr(1) & ("cf5 ")
        Dim cf6 As String = Chr(1) & ("cf6 ")
        ' Running count of characters consumed, assuming every separator is one character. It is
        ' used only to find the word that ends at CurrentCol.
        Dim CurrCharCounter As Integer = 0
        Dim IsCurrKeyWord As Boolean = False
        Dim i As Integer = 0

        ' A row split on vbLf alone may keep a trailing vbCr. Dropping it keeps the carriage
        ' return out of the last word and out of the RTF.
        If Right(strText, 1) = vbCr Then
            strText = Left(strText, Len(strText) - 1)
        End If
        ' The fragment opens in cf1, and every colored word switches back to cf1 after itself, so
        ' uncolored words and separators outside strings show in the plain code color.
        strRes = strRes & cf1

        Do While Len(strText) > 0
            IsCurrKeyWord = False
            ' GetSepChar returns the earliest separator in the remaining text, or "" when none is
            ' left. In that case the rest of the row is the final word and the loop ends after it.
            sepChar = GetSepChar(strText)
            If sepChar <> "" Then
                ' The word taken is whatever precedes sepChar. When the remaining text begins with
                ' a separator, as after "a " in "a = b", sepWord is empty and only the separator
                ' is copied.
                sepWord = LeftDeli(strText, sepChar)
            Else
                sepWord = strText
                strText = ""
            End If
            ' The word counts as the one at the caret when it ends one column before CurrentCol.
            ' Example: in "if x" with the caret right after "if", the caller passes CurrentCol 3,
            ' and 0 + 2 + 1 = 3 matches. "if" is colored but not rewritten to "If" while it is
            ' still being typed.
            If CurrentCol > 0 Then
                If CurrCharCounter + Len(sepWord) + 1 = CurrentCol Then
                    IsCurrKeyWord = True
                End If
            End If
            ' Adds one for the separator that followed the word. A final word with no separator
            ' still adds one, which has no effect because nothing follows it.
            CurrCharCounter = CurrCharCounter + Len(sepWord) + 1
            ' Words between an opening and a closing quote are copied unchanged, so keywords
            ' inside string literals keep the string color.
            If IsOnString = False Then
                ' Trim and UCase make the match ignore case and surrounding spaces. Except for the
                ' word at the caret, a match is rewritten to the capitalization shown in its Case,
                ' so typing "dim" elsewhere on the line produces "Dim".
                Select Case Trim(UCase(sepWord))
                    Case "SUB"
                        ' Every keyword Case follows the same pattern: the word at the caret keeps
                        ' its typed spelling, and any other occurrence gets the spelling written
                        ' in the Else branch. Both are wrapped in cf2 and followed by cf1.
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Sub" & cf1
                        End If
                    Case "FUNCTION"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Function" & cf1
                        End If
                    Case "DO"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Do" & cf1
                        End If
                    Case "LOOP"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Loop" & cf1
                        End If
                    Case "WHILE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "While" & cf1
                        End If
                    Case "UNTIL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Until" & cf1
                        End If
                    Case "FOR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "For" & cf1
                        End If
                    Case "EACH"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Each" & cf1
                        End If
                    Case "NEXT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Next" & cf1
                        End If
                    Case "EXIT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Exit" & cf1
                        End If
                    Case "SELECT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Select" & cf1
                        End If
                    Case "CASE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Case" & cf1
                        End If
                    Case "DIM"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Dim" & cf1
                        End If
                    Case "SET"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Set" & cf1
                        End If
                    Case "IF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "If" & cf1
                        End If
                    Case "THEN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Then" & cf1
                        End If
                    Case "ELSE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Else" & cf1
                        End If
                    Case "ELSEIF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "ElseIf" & cf1
                        End If
                    Case "END IF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "End If" & cf1
                        End If
                    ' The one-word form ENDIF is written out as the two words "End If".
                    Case "ENDIF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "End If" & cf1
                        End If
                    Case "END"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "End" & cf1
                        End If
                    Case "TO"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "To" & cf1
                        End If
                    Case "STEP"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Step" & cf1
                        End If
                    Case "LEFT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Left" & cf1
                        End If
                    Case "MID"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Mid" & cf1
                        End If
                    Case "RIGHT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Right" & cf1
                        End If
                    Case "INSTR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Instr" & cf1
                        End If
                    Case "STRING"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "String" & cf1
                        End If
                    Case "OR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Or" & cf1
                        End If
                    Case "AND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "And" & cf1
                        End If
                    Case "XOR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Xor" & cf1
                        End If
                    Case "NOT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Not" & cf1
                        End If
                    Case "TRUE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "True" & cf1
                        End If
                    Case "FALSE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "False" & cf1
                        End If
                    Case "ASC"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Asc" & cf1
                        End If
                    Case "VAL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Val" & cf1
                        End If
                    Case "HEX"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Hex" & cf1
                        End If
                    Case "TRIM"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Trim" & cf1
                        End If
                    Case "LTRIM"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "LTrim" & cf1
                        End If
                    Case "RTRIM"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "RTrim" & cf1
                        End If
                    Case "ABS"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Abs" & cf1
                        End If
                    Case "ASCB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "AscB" & cf1
                        End If
                    Case "ASCW"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "AscW" & cf1
                        End If
                    Case "ATN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Atn" & cf1
                        End If
                    Case "CALL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Call" & cf1
                        End If
                    Case "CBOOL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CBool" & cf1
                        End If
                    Case "CBYTE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CByte" & cf1
                        End If
                    Case "CDATE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CDate" & cf1
                        End If
                    Case "CDBL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CDbl" & cf1
                        End If
                    Case "CHR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Chr" & cf1
                        End If
                    Case "CHRB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "ChrB" & cf1
                        End If
                    Case "CHRW"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "ChrW" & cf1
                        End If
                    Case "CINT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Cint" & cf1
                        End If
                    Case "CLNG"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CLng" & cf1
                        End If
                    Case "COS"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Cos" & cf1
                        End If
                    Case "CREATEOBJECT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CreateObject" & cf1
                        End If
                    Case "CSNG"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CSng" & cf1
                        End If
                    Case "CSTR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "CStr" & cf1
                        End If
                    Case "DATE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Date" & cf1
                        End If
                    Case "DATESERIAL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "DateSerial" & cf1
                        End If
                    Case "DATEVALUE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "DateValue" & cf1
                        End If
                    Case "DAY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Day" & cf1
                        End If
                    Case "EMPTY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Empty" & cf1
                        End If
                    Case "EQV"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Eqv" & cf1
                        End If
                    Case "ERASE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Erase" & cf1
                        End If
                    Case "ERR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Err" & cf1
                        End If
                    Case "ERROR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Error" & cf1
                        End If
                    Case "EXP"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Exp" & cf1
                        End If
                    Case "EXPLICIT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Explicit" & cf1
                        End If
                    Case "FIX"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Fix" & cf1
                        End If
                    Case "HOUR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Hour" & cf1
                        End If
                    Case "IMP"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Imp" & cf1
                        End If
                    Case "INPUTBOX"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "InputBox" & cf1
                        End If
                    Case "INSTRB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "InStrB" & cf1
                        End If
                    Case "INT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Int" & cf1
                        End If
                    Case "IS"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Is" & cf1
                        End If
                    Case "ISARRAY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsArray" & cf1
                        End If
                    Case "ISDATE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsDate" & cf1
                        End If
                    Case "ISEMPTY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsEmpty" & cf1
                        End If
                    Case "ISNULL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsNull" & cf1
                        End If
                    Case "ISNUMERIC"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsNumeric" & cf1
                        End If
                    Case "ISOBJECT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "IsObject" & cf1
                        End If
                    Case "LBOUND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "LBound" & cf1
                        End If
                    Case "LCASE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Lcase" & cf1
                        End If
                    Case "LEFTB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "LeftB" & cf1
                        End If
                    Case "LEN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Len" & cf1
                        End If
                    Case "LENB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "LenB" & cf1
                        End If
                    Case "LET"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Let" & cf1
                        End If
                    Case "LOG"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Log" & cf1
                        End If
                    Case "MIDB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "MidB" & cf1
                        End If
                    Case "MINUTE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Minute" & cf1
                        End If
                    Case "MOD"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Mod" & cf1
                        End If
                    Case "MONTH"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Month" & cf1
                        End If
                    Case "MSGBOX"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "MsgBox" & cf1
                        End If
                    Case "NOTHING"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Nothing" & cf1
                        End If
                    Case "NOW"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Now" & cf1
                        End If
                    Case "NULL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Null" & cf1
                        End If
                    Case "OCT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Oct" & cf1
                        End If
                    Case "ON"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "On" & cf1
                        End If
                    Case "OPTION"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Option" & cf1
                        End If
                    Case "OPTIONS"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Options" & cf1
                        End If
                    Case "PRIVATE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Private" & cf1
                        End If
                    Case "PUBLIC"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Public" & cf1
                        End If
                    Case "RANDOMIZE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Randomize" & cf1
                        End If
                    Case "REDIM"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "ReDim" & cf1
                        End If
                    Case "RESUME"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Resume" & cf1
                        End If
                    Case "RIGHTB"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "RightB" & cf1
                        End If
                    Case "RND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Rnd" & cf1
                        End If
                    Case "SECOND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Second" & cf1
                        End If
                    Case "SGN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Sgn" & cf1
                        End If
                    Case "SIN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Sin" & cf1
                        End If
                    Case "SPACE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Space" & cf1
                        End If
                    Case "SQR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Sqr" & cf1
                        End If
                    Case "STRCOMP"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "StrComp" & cf1
                        End If
                    Case "TAN"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Tan" & cf1
                        End If
                    Case "TIME"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Time" & cf1
                        End If
                    Case "TIMESERIAL"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "TimeSerial" & cf1
                        End If
                    Case "TIMEVALUE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "TimeValue" & cf1
                        End If
                    Case "UBOUND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "UBound" & cf1
                        End If
                    Case "UCASE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Ucase" & cf1
                        End If
                    Case "VARTYPE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "VarType" & cf1
                        End If
                    Case "WEEKDAY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Weekday" & cf1
                        End If
                    Case "WEND"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Wend" & cf1
                        End If
                    Case "YEAR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Year" & cf1
                        End If
                    Case "CLASS"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Class" & cf1
                        End If
                    Case "INCR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Incr" & cf1
                        End If
                    Case "DECR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Decr" & cf1
                        End If
                    ' LeftDeli, the helper this class itself calls for splitting, is colored like
                    ' the built-ins above.
                    Case "LEFTDELI"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "LeftDeli" & cf1
                        End If
                    Case "PROPERTY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Property" & cf1
                        End If
                    Case "GET"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Get" & cf1
                        End If
                    Case "NEW"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "New" & cf1
                        End If
                    Case "WITH"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "With" & cf1
                        End If
                    Case "INCLUDE"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Include" & cf1
                        End If
                    Case "TIMER"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Timer" & cf1
                        End If
                    ' The line-break constants are rewritten with a capital V, as "VbCrLf", "VbLf"
                    ' and "VbCr".
                    Case "VBCRLF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "VbCrLf" & cf1
                        End If
                    Case "VBLF"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "VbLf" & cf1
                        End If
                    Case "VBCR"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "VbCr" & cf1
                        End If
                    Case "SPLIT"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Split" & cf1
                        End If
                    Case "ARRAY"
                        If IsCurrKeyWord Then
                            sepWord = cf2 & sepWord & cf1
                        Else
                            sepWord = cf2 & "Array" & cf1
                        End If

                    Case Else
                        ' Recorded procedure names are checked before the other tests, in a linear
                        ' scan that ignores case. A match jumps to gotProc, so the word is not
                        ' tested again as a number, hex constant or member.
                        For i = 1 To intHighLightProcNamesPtr
                            If UCase(sepWord) = UCase(strHighLightProcNames(i)) Then
                                sepWord = cf6 & sepWord & cf1
                                GoTo gotProc
                            End If
                        Next i
                        ' Order matters: a TRX-prefixed word wins over the numeric test, and
                        ' IsNumeric runs before the dot test, so "1.5" is colored as a constant,
                        ' not as a member. Words that match none of the tests stay in cf1.
                        If Left(Trim(UCase(sepWord)), 3) = "TRX" Then
                            sepWord = cf5 & sepWord & cf1
                        ElseIf IsNumeric(sepWord) Then
                            sepWord = cf4 & sepWord & cf1
                        ElseIf Left(sepWord, 2) = "&H" Then
                            ' Hex const
                            sepWord = cf4 & sepWord & cf1
                        ElseIf InStr(sepWord, ".") > 0 Then
                            ' Function or member
                            If IsCurrKeyWord Then
                                ' "." is not in GetSepChar's list, so "obj.Method" arrives as one
                                ' word. At the caret it takes the keyword color cf2, elsewhere
                                ' cf6.
                                sepWord = cf2 & sepWord & cf1
                            Else
                                sepWord = cf6 & sepWord & cf1
                            End If
                        End If
                End Select
            End If
gotProc:
            ' A double quote switches string mode. The opening quote is written after cf3, and the
            ' closing quote before cf1, so both quotes share the string color. Example: x = "a b"
            ' shows x and = in cf1, then "a b" in cf3 with both quotes.
            If sepChar = """" Then
                If IsOnString = False Then
                    strRes = strRes & sepWord & cf3 & sepChar
                    IsOnString = True
                Else
                    strRes = strRes & sepWord & sepChar & cf1
                    IsOnString = False
                End If
            Else
                ' Other separators are copied as they are, in whatever color is current.
                strRes = strRes & sepWord & sepChar
            End If
        Loop
        ' Escape pass: backslashes and braces from the source are escaped so that RTF shows them
        ' as text, and each Chr(1) placeholder becomes the backslash of its \cf control word.
        ' Example: Chr(1) & "cf2 " becomes \cf2 and a literal { becomes \{.
        For i = 1 To Len(strRes)
            Select Case Mid(strRes, i, 1)
                Case "\"
                    strFinalText = strFinalText & "\\"
                Case "{"
                    strFinalText = strFinalText & "\{"
                Case "}"
                    strFinalText = strFinalText & "\}"
                Case Chr(1)
                    strFinalText = strFinalText & "\"
                Case Else
                    strFinalText = strFinalText & Mid(strRes, i, 1)
            End Select
        Next i
        Return strFinalText
    End Function

    ''' <summary>
    ''' Turns a comment, starting at its apostrophe, into RTF in the remark color cf7 and escapes
    ''' backslashes and braces. It writes its control word with a real backslash because the control
    ''' word is added before the escape loop and never passes through it. No cf1 follows, so the
    ''' next text in the same RTF must set its own color, as each row from ColorizeKeyWords does.
    ''' </summary>
    Public Function ColorizeRemark(ByVal strKW As String) As String
        Dim strRes As String = ""
        Dim cf7 As String = ("\cf7 ")
        Dim i As Integer = 0
        'cf0 BackGround
        'cf1 Keywords
        'cf2 Dem Keywords
        'cf3 String
        'cf4 Const
        'cf5 Proc
        'cf6 Proc from Module
        'cf7 Reamrk
        strRes = strRes & cf7
        For i = 1 To Len(strKW)
            ' Same escaping as the last loop of ColorizeKeyWords, but without the Chr(1) case,
            ' because this method writes no placeholders.
            Select Case Mid(strKW, i, 1)
                Case "\"
                    strRes = strRes & "\\"
                Case "{"
                    strRes = strRes & "\{"
                Case "}"
                    strRes = strRes & "\}"
                Case Else
                    strRes = strRes & Mid(strKW, i, 1)
            End Select
        Next i
        Return strRes
    End Function

    ''' <summary>
    ''' Collects the names of procedures declared in strSource into strHighLightProcNames and
    ''' replaces the previous set by resetting the count to 0. Only rows whose first word is Sub or
    ''' Function, in any case, are recorded. A row starting with Public, Private or End is not.
    ''' Example: "Sub Main(x As Integer)" records "Main".
    ''' </summary>
    Public Sub RefreshProcedureBuffer(ByVal strSource As String)
        Dim strCurrentRow As String = ""
        Dim CurrentToken As String = ""
        Dim CurrentProcName As String = ""
        Dim strRemark As String = ""
        Dim strCurrentRowLeft As String = ""
        Dim intRemark As Integer = 0
        Dim CurrentRowIndex As Integer = 0
        intHighLightProcNamesPtr = 0
        ' Trim in the condition stops the loop once only whitespace remains, so trailing blank
        ' rows are not visited. The loop still depends on LeftDeli removing each row from
        ' strSource.
        Do While Trim(strSource) <> ""
            ' Rows are split on vbLf only. Tabs and carriage returns become spaces so that a tab
            ' after the keyword still separates it from the name.
            strCurrentRow = Trim(LeftDeli(strSource, vbLf))
            strCurrentRow = Replace(Replace(strCurrentRow, vbTab, " "), vbCr, " ")
            strCurrentRow = Trim(strCurrentRow)
            CurrentRowIndex = CurrentRowIndex + 1
            intRemark = FindRemark(strCurrentRow)
            If intRemark > 0 Then
                strRemark = Trim(Mid(strCurrentRow, intRemark + 1))
                strCurrentRowLeft = Trim(Left(strCurrentRow, intRemark - 1))
            End If
            ' The first word of the row, lowercased, decides whether the row declares a procedure.
            ' The name is then read from what remains of strCurrentRow after that word.
            CurrentToken = Trim(LCase(LeftDeli(strCurrentRow, " ")))
            Select Case CurrentToken
                Case "sub"
                    strCurrentRowLeft = Trim(strCurrentRow)
                    ' The name is cut at the first space and then at the first "(", so "Main(x As
                    ' Integer)" gives "Main(x" and then "Main".
                    CurrentProcName = Trim(LeftDeli(strCurrentRowLeft, " "))
                    CurrentProcName = Trim(LeftDeli(CurrentProcName, "("))
                    ' strHighLightProcNames(100) has indices 0 to 100 and index 0 stays unused, so
                    ' 100 names fit. The array grows when a further name needs room.
                    intHighLightProcNamesPtr += 1
                    If intHighLightProcNamesPtr > UBound(strHighLightProcNames) Then
                        ReDim Preserve strHighLightProcNames(intHighLightProcNamesPtr)
                    End If
                    strHighLightProcNames(intHighLightProcNamesPtr) = CurrentProcName
                ' Function rows are handled exactly like Sub rows and go into the same name list.
                Case "function"
                    strCurrentRowLeft = Trim(strCurrentRow)
                    CurrentProcName = Trim(LeftDeli(strCurrentRowLeft, " "))
                    CurrentProcName = Trim(LeftDeli(CurrentProcName, "("))
                    intHighLightProcNamesPtr += 1
                    If intHighLightProcNamesPtr > UBound(strHighLightProcNames) Then
                        ReDim Preserve strHighLightProcNames(intHighLightProcNamesPtr)
                    End If
                    strHighLightProcNames(intHighLightProcNamesPtr) = CurrentProcName
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Writes one RTF color table entry from the color's red, green and blue bytes. Color.Navy
    ''' gives \red0\green0\blue128; and the semicolon ends the entry.
    ''' </summary>
    Public Function SetRTFColorCode(ByVal Col As Color) As String
        Return "\red" & Col.R & "\green" & Col.G & "\blue" & Col.B & ";"
    End Function

    ''' <summary>
    ''' Returns the separator character that occurs first in strLine, or "" if none occurs. Each
    ''' candidate is located with InStr, and the smallest position wins. Example: for "Left(a, 1)",
    ''' "(" is found at 5, "," at 7 and " " at 8, so "(" is returned.
    ''' </summary>
    Public Function GetSepChar(ByVal strLine As String) As String
        Dim i As Integer = 0
        ' The list includes the apostrophe, the double quote (Chr(34)) and tab (Chr(9)), but not
        ' ".", "&" or "_", so dotted names and &H constants stay single words.
        Dim arrSpChars As String = " =+-/\<>,;:[]{}^*()%?|'" & Chr(34) & Chr(9)
        ' intMinPos starts at 9999 as a sentinel above any position expected in a row.
        Dim intMinPos As Integer = 9999, strMinChar As String = "", intCurrPos As Integer = 0
        For i = 1 To Len(arrSpChars)
            intCurrPos = InStr(strLine, Mid(arrSpChars, i, 1))
            If intCurrPos > 0 Then
                ' A strict comparison is enough, because two different characters can never share
                ' one position.
                If intCurrPos < intMinPos Then
                    intMinPos = intCurrPos
                    strMinChar = Mid(arrSpChars, i, 1)
                End If
            End If
        Next i
        Return strMinChar
    End Function

    ''' <summary>
    ''' Recolors the line that holds the caret in txtRTFSource by replacing the line's text with
    ''' freshly built RTF, then puts the caret back. When bFullLine is False, the caret column is
    ''' passed on so that the word being typed keeps its spelling. When bFullLine is True, every
    ''' keyword on the line is rewritten to its set spelling. The line's remark is colored
    ''' separately, as in ColorizeAll. Undo history is cleared at the end, whether or not the
    ''' recoloring succeeded.
    ''' </summary>
    Public Sub HandleRTFChange(ByVal bFullLine As Boolean, ByVal txtRTFSource As RichTextBox)

        Dim intAktRow As Int32, intAktCol As Int32
        Dim strLineText As String = ""
        Dim iFst As Integer
        Dim newLineText As String = ""

        ' The caret position is saved first because selecting and replacing the line moves it. It
        ' is restored once the new RTF is in place.
        Dim ScrollPos As Integer = txtRTFSource.SelectionStart

        Try

            intAktRow = txtRTFSource.GetLineFromCharIndex(txtRTFSource.SelectionStart)
            ' Zero-based column of the caret within its line. The +1 used below turns it into the
            ' 1-based column that ColorizeKeyWords expects.
            intAktCol = txtRTFSource.SelectionStart - txtRTFSource.GetFirstCharIndexOfCurrentLine
            ' Redraw is switched off before the line is selected, so the temporary selection and
            ' the replacement are not painted.
            SuspendRedraw(txtRTFSource)
            ' Selects the line's text without its line break, so the replacement leaves the line
            ' structure as it was and needs no \line.
            GoToLineAndSelectAll(txtRTFSource, intAktRow)
            strLineText = txtRTFSource.SelectedText
            ' The line is split at its first apostrophe outside a string, exactly as ColorizeAll
            ' splits each row.
            iFst = FindRemark(strLineText)
            If iFst > 0 Then
                If bFullLine Then
                    newLineText &= ColorizeKeyWords(Left(strLineText, iFst - 1))
                    newLineText &= ColorizeRemark(Mid(strLineText, iFst))
                Else
                    ' Only the code part gets the caret column, because ColorizeRemark does not
                    ' rewrite any words.
                    newLineText &= ColorizeKeyWords(Left(strLineText, iFst - 1), intAktCol + 1)
                    newLineText &= ColorizeRemark(Mid(strLineText, iFst))
                End If
            Else
                If bFullLine Then
                    newLineText &= ColorizeKeyWords(strLineText)
                Else
                    newLineText &= ColorizeKeyWords(strLineText, intAktCol + 1)
                End If

            End If

            ' The header is put in front so that the cf indices in newLineText refer to this
            ' class's color table and font.
            strLineText = CreateRTFColorTable() & newLineText

            txtRTFSource.SelectedRtf = strLineText
            ' The selection length is cleared before SelectionStart is set, so the last step only
            ' moves the caret back to its saved place.
            ResumeRedraw(txtRTFSource)
            txtRTFSource.SelectionLength = 0
            txtRTFSource.SelectionStart = ScrollPos
        Catch ex As Exception
            ' Any failure, such as a line index outside the control's Lines, still turns redraw
            ' back on, so the control is not left unpainted. The caret is not restored on this
            ' path.
            ResumeRedraw(txtRTFSource)
        End Try
        ' Runs on both paths, so the recoloring cannot be undone step by step, at the cost of the
        ' user's earlier undo history.
        txtRTFSource.ClearUndo()
    End Sub

    ''' <summary>
    ''' R is typed as Object, so Handle is resolved at run time and any control with a Handle can be
    ''' passed. Errors, including a missing Handle, are swallowed. wParam 0 tells the window to stop
    ''' repainting.
    ''' </summary>
    Public Sub SuspendRedraw(ByVal R As Object)
        Try
            SendMessage(R.Handle, WM_SETREDRAW, 0, IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' wParam 1 turns repainting back on, and Invalidate forces a repaint of changes made while
    ''' drawing was off. It must follow each SuspendRedraw, or the control stays unpainted.
    ''' </summary>
    Public Sub ResumeRedraw(ByVal R As Object)
        Try
            SendMessage(R.Handle, WM_SETREDRAW, 1, IntPtr.Zero)
            R.Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    Public Sub GoToLineAndSelectAll(ByVal RTB As RichTextBox, ByVal Line As Integer)
        Dim pos As Integer = 0
        Dim index As Integer
        Dim strArr() As String
        strArr = RTB.Lines
        For index = 0 To Line - 1
            pos += strArr(index).Length + 1
        Next
        RTB.Focus()
        RTB.Select(pos, 0)
        RTB.SelectionLength = RTB.Lines(Line).Length
    End Sub

    ''' <summary>
    ''' Sends EM_GETFIRSTVISIBLELINE to the control's handle. rtb is untyped, so Handle is resolved
    ''' at run time, and the IntPtr result is converted to the Integer return value.
    ''' </summary>
    Public Function FirstVisibleLine(ByVal rtb) As Integer
        'returns the zero based index of the first visible line in the richtextbox
        Const EM_GETFIRSTVISIBLELINE As Integer = &HCE  'get's the index of the first visible line
        Dim intRes As IntPtr = SendMessage(rtb.Handle, EM_GETFIRSTVISIBLELINE, 0, IntPtr.Zero)
        Return intRes
    End Function
End Class
