' Keeps a report layout, an ordered list of columns plus global settings, and saves and loads it
' as a text file with a length in front of each value. It also turns the rows selected in the base
' list view into an HTML table, which is put on the clipboard and returned. While the table is
' built, each row and cell gets an HTML comment (ROW, CELL, LINKCELL or DUPCELL) holding its
' table, row, column position, layout index and raw value. Evaluate_GetDeclarations turns those
' comments into VBScript variables, so the selection expression can keep or drop each row.
' Evaluate_LinkTable filters linked detail records the same way. Once the HTML is finished,
' LayoutAfterProcessingBegin parses the comments into class-level queues, and
' LayoutAfterprocessingFieldsNeedingDetail then walks those queues, so the two must run in that
' order.
Imports System.Text

Public Class cls_LayoutDesigner
    ''' <summary>
    ''' One entry for each ROW comment found by LayoutAfterProcessingBegin. It holds the base table
    ''' name and the 1-based row number parsed from the comment, plus the whole comment line in
    ''' TagRemark.
    ''' </summary>
    Structure struc_AfterProcessingIndex
        Dim Table As String
        Dim TableRow As Integer
        Dim TagRemark As String
    End Structure

    ''' <summary>
    ''' Grows with ReDim Preserve to AfterProcessingIndexPtr entries. Slot 0 stays unused, because
    ''' the pointer is raised before each entry is filled.
    ''' </summary>
    Dim AfterProcessingIndex(0) As struc_AfterProcessingIndex
    ''' <summary>
    ''' Number of filled AfterProcessingIndex entries. LayoutAfterProcessingBegin resets it to 0 at
    ''' the start of every call.
    ''' </summary>
    Dim AfterProcessingIndexPtr As Long

    ''' <summary>
    ''' One parsed TD cell of the generated table. LayoutAfterProcessingBegin fills it from the cell
    ''' markup and its metadata comment, and LayoutAfterprocessingFieldsNeedingDetail reads it back.
    ''' </summary>
    Structure struc_AfterProcessing
        'Per Row will have these entries
        Dim Table As String             'FIELD TABLE=Samenstelling; Row=4; SUbITem=4' from the TR comment section
        Dim TableRow As Integer         'Table row to resolve CEll index records
        Dim CellType As String          'CELL or FIELD
        Dim CellRow As Integer          'row number
        Dim CellIndex As Integer        'subitem from tr comment section
        Dim CellLayoutIndex As Integer        'subitem from tr comment section
        Dim CellDataRaw As String       'Data if cell type= FIELD (to be evaluated)
        Dim TDTagBegin As String       'from </TD onwards until position of CTCOmmentS
        Dim TDTagRemarkInfo As String          '<!-- comment sections !-->  ===> PArsed   after removal 
        Dim TDData As String           'betwneen tag> and </TD>
        Dim TDTagEnd As String       'subitem from tr comment section

    End Structure

    ''' <summary>
    ''' The first index is the 1-based cell position within a TR, up to 255. The second index is the
    ''' 1-based TR number. The TR number is the last dimension because ReDim Preserve can only
    ''' resize the last dimension of an array. The detail pass treats a position whose
    ''' CellLayoutIndex is 0 as the end of that row's cells.
    ''' </summary>
    Dim AfterProcessingQue(255, 0) As struc_AfterProcessing
    ''' <summary>
    ''' Number of TR rows held in AfterProcessingQue. LayoutAfterProcessingBegin resets it to 0.
    ''' </summary>
    Dim AfterProcessingQuePtr As Long = 0

    ''' <summary>
    ''' The generated HTML split around the data rows. It holds everything before the first ROW
    ''' comment, the rows themselves up to and including the last &lt;/TR&gt;, the rest after that,
    ''' and the complete unsplit text.
    ''' </summary>
    Structure struc_AfterProcessingHTML
        Dim HTMLBeforeProcessing As String
        Dim HTMLBeforeRows As String
        Dim HTMLRows As String
        Dim HTMLAfterRows As String
    End Structure

    ''' <summary>
    ''' Only LayoutAfterProcessingBegin writes this field. Its HTMLRows part is the text that method
    ''' parses.
    ''' </summary>
    Dim AfterProcessingHTML As struc_AfterProcessingHTML

#Region " Properties "

    ''' <summary>
    ''' Layout columns are stored 1-based in Layout_Velden, so this count is also the index of the
    ''' last column.
    ''' </summary>
    Function Samenstelling_Count() As Integer
        Return Layout_Velden_Count
    End Function

    ''' <summary>
    ''' The index is 1-based, like every Layout_Velden access in this class. No range check is made
    ''' here.
    ''' </summary>
    Function Samenstelling_Col_Name(ByVal Index As Integer) As String
        Return Layout_Velden(Index).Veldnaam
    End Function

    ''' <summary>
    ''' Appends at the end. The count is raised first and the record is stored at the new count, so
    ''' the first column lands in slot 1 and slot 0 is never written. Always returns True.
    ''' </summary>
    Function LayoutFieldAdd(ByVal Record As Struc_LayoutColumn) As Boolean
        Layout_Velden_Count += 1
        Layout_Velden(Layout_Velden_Count) = Record
        Return True
    End Function

    ''' <summary>
    ''' Removes the column at a 1-based position and closes the gap. A position below 1 or above the
    ''' count returns False and changes nothing.
    ''' </summary>
    Function Samenstelling_Remove_Col(ByVal Index) As Boolean
        If Index > Layout_Velden_Count Then
            Return False
        End If
        If Index < 1 Then
            Return False
        End If

        ' Shifts each following column down one slot. Example: with 3 columns, removing column 2
        ' copies slot 3 into 2 and slot 4 into 3. Slot 3 is then cleared below and the count drops
        ' to 2.
        For i = Index To Layout_Velden_Count
            Layout_Velden(i) = Layout_Velden(i + 1)
        Next i
        ' A fresh default record overwrites the old last slot, so no second copy of the moved
        ' column stays behind it.
        Dim X As New Struc_LayoutColumn
        Layout_Velden(Layout_Velden_Count) = X
        Layout_Velden_Count -= 1
        Return True
    End Function

    ''' <summary>
    ''' Searches columns 1 to the count without regard to case, by comparing the LCase of both
    ''' names. When names repeat, the first match wins. The result 0 means not found, a value no
    ''' real position can have because positions start at 1.
    ''' </summary>
    Function FindFieldByName(ByVal strText As String) As Integer
        For i = 1 To Layout_Velden_Count
            If LCase(Layout_Velden(i).Veldnaam) = LCase(strText) Then
                Return i
            End If
        Next i
        Return 0

    End Function

    ''' <summary>
    ''' Returns the stored column at a 1-based position. Because it is a Structure, the caller gets
    ''' a copy, so any change must be written back with LayoutColumnSet.
    ''' </summary>
    Function LayoutColumnGet(ByVal Index As Integer) As Struc_LayoutColumn
        Return Layout_Velden(Index)
    End Function

    ''' <summary>
    ''' Overwrites the column at a 1-based position without changing the count. Always returns True.
    ''' </summary>
    Function LayoutColumnSet(ByVal Index As Integer, ByVal Rec As Struc_LayoutColumn) As Boolean
        Layout_Velden(Index) = Rec
        Return True
    End Function

    ''' <summary>
    ''' Only the count is reset. The old records stay in the array until later writes overwrite
    ''' their slots.
    ''' </summary>
    Function LayoutColumnsClear() As Boolean
        Layout_Velden_Count = 0
        Return True
    End Function

    ''' <summary>
    ''' Replaces the global settings with a default Struc_LayoutGlobal, so every global field
    ''' returns to its default value at once.
    ''' </summary>
    Function LayoutGlobalClear() As Boolean
        Dim X As New Struc_LayoutGlobal
        Layout_Globaal = X
        Return True
    End Function

    ''' <summary>
    ''' Returns a copy of the global settings structure. Changes reach the layout only through
    ''' LayoutGlobalSet.
    ''' </summary>
    Function LayoutGlobalGet() As Struc_LayoutGlobal
        Return Layout_Globaal
    End Function

    ''' <summary>
    ''' Replaces the whole global settings record at once. The function declares no return type, so
    ''' the True it returns is typed as Object.
    ''' </summary>
    Function LayoutGlobalSet(ByVal GlobalLayout As Struc_LayoutGlobal)
        Layout_Globaal = GlobalLayout
        Return True
    End Function

    ''' <summary>
    ''' Swaps the column with the one after it. Example: position 2 of 4 trades places with position
    ''' 3. At the last position there is nothing to swap with, so the result is False.
    ''' </summary>
    Function Samenstelling_MoveItemToNext(ByVal Index As Integer) As Boolean
        If Index = Layout_Velden_Count Then
            Return False
        End If
        Dim Veld_Temp As Struc_LayoutColumn = Layout_Velden(Index)
        Layout_Velden(Index) = Layout_Velden(Index + 1)
        Layout_Velden(Index + 1) = Veld_Temp
        Return True
    End Function

    ''' <summary>
    ''' Swaps the column with the one before it. Example: position 3 trades places with position 2.
    ''' Positions below 2 have no column before them and return False.
    ''' </summary>
    Function Samenstelling_MoveItemToPrevious(ByVal Index As Integer) As Boolean
        If Index < 2 Then
            Return False
        End If
        Dim Veld_Temp As Struc_LayoutColumn = Layout_Velden(Index)
        Layout_Velden(Index) = Layout_Velden(Index - 1)
        Layout_Velden(Index - 1) = Veld_Temp
        Return True
    End Function

    ''' <summary>
    ''' Writes the layout as text: one [Globaal] section, then one [Veld] section for each column in
    ''' display order, each value on a line built by MkOutput. The full path and the bare file name
    ''' are stored in the global settings before the write, so they are set even when the save
    ''' fails.
    ''' </summary>
    Function LayoutFileSave(ByVal strFilename As String) As Boolean
        Layout_Globaal.PadEnBestandNaam = strFilename  'should be moved to eventhandler in case of useg of save table

        'FIND FILENAME
        Dim Filename As String
        Filename = strFilename
        Dim I As Integer
        ' The text after the last backslash is the bare file name. Example: layouts\menu.lyt has
        ' its backslash at position 8, so Mid from 9 gives menu.lyt. With no backslash, InStrRev
        ' returns 0 and the whole string is used.
        I = InStrRev(strFilename, "\")
        If I Then
            Filename = Mid(strFilename, I + 1)
        Else
            Filename = strFilename
        End If

        Layout_Globaal.BestandNaam = Filename

        '********************************************************
        'Save Global Information
        '********************************************************

        Dim output As String
        ' Booleans are written with CStr as True or False, which LayoutFileOpen turns back into
        ' Booleans with CBool.
        output = ""
        output = output & "[Globaal]" & vbCrLf
        output = output & MkOutput("Titel", Layout_Globaal.Titel)
        output = output & MkOutput("KoppenOnderdrukken", CStr(Layout_Globaal.KoppenOnderdrukken))
        Dim SelectieExpr As String
        SelectieExpr = Layout_Globaal.SelectieExpressie
        ' After LayoutFileOpen takes a value by its length, it skips to the first line break found
        ' from the start of that value. A line break inside the value would therefore end the
        ' record early. Here the expression's line breaks are swapped for a marker, and loading
        ' puts them back.
        SelectieExpr = Replace(SelectieExpr, vbCrLf, "@@newline@@")
        output = output & MkOutput("SelectieExpressie", SelectieExpr)
        output = output & MkOutput("BasisTabel", Layout_Globaal.BasisTabel)

        '********************************************************
        'Save Layout Columns Information
        '********************************************************

        For i1 = 1 To Layout_Velden_Count
            ' Each column starts a new [Veld] section. The loader moves to a new column slot
            ' whenever it meets this header, so section order is column order.
            output = output & "[Veld]" & vbCrLf
            output = output & MkOutput("Veldnaam", Layout_Velden(i1).Veldnaam)
            output = output & MkOutput("DisplayVeldnaam", Layout_Velden(i1).DisplayVeldnaam)
            output = output & MkOutput("EenheidAchterWaarde", Layout_Velden(i1).EenheidAchterWaarde)
            output = output & MkOutput("PrefixTekst", Layout_Velden(i1).PrefixTekst)
            output = output & MkOutput("PostfixTekst", Layout_Velden(i1).PostfixTekst)
            ' VeldVerbergen is a Boolean passed to a String parameter, so it is written as the
            ' text True or False, like the other flags.
            output = output & MkOutput("VeldVerbergen", Layout_Velden(i1).VeldVerbergen)
            output = output & MkOutput("KopSektieTekst", Layout_Velden(i1).KopSektieTekst)
            output = output & MkOutput("DuplicaatVanVeld", Layout_Velden(i1).DuplicaatVanVeld)
            output = output & MkOutput("LinkMetTabel", Layout_Velden(i1).LinkMetTabel)
            output = output & MkOutput("LinkMetVeld", Layout_Velden(i1).LinkMetVeld)
            ' DetailDataNiveau is written through CStr as True or False and read back with CBool.
            output = output & MkOutput("DetailDataNiveau", CStr(Layout_Velden(i1).DetailDataNiveau))
            output = output & MkOutput("LinkExpressie", Layout_Velden(i1).LinkExpressie)
        Next i1

        ' The result is SaveFile's own success flag. The empty third argument is passed on
        ' unchanged.
        If SaveFile(output, strFilename, "") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Formats one key line as Name,Length=Value followed by CRLF. The length lets the loader read
    ''' the value by count, so commas and equals signs inside it do not break the parse. Example:
    ''' ("Titel", "Menu") gives Titel,4=Menu, and an empty value gives Titel,0=.
    ''' </summary>
    Function MkOutput(ByVal Veldnaam As String, ByVal Waarde As String) As String
        Return (Veldnaam & "," & Len(Waarde) & "=" & Waarde & vbCrLf)
    End Function

    ''' <summary>
    ''' Reads a file written by LayoutFileSave. It rebuilds the column list from nothing and
    ''' overwrites the global fields it finds. Global fields absent from the file keep their earlier
    ''' values. Always returns True.
    ''' </summary>
    Function LayoutFileOpen(ByVal strFilename As String) As Boolean
        '-------------------------------------------------------
        'LOAD Global Information
        '-------------------------------------------------------
        Dim data, Section, temp1, temp2 As String
        Dim Veldnaam, Waarde As String
        Dim Veldlen As Integer

        ' The parse takes lines off the front of data, so the loop below ends once every line has
        ' been consumed.
        data = LoadFile(strFilename, "")
        Section = ""

        ' The stored path and bare name are emptied first. They are filled again only after the
        ' whole file has been read.
        Layout_Globaal.PadEnBestandNaam = ""
        Layout_Globaal.BestandNaam = ""


        ' Only the count is reset. Each [Veld] section below reuses the next slot and sets only
        ' the keys present in the file.
        LayoutColumnsClear()

        ' Each pass handles one line, either a section header or a key line.
        Do While data <> ""
            ' A line starting with [ names the section for the key lines that follow it.
            If Left(data, 1) = "[" Then
                'Section is now available 
                temp1 = LeftDeli(data, vbCrLf)
                ' The text up to the opening bracket is dropped, and the text before the closing
                ' bracket becomes the section name. Example: the line [Veld] gives Section = Veld.
                temp2 = LeftDeli(temp1, "[")
                Section = LeftDeli(temp1, "]")
                ' Each [Veld] header moves on to a new column slot, so the key lines after it fill
                ' that column.
                If Section = "Veld" Then
                    Layout_Velden_Count += 1
                End If
            Else
                ' A key line has the form Name,Length=Value. The name is taken up to the comma and
                ' the length up to the equals sign. Example: Titel,4=Menu gives Veldnaam Titel and
                ' Veldlen 4, the text 4 being converted to Integer on assignment.
                Veldnaam = LeftDeli(data, ",")
                Veldlen = LeftDeli(data, "=")
                Waarde = ""
                ' A length of 0 leaves Waarde empty. Otherwise exactly Veldlen characters are
                ' taken, which is how values that contain commas or equals signs survive.
                If Veldlen > 0 Then
                    Waarde = Left(data, Veldlen)
                End If
                ' Discards the rest of the line, value included, up to and including the line
                ' break, so data starts at the next line.
                LeftDeli(data, vbCrLf)
                ' Key lines before any section header, and keys not listed below, fall through and
                ' are ignored.
                Select Case Section
                    Case "Globaal"
                        Select Case Veldnaam
                            Case "SelectieExpressie"
                                Dim SelectieExpr As String = Waarde
                                ' Puts back the line breaks that LayoutFileSave replaced with the
                                ' @@newline@@ marker.
                                SelectieExpr = Replace(SelectieExpr, "@@newline@@", vbCrLf)
                                Layout_Globaal.SelectieExpressie = SelectieExpr
                            Case "BasisTabel"
                                Layout_Globaal.BasisTabel = Waarde
                            Case "Titel"
                                Layout_Globaal.Titel = Waarde
                            Case "KoppenOnderdrukken"
                                ' CBool expects the True or False text written by LayoutFileSave.
                                ' Any other text raises an exception, which reaches the caller.
                                Layout_Globaal.KoppenOnderdrukken = CBool(Waarde)
                                '**************************************************************
                                'Velden Global End here
                                '**************************************************************
                        End Select
                    Case "Veld"
                        Select Case Veldnaam
                            Case "Veldnaam"
                                ' Layout_Velden_Count points at the column opened by the latest
                                ' [Veld] header, so every key in that section lands in the same
                                ' slot.
                                Layout_Velden(Layout_Velden_Count).Veldnaam = Waarde
                            Case "DisplayVeldnaam"
                                Layout_Velden(Layout_Velden_Count).DisplayVeldnaam = Waarde
                            Case "EenheidAchterWaarde"
                                Layout_Velden(Layout_Velden_Count).EenheidAchterWaarde = CBool(Waarde)
                            Case "PrefixTekst"
                                Layout_Velden(Layout_Velden_Count).PrefixTekst = Waarde
                            Case "PostfixTekst"
                                Layout_Velden(Layout_Velden_Count).PostfixTekst = Waarde
                            Case "VeldVerbergen"
                                Layout_Velden(Layout_Velden_Count).VeldVerbergen = CBool(Waarde)
                            Case "KopSektieTekst" 'FromSamenstelling, other tables parameters may be added
                                Layout_Velden(Layout_Velden_Count).KopSektieTekst = Waarde
                            Case "DuplicaatVanVeld"
                                Layout_Velden(Layout_Velden_Count).DuplicaatVanVeld = Waarde
                            Case "LinkMetTabel"
                                Layout_Velden(Layout_Velden_Count).LinkMetTabel = Waarde
                            Case "LinkMetVeld"
                                Layout_Velden(Layout_Velden_Count).LinkMetVeld = Waarde
                            Case "LinkExpressie"
                                Layout_Velden(Layout_Velden_Count).LinkExpressie = Waarde
                            Case "DetailDataNiveau"
                                Layout_Velden(Layout_Velden_Count).DetailDataNiveau = CBool(Waarde)
                        End Select
                End Select
            End If
        Loop

        '********************************************************
        'Save Filename for reuse
        '********************************************************

        Layout_Globaal.PadEnBestandNaam = strFilename  'should be moved to eventhandler in case of useg of save table

        'FIND FILENAME
        Dim Filename As String
        Filename = strFilename
        Dim I As Integer
        ' Same bare-name extraction as in LayoutFileSave: the text after the last backslash, or
        ' the whole path when there is none.
        I = InStrRev(strFilename, "\")
        If I Then
            Filename = Mid(strFilename, I + 1)
        Else
            Filename = strFilename
        End If

        Layout_Globaal.BestandNaam = Filename

        ' The parse reports no failure, so the result is True whatever the file contained.
        Return True
    End Function

    ''' <summary>
    ''' Wraps a message in a complete HTML page with a single table cell, using the same table
    ''' attributes as LayoutHTMLTableGet. The message text is inserted exactly as given.
    ''' </summary>
    Function Html_Message(ByVal strMsg As String) As String
        Dim output As String = ""
        output = output & "<HTML>"
        output = output & "<BODY>"
        output = output & "<TABLE width=100% border=1 borderwidth=1 cellpadding=5 cellspacing=0 bordercolor=black style='font-family: Verdana'>"
        output = output & "<TR>"
        output = output & "<TD>"
        output = output & strMsg
        output = output & "</TD>"
        output = output & "</TR>"
        output = output & "</TABLE>"
        output = output & "</BODY>"
        output = output & "</HTML>"
        Return output
    End Function

#End Region

    ''' <summary>
    ''' Builds the HTML table for the rows selected in the base list view, following the layout
    ''' columns and the global settings. Each base row becomes one or more TR elements that carry
    ''' metadata comments, and the selection expression keeps or drops each of them. Unless bRawHTML
    ''' is set, the text is wrapped in the clipboard HTML header with byte offsets. The result is
    ''' then parsed by the post-processing methods, placed on the clipboard and returned. No return
    ''' type is declared, so the String comes back typed as Object.
    ''' </summary>
    Function LayoutHTMLTableGet(ByVal bRawHTML As Boolean, ByVal ProgressBar As ToolStripProgressBar)
        '**************************************************************************
        'Entry in HTML table
        '**************************************************************************
        Dim StartHTML As Integer
        ' StartHTML and StartFragment are character offsets into the header text. They equal byte
        ' offsets because every character before them is ASCII.
        Dim StartFragment As Integer
        Dim xlSheet = Werkblad

        '********************************************************************************
        'HTML Table data section based on a Samenstelling Record
        '********************************************************************************
        Dim lv_Samenstelling As cls_ListViewEditable
        Dim lv_Rekenregels As cls_ListViewEditable

        ' RowSelected is True when the current layout column is visible. A hidden column still
        ' writes its metadata comment, so the selection expression can use its value, but it
        ' writes no TD tag and no visible text.
        Dim RowSelected As Boolean

        ' Supplies StripAllRemarks and MultipleLinesToOne, which prepare the selection expression
        ' before VBScript runs it.
        Dim cls_VBCol As New cls_VBColorizer
        Dim ErrorOccured As Boolean = False
        ' BasisTabelRowCounter counts TR rows that passed the filter and were added. OutputTR
        ' counts base rows that were fully processed.
        Dim BasisTabelRowCounter As Integer = 0
        Dim OutputTR As Integer = 0

        ' Receives the script error text from Evaluate_DataEncoded_TR. A non-empty value stops the
        ' row loop, and the text is shown in a message box at the end.
        Dim ErrorInf As String = ""

        '**************************************************************************
        'Establish order of subtables based on current layout
        '**************************************************************************

        Select Case Layout_Globaal.BasisTabel
            Case "Samenstelling"
                lv_Samenstelling = frm_Start.uctl_lv_Samenstelling
                lv_Rekenregels = frm_Start.uctl_lv_Rekenregels
            ' With Nutriënten as base table the two list views swap roles. From here on,
            ' lv_Samenstelling always means the base view whose selected rows drive the output,
            ' and lv_Rekenregels means the linked view, whatever their names say. Any other base
            ' table value uses Samenstelling as base.
            Case "Nutriënten"
                lv_Samenstelling = frm_Start.uctl_lv_Rekenregels
                lv_Rekenregels = frm_Start.uctl_lv_Samenstelling
            Case Else
                lv_Samenstelling = frm_Start.uctl_lv_Samenstelling
                lv_Rekenregels = frm_Start.uctl_lv_Rekenregels
        End Select

        '******************************************************************************************
        'Initialise som variables
        '******************************************************************************************
        Dim TRMergeData(100) As String
        ' TRMergeData holds, for each layout column index from 1 to 100, the linked detail lines
        ' collected for the current base row, one line per accepted detail record. HtmlCreated
        ' builds up the whole output text.
        Dim HtmlCreated As String = ""

        '*****************************************************************************************************
        'ProgressBar 
        '*****************************************************************************************************

        ProgressBar.Minimum = 0
        ' One progress step for each selected base row.
        ProgressBar.Maximum = lv_Samenstelling.SelectedItems.Count
        ProgressBar.Value = 0

        ' The clipboard HTML format needs the header written below. Raw output skips the header
        ' and uses a silver page background instead.
        If Not bRawHTML Then
            HtmlCreated = HtmlCreated & "Version:0.9" & vbCrLf
            ' The clipboard HTML format needs this header with the start and end offsets of the
            ' document and the fragment. The placeholders are ten characters wide and are later
            ' replaced by ten-digit numbers. The length of the text therefore does not change,
            ' and offsets measured before the replacement remain valid.
            HtmlCreated = HtmlCreated & "StartHTML:@@@@@@@@@@" & vbCrLf
            HtmlCreated = HtmlCreated & "EndHTML:##########" & vbCrLf
            HtmlCreated = HtmlCreated & "StartFragment:$$$$$$$$$$" & vbCrLf
            HtmlCreated = HtmlCreated & "EndFragment:&&&&&&&&&&" & vbCrLf
            ' StartHTML is the length of the header. Example: the five header lines are 13, 22,
            ' 20, 26 and 24 characters long including CRLF, so StartHTML is 105. After the 12
            ' characters of <HTML><BODY>, StartFragment is 117.
            StartHTML = HtmlCreated.Length
            HtmlCreated = HtmlCreated & "<HTML><BODY>"
            StartFragment = HtmlCreated.Length
            HtmlCreated = HtmlCreated & "<!-StartFragment->"
        Else
            HtmlCreated = HtmlCreated & "<HTML><BODY bgcolor=silver>"
        End If

        ' A single table holds the title, the header-section row, the column-name row and all data
        ' rows. The post-processing expects the data rows to be the TR elements that follow ROW
        ' comments.
        HtmlCreated = HtmlCreated & "<TABLE width=100% border=1 borderwidth=1 cellpadding=5 cellspacing=0 bordercolor=black style='font-family: Verdana'>"

        '*************************************************************************************************************
        'Herkomstinfo toevoegen
        '*************************************************************************************************************

        If Layout_Velden_Count Then
            '*************************************************************************************************************
            'titel
            '*************************************************************************************************************

            If Layout_Globaal.Titel <> "" Then
                ' The title cell spans only the visible columns. Example: 5 columns with 1 hidden
                ' gives colspan=4.
                Dim columns = 0
                For i = 1 To Layout_Velden_Count
                    If Not Layout_Velden(i).VeldVerbergen Then columns += 1
                Next i

                ' This TR carries attributes, so the later line-break step, which matches only the
                ' bare <TR>, leaves the title row on the line it shares with its cell.
                HtmlCreated = HtmlCreated & "<TR style=""cursor: pointer"" onClick=""window.location=('N1');"">"
                HtmlCreated = HtmlCreated & "<TH valign=top align=left colspan=" & columns & "><B>" & Layout_Globaal.Titel & "</B></TH>"
                HtmlCreated = HtmlCreated & "</TR>"
            End If

            '*************************************************************************************************************
            'original Senel table type
            '*************************************************************************************************************

            If Layout_Velden_Count Then

                '*************************************************************************************************************
                'Kop Sectie
                '*************************************************************************************************************
                Dim Kop_Sectie_Entry As Boolean = False
                ' The header-section row is written only when at least one visible column has
                ' KopSektieTekst.
                For i = 1 To Layout_Velden_Count
                    If Not Layout_Velden(i).VeldVerbergen Then
                        If Layout_Velden(i).KopSektieTekst <> "" Then
                            Kop_Sectie_Entry = True
                            Exit For
                        End If
                    End If
                Next i

                ' Opens the header-section row, which groups columns under shared captions.
                If Kop_Sectie_Entry Then
                    HtmlCreated = HtmlCreated & "<TR>"
                    '*****************************************************************************************************************************
                    'Kop Sectie terme voorafgaande aan de eerste Kop sektie moet opgevult worden met een lege kop sectie
                    '*****************************************************************************************************************************
                    Dim EmptySectionPrecedingCount As Integer = 0
                    ' Counts the visible columns that come before the first visible column with
                    ' section text, and records the position of that column. Example: visible
                    ' columns A and B without text, followed by C with text, give a count of 2 and
                    ' a start position of 3.
                    Dim EmptySectionPrecedingFirstNonEmptyColumn = 0
                    For i = 1 To Layout_Velden_Count
                        If Not Layout_Velden(i).VeldVerbergen Then
                            EmptySectionPrecedingFirstNonEmptyColumn = i
                            If Layout_Velden(i).KopSektieTekst <> "" Then
                                Exit For
                            End If
                            EmptySectionPrecedingCount += 1
                        End If
                    Next i

                    ' The leading columns without a caption share one blank header cell, so the
                    ' section cells below line up with their columns.
                    If Not EmptySectionPrecedingCount < 1 Then
                        HtmlCreated = HtmlCreated & "<TH valign=top align=left colspan=" & EmptySectionPrecedingCount & "><B>&nbsp;</B></TH>"
                    End If

                    ' Each visible column with section text opens a header cell. The cell spans
                    ' that column and the visible columns without text after it, up to the next
                    ' visible column with text. Example: C has text, D has none and E has text, so
                    ' C gets colspan 2 and E gets colspan 1. Hidden columns are skipped both in
                    ' the search and in the span count.
                    For i = EmptySectionPrecedingFirstNonEmptyColumn To Layout_Velden_Count
                        If Layout_Velden(i).KopSektieTekst <> "" Then
                            If Not Layout_Velden(i).VeldVerbergen Then
                                Dim addCols As Integer = 0
                                For k = i + 1 To Layout_Velden_Count
                                    If Not Layout_Velden(k).VeldVerbergen Then
                                        If Layout_Velden(k).KopSektieTekst <> "" Then
                                            Exit For
                                        End If
                                        addCols += 1
                                    End If

                                Next k

                                HtmlCreated = HtmlCreated & "<TH valign=top align=left colspan=" & (1 + addCols) & "><B>" & Layout_Velden(i).KopSektieTekst & "</B></TH>"
                            End If
                        End If
                    Next i
                    HtmlCreated = HtmlCreated & "</TR>"
                End If

                If Layout_Velden_Count Then
                    '*************************************************************************************************************
                    'Column Layout done, still data not begun
                    '*************************************************************************************************************
                    If Not Layout_Globaal.KoppenOnderdrukken Then

                        '*************************************************************************************************************
                        'Table with column names START
                        '*************************************************************************************************************
                        HtmlCreated = HtmlCreated & "<TR>"
                        ' The column-name row is left out when KoppenOnderdrukken is set. Hidden
                        ' columns get no header cell, so the headers stay aligned with the data
                        ' cells.
                        For i = 1 To Layout_Velden_Count
                            If Not Layout_Velden(i).VeldVerbergen Then
                                'get field name from structure
                                Dim TagName As String = Layout_Velden(i).Veldnaam
                                Select Case TagName
                                    ' Fields in this list hold numbers and are right-aligned. The
                                    ' same list decides the alignment of the data cells below.
                                    Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                        HtmlCreated = HtmlCreated & "<TH valign=top align=right>"
                                    Case Else
                                        'check if there is a link with the other table, in that case check the field from the other table if it is numeric--> right align
                                        If Left(Layout_Velden(i).Veldnaam, 1) = "@" Then
                                            Dim TagNameLnkTo As String = Layout_Velden(i).LinkMetVeld

                                            Select Case TagNameLnkTo
                                                Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                    HtmlCreated = HtmlCreated & "<TH valign=top align=right>"
                                                Case Else
                                                    HtmlCreated = HtmlCreated & "<TH valign=top align=left>"
                                            End Select
                                        Else
                                            HtmlCreated = HtmlCreated & "<TH valign=top align=left>"
                                        End If

                                End Select

                                ' A non-empty DisplayVeldnaam replaces the shown caption. An empty
                                ' one falls back to the field name.
                                If Layout_Velden(i).DisplayVeldnaam <> "" Then
                                    HtmlCreated = HtmlCreated & "<B>" & Layout_Velden(i).DisplayVeldnaam & "</B>"
                                Else
                                    HtmlCreated = HtmlCreated & "<B>" & Layout_Velden(i).Veldnaam & "</B>"
                                End If

                                HtmlCreated = HtmlCreated & "</TH>"

                            End If

                        Next i
                        HtmlCreated = HtmlCreated & "</TR>"

                    End If 'bNoHeadings

                    ' Outer loop over the selected base rows, in the list view's selection order.
                    ' basisTablerecord is 0-based, while the Row values written into the comments
                    ' are 1-based.
                    If Layout_Velden_Count Then


                        '*****************************************************************************************************************
                        'Table with data of basis senel table START
                        '*****************************************************************************************************************
                        For basisTablerecord = 0 To lv_Samenstelling.SelectedItems.Count - 1

                            ' Every base row starts with a ROW comment naming its table and its
                            ' 1-based row. LayoutAfterProcessingBegin uses these comments to find
                            ' where each group of TR elements begins.
                            Select Case Layout_Globaal.BasisTabel

                                Case "Samenstelling"
                                    '*************************************************************************************************************************
                                    'Samenstelling = basis table
                                    '*************************************************************************************************************************
                                    HtmlCreated = HtmlCreated & "<!-- ROW Table=Samenstelling; Row=" & basisTablerecord + 1 & "; -->"

                                Case "Nutriënten"
                                    '*********************************************************************************************************************
                                    'Nutriënten = basis table
                                    '*********************************************************************************************************************
                                    HtmlCreated = HtmlCreated & "<!-- ROW Table=Nutrienten; Row=" & basisTablerecord + 1 & "; -->"
                                Case Else
                                    '*********************************************************************************************************************
                                    'Senel Table
                                    '*********************************************************************************************************************
                                    HtmlCreated = HtmlCreated & "<!-- ROW Table=Samenstelling; Row=" & basisTablerecord + 1 & "; -->"
                            End Select

                            ' A bare <TR> tag. The later InStrRev on this exact text finds the
                            ' start of the row just built, and the line-break step splits on it.
                            HtmlCreated = HtmlCreated & "<TR>"

                            '*********************************************************************************************************************
                            'Columns of  Samenstelling record START
                            '*********************************************************************************************************************

                            For CurrentCellIndex = 1 To Layout_Velden_Count
                                ' Each layout column's detail buffer is emptied for this base row
                                ' before any linked data is collected into it.
                                TRMergeData(CurrentCellIndex) = ""
                                RowSelected = Layout_Velden(CurrentCellIndex).VeldVerbergen = False

                                ' Counts the Actief columns passed during this column scan, so
                                ' Actief1 and Actief2 can be told apart. It starts again at 0 for
                                ' every layout column.
                                Dim ActActiveCellIndex1 As Integer = 0
                                ' Scans the base view's columns for the one that matches this
                                ' layout column. Duplicate and linked columns leave the scan after
                                ' its first pass. Plain fields skip columns with Continue For
                                ' until a header matches. If no header matches, the layout column
                                ' writes nothing for this row.
                                For icolumn = 0 To lv_Samenstelling.Columns.Count - 1

                                    ' A linked column with DuplicaatVanVeld copies a value
                                    ' straight from the base row's column of that name and tags it
                                    ' with a DUPCELL comment. No linked records are consulted.
                                    If Left(Layout_Velden(CurrentCellIndex).Veldnaam, 1) = "@" And (Layout_Velden(CurrentCellIndex).DuplicaatVanVeld <> "") Then
                                        'Opmaak werd uitgevoerd op de verwijzende kolom, de effectieve bron bv Opt[Actief]bepalen

                                        Dim recField As Boolean = False
                                        ' Fields in this list, plus HvAna, are treated as numbers:
                                        ' they are right-aligned, and an empty value is recorded
                                        ' as 0.
                                        Dim Tagname As String = Layout_Velden(CurrentCellIndex).DuplicaatVanVeld

                                        'alias of kolom linked to sub tabel
                                        'get field name from structure
                                        Select Case Tagname
                                            Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                recField = True
                                            Case "HvAna"
                                                recField = True
                                        End Select

                                        If recField Then
                                            If RowSelected Then
                                                HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                            End If
                                        Else
                                            If RowSelected Then
                                                HtmlCreated = HtmlCreated & "<TD valign=top align=left>"
                                            End If
                                        End If

                                        Dim ValueFound As Boolean = False
                                        ' Finds the base column whose header text equals
                                        ' DuplicaatVanVeld. The first match is used.
                                        For coli = 0 To lv_Samenstelling.Columns.Count - 1

                                            If lv_Samenstelling.Columns(coli).Text = Layout_Velden(CurrentCellIndex).DuplicaatVanVeld Then
                                                Dim value As String = Trim(lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(coli).Text)
                                                If value = "" Then
                                                    ' An empty value of a numeric field is recorded as 0
                                                    ' in the DUPCELL comment. The visible cell still
                                                    ' shows the raw text, or &nbsp; when that text is
                                                    ' empty.
                                                    If recField Then
                                                        value = "0"
                                                    End If
                                                End If
                                                ' The comment's Table value uses the Nutrienten
                                                ' spelling for that base table and the base table
                                                ' name otherwise.
                                                If Layout_Globaal.BasisTabel = "Nutriënten" Then
                                                    HtmlCreated = HtmlCreated & "<!-- DUPCELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; Layout=" & CurrentCellIndex & "; Data=" & value & "; -->"
                                                Else
                                                    HtmlCreated = HtmlCreated & "<!-- DUPCELL Table=" & Layout_Globaal.BasisTabel & "; Row=" & basisTablerecord + 1 & "; Layout=" & CurrentCellIndex & "; Data=" & value & "; -->"
                                                End If

                                                If RowSelected Then
                                                    HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(coli).Text
                                                End If
                                                If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(coli).Text = "" Then
                                                    ' An empty base value shows as &nbsp; so the cell is
                                                    ' not empty.
                                                    HtmlCreated = HtmlCreated & "&nbsp;"
                                                End If

                                                ValueFound = True
                                                Exit For
                                            End If
                                        Next coli

                                        ' No base column has that header, so the visible cell
                                        ' shows #Naam?#.
                                        If Not ValueFound Then
                                            If RowSelected Then
                                                HtmlCreated = HtmlCreated & "#Naam?#"
                                            End If
                                        End If

                                        If RowSelected Then
                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                        End If
                                        ' A duplicate column is complete after one pass of the
                                        ' column scan.
                                        Exit For
                                    End If

                                    ' Other @ columns take their values from the table named in
                                    ' LinkMetTabel. Matching detail records are gathered as lines
                                    ' in TRMergeData, and the cell gets only an @merge(n) marker,
                                    ' which the row expansion below replaces.
                                    If Left(Layout_Velden(CurrentCellIndex).Veldnaam, 1) = "@" Then
                                        'for linked fields, the link determines the alignment.

                                        Dim recField As Boolean = False
                                        Dim Tagname As String = Layout_Velden(CurrentCellIndex).LinkMetVeld

                                        Select Case Tagname
                                            Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                recField = True
                                        End Select

                                        If recField Then
                                            If RowSelected Then
                                                HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                            End If
                                        Else
                                            If RowSelected Then
                                                HtmlCreated = HtmlCreated & "<TD valign=top align=left>"
                                            End If
                                        End If

                                        Dim rawDetailData As Boolean = False

                                        ' Trimmed, so spaces around the stored table name still
                                        ' select a case.
                                        Dim LinkSubTable As String = Trim(Layout_Velden(CurrentCellIndex).LinkMetTabel)

                                        Select Case LinkSubTable
                                            Case "Nutriënten"
                                                '**************************************************************************************************************************
                                                'insert subtable rows for each sub record
                                                '**************************************************************************************************************************
                                                'bron uit het baserecord, row nutriënt naam nodig voor de link op record niveau

                                                Dim ValueProductCode As String
                                                ' The base row's second column supplies the product
                                                ' key for NutrientenFromProduct_Get. The
                                                ' Samenstelling LINKCELL comments also give
                                                ' ProductCode as SubItem 1.
                                                ValueProductCode = lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(1).Text

                                                Dim LinkField As String = Layout_Velden(CurrentCellIndex).LinkMetVeld
                                                Select Case LinkField                 'fields of nutrien table actually occuring in this File.layout 
                                                    ' Only these LinkMetVeld names produce detail lines.
                                                    ' Any other name leaves rawDetailData False, and the
                                                    ' cell shows Name?#.
                                                    Case "RegelNr", "NutrientCode", "Omschrijving", "Min", "Max", "Actief1", "Actief2", "HvAna", "HvUsrT", "HvOptT", "Eenheid"

                                                        '*************************************
                                                        'Records 1 to last record in table
                                                        '*************************************

                                                        For i2 = 1 To gint_Rekenregels_LaatsteRecord

                                                            'Row selected of rekenregels regel?
                                                            If lv_Rekenregels.Items(i2 - 1).Selected Then
                                                                ' Each selected detail record is handled between
                                                                ' MEMBackup and MEMRestore. Every value below is
                                                                ' read after NutrientenFromProduct_Get has run for
                                                                ' this product and nutrient pair, and before
                                                                ' MEMRestore. New reads should stay inside that
                                                                ' window to keep this order.
                                                                MEMBackup()
                                                                ' InMem_Rekenregels is 1-based like i2, while list
                                                                ' items are 0-based, which is why the selection test
                                                                ' above uses Items(i2 - 1).
                                                                NutrientenFromProduct_Get(ValueProductCode, InMem_Rekenregels(i2).NutrientCode)     'Create NutrientenFromProduct Recordset

                                                                Select Case LinkField

                                                                    Case "RegelNr"
                                                                        ' Evaluate_LinkTable applies the column's
                                                                        ' LinkExpressie to detail row i2, and only accepted
                                                                        ' rows add a line. A line holds a LINKCELL comment
                                                                        ' with the raw value, then the visible text if the
                                                                        ' column is shown, then CRLF, so it forms exactly
                                                                        ' one line of the merge buffer.
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=0; Layout=" & CurrentCellIndex & "; Data=" & Format(i2, "0") & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= Format(i2, "0")
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        ' rawDetailData records that LinkMetVeld is a
                                                                        ' supported field, even when no detail row passed.
                                                                        ' In that case the cell still gets its marker, which
                                                                        ' later becomes &nbsp;.
                                                                        rawDetailData = True
                                                                    Case "NutrientCode"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=1; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).NutrientCode & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Rekenregels(i2).NutrientCode
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Omschrijving"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=2; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Omschrijving & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Rekenregels(i2).Omschrijving
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Min"
                                                                        ' Min is shown with two decimals and, when
                                                                        ' EenheidAchterWaarde is set, a space and the
                                                                        ' record's Eenheid. The comment's Data keeps the
                                                                        ' unformatted value, so the filter sees 1.5 rather
                                                                        ' than the displayed 1.50.
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=3; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Min & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).Min, "0.00") & " " & InMem_Rekenregels(i2).Eenheid
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=3; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Min & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).Min, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Actief1"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            ' Actief1 writes UseMin as Boolean text into both
                                                                            ' the comment and the visible cell.
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=4; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).UseMin & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Rekenregels(i2).UseMin
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Max"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Max & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).Max, "0.00") & " " & InMem_Rekenregels(i2).Eenheid
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Max & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).Max, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Actief2"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=6; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).UseMax & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Rekenregels(i2).UseMax
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvAna"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=7; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvAna & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvAna, "0.00") & " " & InMem_Rekenregels(i2).Eenheid
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=7; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvAna & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvAna, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvUsrT"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=8; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvUsrT & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvUsrT, "0.00") & " " & InMem_Rekenregels(i2).Eenheid
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=8; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvUsrT & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvUsrT, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvOptT"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=9; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvOptT & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvOptT, "0.00") & " " & InMem_Rekenregels(i2).Eenheid
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=9; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).HvOptT & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Rekenregels(i2).HvOptT, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Eenheid"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i2, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Nutrienten; Row=" & i2 & "; SubItem=10; Layout=" & CurrentCellIndex & "; Data=" & InMem_Rekenregels(i2).Eenheid & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Rekenregels(i2).Eenheid
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True

                                                                    Case Else
                                                                        'entries couls be skipped, error logging would be nice
                                                                End Select

                                                                ' Closes the window that MEMBackup opened for this
                                                                ' detail record.
                                                                MEMRestore()

                                                            End If      'row Selected
                                                        Next i2     'first record of nutrienten table

                                                    Case Else       'wrong field name in layout
                                                        'skip 

                                                End Select      'Layout velden.veldnaam

                                                'No NUTRIENTEN field selected
                                                If Not rawDetailData Then
                                                    If RowSelected Then
                                                        HtmlCreated = HtmlCreated & "Name?#"
                                                    End If
                                                Else
                                                    ' The marker names the layout index so the expansion
                                                    ' loop can find this cell. The collected lines wait
                                                    ' in TRMergeData(CurrentCellIndex).
                                                    HtmlCreated = HtmlCreated & "@merge(" & CurrentCellIndex & ")"
                                                End If

                                            Case "Samenstelling"
                                                'bron uit het baserecord
                                                Dim ValueCol2 As String
                                                ' The base row's second column. With Nutriënten as
                                                ' base it is the nutrient key, the field the
                                                ' Nutrienten LINKCELL comments give as SubItem 1,
                                                ' and it is passed as the second argument of
                                                ' NutrientenFromProduct_Get.
                                                ValueCol2 = lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(1).Text

                                                Dim LinkField As String = Layout_Velden(CurrentCellIndex).LinkMetVeld
                                                Select Case LinkField                 'fields of samenstelling table actually occuring in this File.layout 

                                                    Case "RegelNr", "ProductCode", "Omschrijving", "Min", "Actief1", "Max", "Actief2", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Eenheid"

                                                        ' Walks every Samenstelling record. The selection
                                                        ' test uses lv_Rekenregels, which after the role
                                                        ' swap at the top is the Samenstelling view whenever
                                                        ' Nutriënten is the base table.
                                                        For i4 = 1 To gint_Samenstelling_LaatsteRecord

                                                            'Row selected of Samenstelling regel?
                                                            If lv_Rekenregels.Items(i4 - 1).Selected Then
                                                                MEMBackup()
                                                                ' Here the arguments are the detail record's product
                                                                ' code and the base row's nutrient key, the reverse
                                                                ' of the roles in the Nutriënten branch.
                                                                NutrientenFromProduct_Get(InMem_Samenstelling(i4).ProductCode, ValueCol2)     'Create NutrientenFromProduct Recordset

                                                                Select Case LinkField

                                                                    Case "RegelNr"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=0; Layout=" & CurrentCellIndex & "; Data=" & Format(i4, "0") & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= Format(i4, "0")
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "ProductCode"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=1; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).ProductCode & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= InMem_Samenstelling(i4).ProductCode
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Omschrijving"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            ' Omschrijving is read from the third list column of
                                                                            ' the same record, not from InMem_Samenstelling.
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=2; Layout=" & CurrentCellIndex & "; Data=" & lv_Rekenregels.Items(i4 - 1).SubItems(2).Text & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= lv_Rekenregels.Items(i4 - 1).SubItems(2).Text
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Min"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=6; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Min & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Min, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=6; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Min & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Min, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Actief1"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=7; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).UseMin & "; -->"
                                                                            If RowSelected Then
                                                                                ' The visible text shows Ja or Nee for the Boolean,
                                                                                ' while the comment keeps the raw Boolean for
                                                                                ' filtering.
                                                                                TRMergeData(CurrentCellIndex) += IIf(InMem_Samenstelling(i4).UseMin, "Ja", "Nee")
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Max"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=8; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Max & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Max, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=8; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Max & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Max, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Actief2"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=9; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).UseMax & "; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) += IIf(InMem_Samenstelling(i4).UseMax, "Ja", "Nee")
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "St"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                ' St shows Aantal with no decimals and, when
                                                                                ' EenheidAchterWaarde is set, a g suffix.
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=3; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Aantal & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Aantal, "0") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=3; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).Aantal & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).Aantal, "0")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvUsrT"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                ' HvUsrT is derived as HoeveelheidIngesteld times
                                                                                ' Aantal. Example: 50 per piece with Aantal 2 gives
                                                                                ' Data=100 and, with the unit flag, the text 100.00
                                                                                ' g.
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & (InMem_Samenstelling(i4).HoeveelheidIngesteld) * (InMem_Samenstelling(i4).Aantal) & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelheidIngesteld * InMem_Samenstelling(i4).Aantal, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelheidIngesteld * InMem_Samenstelling(i4).Aantal & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelheidIngesteld * InMem_Samenstelling(i4).Aantal, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvUsr"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelheidIngesteld & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelheidIngesteld, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=5; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelheidIngesteld & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelheidIngesteld, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvOpt"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=10; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelhedenOptimalisatie & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelhedenOptimalisatie, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=10; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelhedenOptimalisatie & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelhedenOptimalisatie, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "HvOptT"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=11; Layout=" & CurrentCellIndex & "; Data=" & (InMem_Samenstelling(i4).HoeveelhedenOptimalisatie) * (InMem_Samenstelling(i4).Aantal) & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelhedenOptimalisatie * InMem_Samenstelling(i4).Aantal, "0.00") & " g"
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            Else
                                                                                TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=11; Layout=" & CurrentCellIndex & "; Data=" & InMem_Samenstelling(i4).HoeveelhedenOptimalisatie * InMem_Samenstelling(i4).Aantal & "; -->"
                                                                                If RowSelected Then
                                                                                    TRMergeData(CurrentCellIndex) &= Format(InMem_Samenstelling(i4).HoeveelhedenOptimalisatie * InMem_Samenstelling(i4).Aantal, "0.00")
                                                                                End If
                                                                                TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                            End If
                                                                        End If
                                                                        rawDetailData = True
                                                                    Case "Eenheid"
                                                                        If Evaluate_LinkTable(lv_Rekenregels, i4, CurrentCellIndex, "") Then
                                                                            ' Samenstelling quantities use the fixed unit g, so
                                                                            ' Eenheid writes that letter into both the comment
                                                                            ' and the text.
                                                                            TRMergeData(CurrentCellIndex) &= "<!-- LINKCELL Table=Samenstelling; Row=" & i4 & "; SubItem=12; Layout=" & CurrentCellIndex & "; Data=g; -->"
                                                                            If RowSelected Then
                                                                                TRMergeData(CurrentCellIndex) &= "g"
                                                                            End If
                                                                            TRMergeData(CurrentCellIndex) &= vbCrLf
                                                                        End If
                                                                        rawDetailData = True

                                                                    Case Else
                                                                        'entries can be skipped, error logging would be nice
                                                                End Select

                                                                MEMRestore()

                                                            End If      'row Selected
                                                        Next i4

                                                    Case Else       'wrong field name in layout
                                                        'skip 

                                                End Select      'Layout velden.veldnaam

                                                If Not rawDetailData Then
                                                    If RowSelected Then
                                                        HtmlCreated = HtmlCreated & "Name?#"
                                                    End If
                                                Else
                                                    HtmlCreated = HtmlCreated & "@merge(" & CurrentCellIndex & ")"
                                                End If

                                            ' DocEigenschappen links produce a fixed text and no
                                            ' metadata comment.
                                            Case "DocEigenschappen"
                                                If RowSelected Then
                                                    HtmlCreated = HtmlCreated & "#Ok3"
                                                End If

                                            ' An @ column whose LinkMetTabel names none of the
                                            ' handled tables is flagged in its visible cell.
                                            Case Else
                                                '***************************************************************************************
                                                'Mark fields for which there is no table selection
                                                '***************************************************************************************
                                                If RowSelected Then
                                                    HtmlCreated = HtmlCreated & "#Table?#"
                                                End If
                                        End Select      'Layout_Velden(CurrentCellIndex).LinkMetTabel

                                        If RowSelected Then
                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                        End If
                                        Exit For
                                    Else
                                        '***************************************************************************************************************************
                                        'Geen kolom link--> data uit het baserecord gewoon uitschrijven
                                        '***************************************************************************************************************************
                                        Select Case Layout_Globaal.BasisTabel
                                            ' Plain base fields. The cell comes straight from the
                                            ' matching column of the base row, tagged with a CELL
                                            ' comment whose SubItem is the list view's column
                                            ' index.
                                            Case "Samenstelling"
                                                Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                    Case "Actief1", "Actief2"
                                                        ' Actief1 and Actief2 both match columns headed
                                                        ' Actief and are told apart by order, using the last
                                                        ' digit of the name. Example: with headers #,
                                                        ' Product code, Actief, Min, Actief, the first
                                                        ' Actief brings the count to 1 and is skipped by
                                                        ' Actief2. The one at index 4 brings it to 2, so
                                                        ' Actief2 writes SubItem=4.
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "Actief" Then Continue For
                                                        ActActiveCellIndex1 += 1
                                                        If ActActiveCellIndex1 <> CDbl(Right(Layout_Velden(CurrentCellIndex).Veldnaam, 1)) Then Continue For
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                        End If
                                                        ' The CELL comment is written even for hidden
                                                        ' columns, outside any TD, so the filter can still
                                                        ' read the value.
                                                        HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case "RegelNr"
                                                        ' RegelNr matches the column headed #.
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "#" Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case "ProductCode"
                                                        ' ProductCode matches the column headed Product
                                                        ' code.
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "Product code" Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case Else
                                                        ' Any other field needs a column whose header equals
                                                        ' the field name exactly, with case counted, unlike
                                                        ' FindFieldByName.
                                                        If lv_Samenstelling.Columns(icolumn).Text <> Layout_Velden(CurrentCellIndex).Veldnaam Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            Case "RegelNr", "ProductCode", "St", "HvUsr", "HvUsrT", "HvOpt", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Samenstelling; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        ' The g suffix is added only after a non-empty
                                                        ' value, so an empty cell holds only &nbsp;.
                                                        If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                            If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text <> "" Then
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & " g"
                                                                End If
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For
                                                End Select

                                            ' With Nutriënten as base, the same matching rules
                                            ' apply. The comments are tagged Table=Nutrienten, and
                                            ' a different set of fields is right-aligned.
                                            Case "Nutriënten"
                                                '**************************************************************************************************************************
                                                'BASIS TABEL IS NUTRIENTEN 
                                                '**************************************************************************************************************************

                                                Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                    Case "Actief1", "Actief2"
                                                        '*******************************************************************
                                                        'Column will be mapped on first actief--> 1st actief =01 2de actief--> 2de actief =02
                                                        '*******************************************************************
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "Actief" Then Continue For
                                                        ActActiveCellIndex1 += 1
                                                        If ActActiveCellIndex1 <> CDbl(Right(Layout_Velden(CurrentCellIndex).Veldnaam, 1)) Then Continue For
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                        End If
                                                        HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case "RegelNr"
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "#" Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            ' For the nutrient base the right-aligned fields are
                                                            ' RegelNr, HvAna, HvUsrT, HvOptT, Min and Max.
                                                            Case "RegelNr", "HvAna", "HvUsrT", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case "NutrientCode"
                                                        ' NutrientCode matches the column headed Nutriënt
                                                        ' code.
                                                        If lv_Samenstelling.Columns(icolumn).Text <> "Nutriënt code" Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            Case "RegelNr", "HvAna", "HvUsrT", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    ' These three quantities are the ones that can carry
                                                    ' a unit suffix.
                                                    Case "HvAna", "HvUsrT", "HvOptT"
                                                        If lv_Samenstelling.Columns(icolumn).Text <> Layout_Velden(CurrentCellIndex).Veldnaam Then Continue For
                                                        Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                            Case "RegelNr", "HvAna", "HvUsrT", "HvOptT", "Min", "Max"
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            Case Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                End If
                                                                HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                        End Select
                                                        If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "&nbsp;"
                                                            End If
                                                        Else
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                            End If
                                                        End If
                                                        If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                            If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text <> "" Then
                                                                If RowSelected Then
                                                                    ' The unit comes from column index 10 of the same
                                                                    ' base row, the position the Nutrienten LINKCELL
                                                                    ' comments give to Eenheid.
                                                                    HtmlCreated = HtmlCreated & " " & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(10).Text
                                                                End If
                                                            End If
                                                        End If
                                                        If RowSelected Then
                                                            HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                        End If
                                                        Exit For

                                                    Case Else
                                                        ' Remaining fields need a header equal to the field
                                                        ' name. Any other column falls through to the next
                                                        ' step of the scan.
                                                        If lv_Samenstelling.Columns(icolumn).Text = Layout_Velden(CurrentCellIndex).Veldnaam Then
                                                            Select Case Layout_Velden(CurrentCellIndex).Veldnaam
                                                                Case "RegelNr", "HvAna", "HvUsrT", "HvOptT", "Min", "Max"
                                                                    If RowSelected Then
                                                                        HtmlCreated = HtmlCreated & "<TD valign=top align=right>"
                                                                    End If
                                                                    HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                                Case Else
                                                                    If RowSelected Then
                                                                        HtmlCreated = HtmlCreated & "<TD valign=top>"
                                                                    End If
                                                                    HtmlCreated = HtmlCreated & "<!-- CELL Table=Nutrienten; Row=" & basisTablerecord + 1 & "; SubItem=" & icolumn & "; Layout=" & CurrentCellIndex & "; Data=" & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text & "; -->"
                                                            End Select
                                                            If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text = "" Then
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & "&nbsp;"
                                                                End If
                                                            Else
                                                                If RowSelected Then
                                                                    HtmlCreated = HtmlCreated & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text
                                                                End If
                                                            End If
                                                            If Layout_Velden(CurrentCellIndex).EenheidAchterWaarde Then
                                                                If lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(icolumn).Text <> "" Then
                                                                    If RowSelected Then
                                                                        HtmlCreated = HtmlCreated & " " & lv_Samenstelling.SelectedItems(basisTablerecord).SubItems(10).Text
                                                                    End If
                                                                End If
                                                            End If
                                                            If RowSelected Then
                                                                HtmlCreated = HtmlCreated & "</TD>" 'Sluit Table Header Field
                                                            End If
                                                            Exit For
                                                        End If
                                                End Select
                                        End Select
                                    End If

                                Next icolumn
                            Next CurrentCellIndex

                            '*****************************************************************************************************
                            'Add TR record to output files
                            '*****************************************************************************************************
                            HtmlCreated = HtmlCreated & "</TR>"     'Table footer Record (baserecord)

                            '*****************************************************************************************************
                            'Handle multiplication of the row for the linked detail data
                            '*****************************************************************************************************
                            Dim TR_Start As Integer = InStrRev(HtmlCreated, "<TR>")
                            ' The last bare <TR> is where the row just closed begins, so the text
                            ' from there to the end is this base row's template. The ROW comment
                            ' before it stays in place.
                            Dim TRLastStrToReplcate As String = Mid(HtmlCreated, TR_Start)
                            Dim TR_Source_Index As Integer = 0

                            '*****************************************************************************************************
                            'Create indexed filter data expression
                            '*****************************************************************************************************
                            Dim strSelection As String = Layout_Globaal.SelectieExpressie
                            ' The selection expression is passed through StripAllRemarks and
                            ' MultipleLinesToOne before use. Evaluate_DataEncoded_TR then also
                            ' turns line breaks into spaces, because the expression is placed
                            ' after a single-line If.
                            strSelection = cls_VBCol.StripAllRemarks(strSelection)
                            ' Built for each base row from the global expression. The same text is
                            ' used for every expanded row.
                            strSelection = cls_VBCol.MultipleLinesToOne(strSelection)

                            ' The template is cut from the output. Only its expanded copies, or
                            ' the fallback copy, are appended back.
                            HtmlCreated = Left(HtmlCreated, TR_Start - 1)

                            Dim strRowResult As String

                            ' Detail row expansion. The base row just built serves as a template.
                            ' Each pass takes the first line of every merge buffer and puts it in
                            ' place of the matching "@merge(n)" marker, so one base row becomes as
                            ' many output rows as its longest buffer has lines. Example: a linked
                            ' Min column with two accepted nutrient rules, Min 1.5 and 3, yields
                            ' two rows showing 1.50 and 3.00. A shorter buffer that has run out
                            ' fills its cell with &nbsp; in the remaining rows.
                            Do
                                strRowResult = TRLastStrToReplcate

                                ' The loop stops once every merge buffer is empty. This also
                                ' covers rows without linked columns: their first pass exits at
                                ' once, and the fallback below writes the template.
                                Dim RowSelected2 As Boolean = False
                                For Pointer = 1 To 100
                                    If TRMergeData(Pointer) <> "" Then
                                        RowSelected2 = True
                                        Exit For
                                    End If
                                Next Pointer

                                If Not RowSelected2 Then Exit Do    'Exit When no fielddata was added anyway

                                For Pointer = 1 To 100
                                    ' Markers are looked up for layout indexes 1 to 100, the range
                                    ' TRMergeData can hold.
                                    If InStr(strRowResult, "@merge(" & Pointer & ")") > 0 Then
                                        Dim strMergeLineText As String
                                        ' Takes the first line off the buffer, so the next pass
                                        ' gets the next detail record.
                                        strMergeLineText = LeftDeli(TRMergeData(Pointer), vbCrLf)
                                        ' An empty detail line becomes &nbsp; so the cell is not
                                        ' empty.
                                        If Trim(strMergeLineText) = "" Then
                                            strMergeLineText = "&nbsp;"
                                        End If

                                        strRowResult = Replace(strRowResult, "@merge(" & Pointer & ")", strMergeLineText)
                                    End If
                                Next Pointer

                                ' Without a selection expression every expanded row is kept. With
                                ' one, Evaluate_DataEncoded_TR decides from the row's CELL and
                                ' LINKCELL comments.
                                ErrorInf = ""
                                If strSelection <> "" Then
                                    If Evaluate_DataEncoded_TR(strRowResult, strSelection, ErrorInf) Then
                                        HtmlCreated = HtmlCreated & strRowResult
                                        BasisTabelRowCounter = BasisTabelRowCounter + 1
                                    End If
                                Else
                                    HtmlCreated = HtmlCreated & strRowResult
                                    BasisTabelRowCounter = BasisTabelRowCounter + 1
                                End If

                                ' A script error ends the expansion for this base row, and
                                ' ErrorOccured then stops the outer loop as well.
                                If ErrorInf <> "" Then
                                    ErrorOccured = True
                                    Exit Do
                                End If
                                TR_Source_Index = -1        'rows were generated from the detail data
                            Loop

                            ' TR_Source_Index is 0 before any detail pass and -1 after one. Not on
                            ' these Integer values gives -1 and 0 respectively, so the template
                            ' row is added, with its markers emptied, only when no detail line was
                            ' produced. Any other value would break this test.
                            If Not TR_Source_Index And Not ErrorOccured Then
                                'ADD SOURCE tag row 
                                ' A linked cell with no detail line shows &nbsp;, as a buffer that has run out.
                                For Pointer = 1 To 100
                                    TRLastStrToReplcate = Replace(TRLastStrToReplcate, "@merge(" & Pointer & ")", "&nbsp;")
                                Next Pointer

                                ErrorInf = ""
                                If strSelection <> "" Then
                                    If Evaluate_DataEncoded_TR(TRLastStrToReplcate, strSelection, ErrorInf) Then
                                        HtmlCreated = HtmlCreated & TRLastStrToReplcate
                                        BasisTabelRowCounter = BasisTabelRowCounter + 1
                                    End If
                                Else
                                    HtmlCreated = HtmlCreated & TRLastStrToReplcate
                                    BasisTabelRowCounter = BasisTabelRowCounter + 1
                                End If
                                If ErrorInf <> "" Then
                                    ErrorOccured = True
                                    Exit For
                                End If
                            End If
                            ' After a script error no further base rows are processed. The table
                            ' is still closed, post-processed and returned.
                            If ErrorOccured Then Exit For

                            'ProgressBars
                            ProgressBar.Value = basisTablerecord + 1
                            ' Counts base rows that were fully processed.
                            OutputTR = OutputTR + 1
                        Next basisTablerecord
                    End If
                End If
            End If
        End If
        ' Set to the full count, even when the loop stopped early on an error.
        ProgressBar.Value = lv_Samenstelling.SelectedItems.Count

        '*****************************************************************************************************************
        'did errors occur ?
        '*****************************************************************************************************************
        If ErrorOccured Then
            ' Only the message of the last failed evaluation is shown.
            MsgBox("Fout in expressie." & vbCrLf & vbCrLf & ErrorInf, , "Fout")
        End If

        HtmlCreated = HtmlCreated & "</TABLE>"

        '*************************************************************************************************************************
        'Processing things
        '*************************************************************************************************************************

        HtmlCreated = Replace(HtmlCreated, "<TR>", vbCrLf & "<TR>" & vbCrLf)
        ' These replacements put each <TR>, cell end, row end, header cell end and table end on a
        ' line of its own. LayoutAfterProcessingBegin reads rows line by line and depends on this
        ' layout: ROW comment line, <TR> line, one line per TD, then </TR>. StartHTML and
        ' StartFragment are not affected, because they lie before the first <TR>.
        HtmlCreated = Replace(HtmlCreated, "</TD>", "</TD>" & vbCrLf)
        HtmlCreated = Replace(HtmlCreated, "</TR>", "</TR>" & vbCrLf)
        HtmlCreated = Replace(HtmlCreated, "</TH>", "</TH>" & vbCrLf)
        HtmlCreated = Replace(HtmlCreated, "</TABLE>", "</TABLE>" & vbCrLf)


        If Not bRawHTML Then


            ' EndFragment is measured in UTF-8 bytes after the line breaks were added but before
            ' the closing body and html tags, so it matches the bytes later put on the clipboard.
            Dim GetFragmentEnd As Integer = Encoding.UTF8.GetByteCount(HtmlCreated)


            HtmlCreated = HtmlCreated & "</BODY></HTML>"

            ' EndHTML covers the whole text, including the closing tags.
            Dim GetHTMLEnd As Integer = Encoding.UTF8.GetByteCount(HtmlCreated)

            'Write Offset values
            HtmlCreated = Replace(HtmlCreated, "@@@@@@@@@@", Format(StartHTML, "0000000000"))
            ' Each ten-character placeholder is replaced by a ten-digit number, so no offset
            ' moves. Example: StartHTML 105 becomes 0000000105.
            HtmlCreated = Replace(HtmlCreated, "##########", Format(GetHTMLEnd, "0000000000"))
            HtmlCreated = Replace(HtmlCreated, "$$$$$$$$$$", Format(StartFragment, "0000000000"))
            HtmlCreated = Replace(HtmlCreated, "&&&&&&&&&&", Format(GetFragmentEnd, "0000000000"))
        Else
            ' Raw output gets only the closing tags, with no header and no offsets.
            HtmlCreated = HtmlCreated & "</BODY></HTML>"
        End If

        ProgressBar.Value = ProgressBar.Maximum

        '*****************************************************************************************************************************
        'Postprocessings active rows and undefined related fields
        '*****************************************************************************************************************************

        If LayoutAfterProcessingBegin(HtmlCreated, ProgressBar) Then
            ' Runs only when the first pass found ROW comments with a </TR> after them, because it
            ' reads the queues that pass filled.
            LayoutAfterprocessingFieldsNeedingDetail(ProgressBar)

        End If

        ' The HTML is offered as a UTF-8 byte stream under the HTML clipboard format, matching the
        ' byte offsets written into the header.
        Dim RetVal = New DataObject()

        Dim ByteArr As Byte() = Encoding.UTF8.GetBytes(HtmlCreated)

        Dim UnicodeStream As New IO.MemoryStream(ByteArr)
        RetVal.SetData(DataFormats.Html, UnicodeStream)
        ' Passing True asks the clipboard to keep the data after the application exits.
        Clipboard.SetDataObject(RetVal, True)

        ' The caller gets the same text that went to the clipboard, header included when bRawHTML
        ' is False.
        Return HtmlCreated

    End Function

    ''' <summary>
    ''' Walks the cells parsed by LayoutAfterProcessingBegin. Each cell whose layout column has
    ''' DetailDataNiveau set is paired with a cell from another table in the same row. The two rows
    ''' give a product key and a nutrient key; NutrientenFromProduct_Get is run for them, and the
    ''' matching nutrient record's value for the column's field is read. Must run after
    ''' LayoutAfterProcessingBegin, whose queues it reads. Always returns True.
    ''' </summary>
    Function LayoutAfterprocessingFieldsNeedingDetail(ByVal ProgressBar As ToolStripProgressBar) As Boolean

        ProgressBar.Value = 0
        ' One progress step for each parsed TR row.
        ProgressBar.Maximum = AfterProcessingQuePtr


        ' The whole pass runs between this MEMBackup and the MEMRestore at the end, so every
        ' NutrientenFromProduct_Get call in it falls inside that window.
        MEMBackup()

        ' Rows and cell positions are 1-based, matching how LayoutAfterProcessingBegin filled the
        ' queue.
        For RowPtr As Long = 1 To AfterProcessingQuePtr

            For ColPtr As Integer = 1 To 255

                ' Positions that were never filled keep the default 0 from ReDim, so the first 0
                ' ends the row.
                If AfterProcessingQue(ColPtr, RowPtr).CellLayoutIndex = 0 Then     'Additional cells here can be ingored
                    Exit For
                End If

                ' The cell's layout index leads back to its layout column, whose flags and field
                ' names steer the rest of the pass.
                Dim Layoutline As Struc_LayoutColumn = LayoutColumnGet(AfterProcessingQue(ColPtr, RowPtr).CellLayoutIndex)
                ' current level fields 
                If Layoutline.DetailDataNiveau Then

                    ' Table and row of the cell being resolved, as written in its comment.
                    Dim EvalTableBase As String = AfterProcessingQue(ColPtr, RowPtr).Table
                    Dim EvalTableBaseRow As Integer = AfterProcessingQue(ColPtr, RowPtr).TableRow

                    'We need to find one other table in this row where the two have a match

                    Dim BackupTableName As String = ""
                    Dim BackupTableRow As Integer = 0

                    'backup on other row records
                    For i3 = ColPtr To 1 Step -1
                        ' Searches from this cell back toward the first cell of the row for one
                        ' that belongs to a different table, skipping DocEigenSchappen. The
                        ' nearest such cell supplies the partner row. Example: a Nutrienten cell
                        ' at position 4, with Samenstelling cells at positions 1 and 2, takes the
                        ' cell at 2.
                        If AfterProcessingQue(ColPtr, RowPtr).Table <> AfterProcessingQue(i3, RowPtr).Table And AfterProcessingQue(i3, RowPtr).Table <> "DocEigenSchappen" Then
                            BackupTableName = AfterProcessingQue(i3, RowPtr).Table
                            BackupTableRow = AfterProcessingQue(i3, RowPtr).TableRow
                            Exit For
                        End If
                    Next i3

                    Dim ForwardTableName As String = ""
                    Dim ForwardTableRow As Integer = 0

                    ' Only when nothing was found going back is the search repeated going forward,
                    ' toward position 255.
                    If BackupTableRow = 0 Then
                        'Not found
                        'Forward
                        For i4 = ColPtr To 255
                            If AfterProcessingQue(ColPtr, RowPtr).CellLayoutIndex = 0 Then     'Additional cells here can be ingored
                                Exit For
                            End If

                            If AfterProcessingQue(ColPtr, RowPtr).Table <> AfterProcessingQue(i4, RowPtr).Table And AfterProcessingQue(i4, RowPtr).Table <> "DocEigenSchappen" Then
                                ForwardTableName = AfterProcessingQue(i4, RowPtr).Table
                                ForwardTableRow = AfterProcessingQue(i4, RowPtr).TableRow
                                Exit For
                            End If
                        Next i4
                    End If

                    Dim TakeRowTable As Integer = 0
                    Dim TakeTableName As String = ""

                    ' A partner found going back is preferred over one found going forward.
                    If BackupTableRow > 0 Then
                        TakeRowTable = BackupTableRow
                        TakeTableName = BackupTableName
                    Else
                        TakeRowTable = ForwardTableRow
                        TakeTableName = ForwardTableName
                    End If

                    Dim PrimaryAccessKey As Integer = 0
                    Dim SecondaryAccessKey As String = ""

                    If TakeRowTable > 0 And TakeTableName <> "" Then

                        ' The cell's own table decides which side supplies which key. A Nutrienten
                        ' cell gives the nutrient code, and its partner's Samenstelling row gives
                        ' the product code; a Samenstelling cell works the other way round. Any
                        ' other table name leaves both keys empty.
                        Select Case EvalTableBase
                            Case "Nutrienten"
                                SecondaryAccessKey = InMem_Rekenregels(EvalTableBaseRow).NutrientCode
                                PrimaryAccessKey = InMem_Samenstelling(TakeRowTable).ProductCode
                            Case "Samenstelling"
                                PrimaryAccessKey = InMem_Samenstelling(EvalTableBaseRow).ProductCode
                                SecondaryAccessKey = InMem_Rekenregels(TakeRowTable).NutrientCode
                        End Select

                        ' Both keys must be set. A product code of 0 or an empty nutrient code
                        ' skips the cell.
                        If (SecondaryAccessKey <> "" And PrimaryAccessKey <> 0) Then        'Create Dependent temp recordsets 
                            NutrientenFromProduct_Get(PrimaryAccessKey, SecondaryAccessKey)     'Create NutrientenFromProduct Recordset

                            ' After the lookup, the record with the same nutrient code is searched
                            ' for, and only the first match is read.
                            For Records = 1 To gint_Rekenregels_LaatsteRecord
                                If InMem_Rekenregels(Records).NutrientCode = SecondaryAccessKey Then

                                    ' The field is chosen three times: by the column's own name,
                                    ' by its LinkMetVeld and by its DuplicaatVanVeld. For Eenheid,
                                    ' each match shows the cell's raw data and the unit in a
                                    ' message box.
                                    Select Case Layoutline.Veldnaam
                                        Case "HvUsrT"
                                            Dim Sizeof As Single = InMem_Rekenregels(Records).HvUsrT
                                        Case "HvOptT"
                                            Dim Sizeof As Single = InMem_Rekenregels(Records).HvOptT
                                        Case "HvAna"
                                            Dim Sizeof As Single = InMem_Rekenregels(Records).HvAna
                                        Case "Eenheid"
                                            Dim unit As String = InMem_Rekenregels(Records).Eenheid
                                            MsgBox(AfterProcessingQue(ColPtr, RowPtr).CellDataRaw & "->" & unit)
                                    End Select

                                    Select Case Layoutline.LinkMetVeld
                                        Case "HvUsrT"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvUsrT
                                        Case "HvOptT"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvOptT
                                        Case "HvAna"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvAna
                                        Case "Eenheid"
                                            Dim unit As String = InMem_Rekenregels(Records).Eenheid
                                            MsgBox(AfterProcessingQue(ColPtr, RowPtr).CellDataRaw & "->" & unit)
                                    End Select

                                    Select Case Layoutline.DuplicaatVanVeld
                                        Case "HvUsrT"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvUsrT
                                        Case "HvOptT"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvOptT
                                        Case "HvAna"
                                            Dim HivToevoeging As Single = InMem_Rekenregels(Records).HvAna
                                        Case "Eenheid"
                                            Dim unit As String = InMem_Rekenregels(Records).Eenheid
                                            MsgBox(AfterProcessingQue(ColPtr, RowPtr).CellDataRaw & "->" & unit)
                                    End Select

                                    Exit For
                                End If
                            Next Records


                        End If

                    End If 'backuptable

                End If  'Layoutline.DetailDataNiveau

            Next ColPtr

            ProgressBar.Value = RowPtr

        Next RowPtr

        ' Brings back the state saved at the start of the pass, after all lookups are done.
        MEMRestore()         ' introduce this a longer time ago for the backup on save of the hiv data
        ProgressBar.Value = ProgressBar.Maximum
        Return True

    End Function

    ''' <summary>
    ''' Parses the finished HTML into AfterProcessingIndex, one entry per ROW comment, and
    ''' AfterProcessingQue, one entry per TR with each TD split into tag, metadata comment and
    ''' content. Returns False when there is no ROW comment, or no &lt;/TR&gt; after it, and True
    ''' otherwise. The parse depends on the line layout that LayoutHTMLTableGet creates: the ROW
    ''' comment ends its own line, then come &lt;TR&gt;, one line per cell, and the &lt;/TR&gt;
    ''' line.
    ''' </summary>
    Function LayoutAfterProcessingBegin(ByVal strHTML As String, ByVal ProgressBar As ToolStripProgressBar) As Boolean

        'Boolean when processing successful or false when no special processing was needed

        '1. For each TR record there is a comment entry. 
        '   This comment entry is added when making a Row based Html it refers to the displayed record in a base table. row.table   
        '2. The TD record have a comment entry field. 
        '   This comment entry refers to the type of source field, its row index,  its index inside the Table <TD> entry, the index referring to the Layout file.

        AfterProcessingIndexPtr = 0
        ' Both counters restart, so the queues are rebuilt from nothing on every call.
        AfterProcessingQuePtr = 0

        Dim ptr1 As Long
        ptr1 = InStr(strHTML, "<!-- ROW ")

        ' Without a ROW comment the HTML holds no data rows to parse.
        If ptr1 = 0 Then Return False

        Dim ptr2 As Long
        ptr2 = InStrRev(strHTML, "</TR>")

        ' If the last </TR> comes before the first ROW comment, for example when only header rows
        ' exist, there is no data row to parse.
        If ptr2 < ptr1 Then Return False

        AfterProcessingHTML.HTMLBeforeProcessing = strHTML
        ' The split uses the first ROW comment and the last </TR>. Example: a ROW comment at 100
        ' and the last </TR> at 500 give HTMLRows 405 characters long, covering positions 100 to
        ' 504, because </TR> is 5 characters.
        AfterProcessingHTML.HTMLBeforeRows = Left(strHTML, ptr1 - 1)
        AfterProcessingHTML.HTMLAfterRows = Mid(strHTML, ptr2 + 5)
        AfterProcessingHTML.HTMLRows = Mid(strHTML, ptr1, ptr2 - ptr1 + 5)


        ' The rows reach the parser in blocks of 10240 characters. DataString holds the front of
        ' the text not yet parsed. Whenever it is shorter than one block, the next block is
        ' appended. DataRead always points at the start of the last block taken, so the blocks
        ' join with no gap and no overlap.
        Dim DataBlock As Long = 10240
        Dim DataRead As Long = 1
        Dim DataString As String = Mid(AfterProcessingHTML.HTMLRows, DataRead, DataBlock)
        Dim TotalDataLen As Integer = Len(AfterProcessingHTML.HTMLRows)
        '******************************************************************************
        'Repeat to get entire source data
        '******************************************************************************

        ProgressBar.Value = 0
        ' Progress follows the characters read from HTMLRows.
        ProgressBar.Maximum = TotalDataLen

        Do
            'read data
            If Len(DataString) < DataBlock Then
                DataRead += DataBlock
                If DataRead <= TotalDataLen Then
                    DataString = DataString & Mid(AfterProcessingHTML.HTMLRows, DataRead, DataBlock)
                    ProgressBar.Value = DataRead
                End If
            End If

            ' Every TR group must start with a ROW comment; anything else ends the parse.
            If Left(DataString, 9) <> "<!-- ROW " Then Exit Do

            AfterProcessingIndexPtr += 1
            ' The pointer is raised before the resize, so entries start at 1.
            ReDim Preserve AfterProcessingIndex(AfterProcessingIndexPtr)
            AfterProcessingIndex(AfterProcessingIndexPtr).TagRemark = LeftDeli(DataString, vbCrLf)
            Dim ptr As String
            ptr = AfterProcessingIndex(AfterProcessingIndexPtr).TagRemark
            ' The comment is cut down to its key list and split on semicolons. Example: <!-- ROW
            ' Table=Samenstelling; Row=3; --> gives Table Samenstelling and TableRow 3.
            LeftDeli(ptr, "<!-- ROW ")
            ptr = LeftDeli(ptr, " -->")
            Do While ptr <> ""
                Dim evaltag As String
                evaltag = LeftDeli(ptr, ";")
                Dim Args As String
                Args = Trim(LeftDeli(evaltag, "="))
                ' Keys are matched after trimming and without regard to case. Other keys are
                ' ignored.
                Select Case LCase(Args)
                    Case "table"
                        AfterProcessingIndex(AfterProcessingIndexPtr).Table = evaltag   'to be stripped later on from ""
                    Case "row"
                        AfterProcessingIndex(AfterProcessingIndexPtr).TableRow = CInt(evaltag)
                End Select

            Loop
            ' Reads every TR that follows the ROW comment. A base row expanded into several detail
            ' rows has several TR elements under one comment.
            Do
                If Len(DataString) < DataBlock Then
                    DataRead += DataBlock
                    If DataRead <= TotalDataLen Then
                        DataString = DataString & Mid(AfterProcessingHTML.HTMLRows, DataRead, DataBlock)
                        ProgressBar.Value = DataRead
                    End If
                End If
                If Left(DataString, 3) <> "<TR" Then Exit Do

                ' Drops the <TR> line itself.
                LeftDeli(DataString, vbCrLf)

                AfterProcessingQuePtr += 1
                ' Each new TR gets a full column of 255 cell slots. Only the last dimension can
                ' grow under ReDim Preserve, which is why the TR number is the second index.
                ReDim Preserve AfterProcessingQue(255, AfterProcessingQuePtr)

                Dim Pos As Integer = 0
                Do        'process cell  till TD could not be deducted
                    If Len(DataString) < DataBlock Then
                        DataRead += DataBlock
                        If DataRead <= TotalDataLen Then
                            DataString = DataString & Mid(AfterProcessingHTML.HTMLRows, DataRead, DataBlock)
                            ProgressBar.Value = DataRead
                        End If
                    End If
                    ' Cells are read one per line while lines start with <TD. The </TR> line ends
                    ' the cell loop.
                    If Left(DataString, 3) <> "<TD" Then Exit Do
                    Dim cellstr As String
                    cellstr = LeftDeli(DataString, vbCrLf)

                    Pos += 1

                    ' A cell line is split into three parts. Example: <TD valign=top><!-- CELL
                    ' Table=Samenstelling; Row=1; SubItem=3; Layout=2; Data=4; -->4</TD> gives <TD
                    ' valign=top> as TDTagBegin, the comment as TDTagRemarkInfo and 4 as TDData.
                    AfterProcessingQue(Pos, AfterProcessingQuePtr).TDTagBegin = LeftDeli(cellstr, ">") & ">"
                    AfterProcessingQue(Pos, AfterProcessingQuePtr).TDTagRemarkInfo = LeftDeli(cellstr, "-->") & "-->"
                    AfterProcessingQue(Pos, AfterProcessingQuePtr).TDData = LeftDeli(cellstr, "</TD>")
                    AfterProcessingQue(Pos, AfterProcessingQuePtr).TDTagEnd = "</TD>"

                    'proces cellstr
                    Dim cellRemark As String
                    cellRemark = AfterProcessingQue(Pos, AfterProcessingQuePtr).TDTagRemarkInfo
                    LeftDeli(cellRemark, "<!-- ")
                    cellRemark = LeftDeli(cellRemark, " -->")

                    ' The first word of the comment is the cell type: CELL, LINKCELL or DUPCELL.
                    AfterProcessingQue(Pos, AfterProcessingQuePtr).CellType = LeftDeli(cellRemark, " ")
                    Do While cellRemark <> ""
                        Dim evaltag As String
                        evaltag = LeftDeli(cellRemark, ";")
                        Dim Args As String
                        Args = Trim(LeftDeli(evaltag, "="))
                        ' Keys map as follows: Table to Table, Row to TableRow, SubItem to
                        ' CellRow, Layout to CellLayoutIndex, and Data to CellDataRaw.
                        Select Case LCase(Args)
                            Case "table"
                                AfterProcessingQue(Pos, AfterProcessingQuePtr).Table = evaltag   'to be stripped later on from ""
                            Case "row"
                                AfterProcessingQue(Pos, AfterProcessingQuePtr).TableRow = CInt(evaltag)
                            Case "subitem"
                                AfterProcessingQue(Pos, AfterProcessingQuePtr).CellRow = CInt(evaltag)
                            Case "layout"
                                AfterProcessingQue(Pos, AfterProcessingQuePtr).CellLayoutIndex = CInt(evaltag)
                            ' Here Data runs only to the next semicolon. Evaluate_GetDeclarations,
                            ' by contrast, joins the rest of the comment back onto the value.
                            Case "data"
                                AfterProcessingQue(Pos, AfterProcessingQuePtr).CellDataRaw = evaltag
                        End Select

                    Loop
                Loop      'endcell
                ' Consumes the </TR> line.
                LeftDeli(DataString, vbCrLf)   '</TR
                ' The line-break step put a CRLF after </TR> and another before the next <TR>,
                ' leaving an empty line between rows of one group, which is skipped here. Before a
                ' ROW comment there is only one CRLF, so that comment line is kept.
                If Left(DataString, 2) = vbCrLf Then
                    LeftDeli(DataString, vbCrLf)  'komt van de </TR> string
                End If
            Loop      'TR
        Loop      'end get source data
        ProgressBar.Value = ProgressBar.Maximum

        ' True once the rows have been read, however many were found.
        Return True

    End Function


    ''' <summary>
    ''' Returns the text with its &lt;!-- ... --&gt; blocks removed and the surrounding text kept.
    ''' Example: a&lt;!-- x --&gt;b gives ab.
    ''' </summary>
    Function Evaluate_DataEncoded_RemoveComments(ByVal strHTML As String) As String
        'Remove all comment record entries from datarecord
        Evaluate_DataEncoded_RemoveComments = strHTML
        Do
            Dim ptr As Integer
            ptr = InStr(Evaluate_DataEncoded_RemoveComments, "<!--")
            If ptr > 0 Then
                Dim A1 As String = Left(Evaluate_DataEncoded_RemoveComments, ptr - 1)
                ' A1 keeps the text before the comment. The search for --> starts at the comment
                ' itself.
                Evaluate_DataEncoded_RemoveComments = Mid(Evaluate_DataEncoded_RemoveComments, ptr)

                'Remove comment block instring
                Dim ptr2 As Integer
                ptr2 = InStr(Evaluate_DataEncoded_RemoveComments, "-->")
                If ptr2 > 0 Then    'else not processed and should not be evaluated later on
                    Evaluate_DataEncoded_RemoveComments = A1 & Mid(Evaluate_DataEncoded_RemoveComments, ptr2 + 3)
                End If
            Else
                Exit Do
            End If
        Loop

    End Function

    ''' <summary>
    ''' Decides whether detail row iRowPtr of the linked view Lv passes the LinkExpressie of layout
    ''' column iLayPtr. Each column of Lv becomes a VBScript variable set to that row's value. The
    ''' expression is wrapped in If ... Then RowSelected = -1 and run through the ScriptControl. An
    ''' empty expression accepts the row without running a script. A script error returns False,
    ''' fills ErrorInf and shows a message box with the script.
    ''' </summary>
    Function Evaluate_LinkTable(ByVal Lv As cls_ListViewEditable, ByVal iRowPtr As Integer, ByVal iLayPtr As Integer, ByRef ErrorInf As String) As Boolean
        'This calls evaluates the link Table expression associated with HTML tableview compared with the display of the datainformation in this table

        'entry
        'IRowPtr: Row index caracterising the current row inside the sub table
        'ILayPtr: Line index to the layout record where the link expression is stored as a field in the layout record.

        'ie {Actief1, Actief2 Actief3}
        'ie {St = Volgnummer) 
        'ie {RegelNr: =1}

        Evaluate_LinkTable = False

        '**************************************************************************************************
        ''Establish a column mapping
        '**************************************************************************************************
        '1, Establish expected values
        '2. Establish a map of the actief1, actief2 column contents. 
        '3. Establish the two column names in both tables.
        '4. Solve variable substitution names for the basetable.

        Dim ScriptHosting As New MSScriptControl.ScriptControl
        Dim Script As String = ""

        ' vTable numbers the Actief columns in order. vIndex becomes 1 when Lv has a Product code
        ' column and 2 when it has a Nutriënt code column, which picks the data source below. A
        ' view with neither leaves 0, and no values are filled.
        Dim vTable As Integer = 1
        Dim vIndex As Integer = 0

        ' Row i holds the variable name in column 0 and the VBScript literal for its value in
        ' column 1.
        Dim GetCols(100, 1) As String


        Dim d As String = Layout_Velden(iLayPtr).LinkExpressie

        Dim li As New cls_VBColorizer
        ' Remarks are stripped and every line break becomes a space, because the expression is
        ' placed after a single-line If.
        d = li.StripAllRemarks(d)
        d = Trim(Replace(d, vbCrLf, "  "))
        d = Trim(Replace(d, Chr(13), " "))
        d = Trim(Replace(d, Chr(10), " "))

        'Begin and end remarks are excluded from the expression in evaluation 

        If d = "" Then
            ' There is nothing to test, so the row is accepted.
            Evaluate_LinkTable = True
            Exit Function
        End If

        ErrorInf = ""

        ' Maps list headers to variable names: # becomes RegelNr, Product code becomes ProductCode
        ' and Nutriënt code becomes NutrientCode. Every other header is used as it is, so it must
        ' be a valid VBScript name for the expression to refer to it.
        For i = 0 To (Lv.Columns.Count - 1)
            Dim field As String = Lv.Columns(i).Text
            Dim sel As String
            Select Case field
                Case "#"
                    sel = "RegelNr"
                Case "Actief"
                    ' The first Actief header becomes Actief1 and the second becomes Actief2.
                    sel = "Actief" & vTable : vTable += 1
                Case "Product code"
                    sel = "ProductCode" : vIndex = 1

                Case "Nutriënt code"
                    sel = "NutrientCode" : vIndex = 2

                Case Else
                    sel = field
            End Select

            GetCols(i, 0) = sel
        Next i

        'Locate the row and get the required column from the row and store the value in GetCols(i,1)
        Select Case vIndex
            ' Samenstelling values come from InMem_Samenstelling at the 1-based iRowPtr.
            ' Omschrijving is read from the list item at iRowPtr - 1.
            Case 1
                For i = 0 To (Lv.Columns.Count - 1)
                    Dim pClause As String = GetCols(i, 0)
                    Select Case pClause
                        Case "RegelNr"
                            GetCols(i, 1) = Format(iRowPtr, "0")
                        Case "ProductCode"
                            GetCols(i, 1) = InMem_Samenstelling(iRowPtr).ProductCode
                        Case "Omschrijving"
                            ' Text is wrapped in quotes with inner quotes doubled, as VBScript
                            ' string literals require. Example: the text a"b becomes "a""b".
                            GetCols(i, 1) = """" & Replace(Lv.Items(iRowPtr - 1).SubItems(2).Text, """", """""") & """"
                        Case "Min"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).Min)
                            If GetCols(i, 1) = "" Then GetCols(i, 1) = "0"
                            ' CStr follows the current culture and may write a decimal comma, but
                            ' VBScript number literals need a dot. Example: 1,5 becomes 1.5.
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "Actief1"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).UseMin)
                            ' Booleans become 0 or -1, VBScript's numeric False and True, so the
                            ' expression can test them directly or combine them with And and Or.
                            If GetCols(i, 1) = "False" Then GetCols(i, 1) = "0" Else GetCols(i, 1) = "-1"
                        Case "Max"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).Max)
                            If GetCols(i, 1) = "" Then GetCols(i, 1) = "0"
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "Actief2"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).UseMax)
                            If GetCols(i, 1) = "False" Then GetCols(i, 1) = "0" Else GetCols(i, 1) = "-1"
                        Case "St"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).Aantal)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvUsr"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).HoeveelheidIngesteld)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvUsrT"
                            ' HvUsrT is computed as Aantal times HoeveelheidIngesteld, the same
                            ' product LayoutHTMLTableGet shows.
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).Aantal * InMem_Samenstelling(iRowPtr).HoeveelheidIngesteld)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvOpt"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).HoeveelhedenOptimalisatie)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvOptT"
                            GetCols(i, 1) = CStr(InMem_Samenstelling(iRowPtr).Aantal * InMem_Samenstelling(iRowPtr).HoeveelhedenOptimalisatie)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")

                        Case "Eenheid"
                            ' Samenstelling has the fixed unit g, written as a quoted string.
                            GetCols(i, 1) = """g"""

                    End Select
                Next i

            ' Nutrient values come from InMem_Rekenregels at the 1-based iRowPtr. Text fields are
            ' quoted, and numbers get decimal dots.
            Case 2
                For i = 0 To (Lv.Columns.Count - 1)
                    Dim pClause As String = GetCols(i, 0)

                    Select Case pClause
                        Case "RegelNr"
                            GetCols(i, 1) = Format(iRowPtr, "0")
                        Case "NutrientCode"
                            GetCols(i, 1) = """" & Replace(InMem_Rekenregels(iRowPtr).NutrientCode, """", """""") & """"
                        Case "Omschrijving"
                            GetCols(i, 1) = """" & Replace(InMem_Rekenregels(iRowPtr).Omschrijving, """", """""") & """"
                        Case "Min"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).Min)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "Actief1"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).UseMin)
                            If GetCols(i, 1) = "False" Then GetCols(i, 1) = "0" Else GetCols(i, 1) = "-1"
                        Case "Max"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).Max)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "Actief2"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).UseMax)
                            If GetCols(i, 1) = "False" Then GetCols(i, 1) = "0" Else GetCols(i, 1) = "-1"
                        Case "HvAna"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).HvAna)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvUsrT"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).HvUsrT)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")
                        Case "HvOptT"
                            GetCols(i, 1) = CStr(InMem_Rekenregels(iRowPtr).HvOptT)
                            GetCols(i, 1) = Replace(GetCols(i, 1), ",", ".")

                        Case "Eenheid"
                            GetCols(i, 1) = """" & Replace(InMem_Rekenregels(iRowPtr).Eenheid, """", """""") & """"

                    End Select
                Next i
        End Select


        ' Shape of the script: a global RowSelected, then a Sub that sets it to 0, assigns each
        ' column variable, and sets it to -1 when the expression holds. Example: the expression
        ' Actief1 And Min > 2, with UseMin True and Min 3, gives Actief1 = -1 and Min = 3, so
        ' RowSelected becomes -1 and the row passes.
        Script = "Dim RowSelected" & vbCrLf
        Script = Script & "Sub BaseQryEval" & vbCrLf & "RowSelected = 0" & vbCrLf
        For i = 0 To (Lv.Columns.Count - 1)
            ' Columns without a value, for instance when vIndex stayed 0, declare no variable.
            If GetCols(i, 1) <> "" Then
                Script = Script & GetCols(i, 0) & " = " & GetCols(i, 1) & vbCrLf
            End If
        Next i


        If d <> "" Then
            Script = Script & "If " & d & " Then RowSelected = -1" & vbCrLf
        Else
            Script = Script & "RowSelected = -1" & vbCrLf

        End If

        Script = Script & "End Sub" & vbCrLf

        Try
            ScriptHosting.Language = "VBScript"
            ScriptHosting.UseSafeSubset = True
            ' AddCode loads the script text, Run executes BaseQryEval, and Eval then reads the
            ' global variable that the Sub set.
            ScriptHosting.AddCode(Script)

            ScriptHosting.Run("BaseQryEval")
            ' Only exactly -1 counts as accepted. The 0 set at the start of the Sub means
            ' rejected.
            If ScriptHosting.Eval("RowSelected") = -1 Then
                Evaluate_LinkTable = True
            Else
                Evaluate_LinkTable = False
            End If

        Catch ex As Exception
            ' The message box shows the error and the whole generated script, and the caller
            ' receives False.
            ErrorInf = ex.Message
            MsgBox(ErrorInf & "-->" & Script)
            Evaluate_LinkTable = False
        End Try
    End Function

    ''' <summary>
    ''' Decides whether one finished TR passes the layout's selection expression.
    ''' Evaluate_GetDeclarations turns each CELL and LINKCELL comment in the row into a VBScript
    ''' assignment. The filter is placed after a single-line If that sets RowSelected to -1, and the
    ''' script runs in a new ScriptControl. Returns True only when RowSelected ends as -1. A script
    ''' error returns False and puts the message in ErrorInf, which LayoutHTMLTableGet treats as a
    ''' signal to stop.
    ''' </summary>
    Function Evaluate_DataEncoded_TR(ByVal strTR As String, ByVal strFilterScriptPart As String, ByRef ErrorInf As String) As Boolean

        'evaluate for each TR record, based on linked table data and fields, and existing field values information from TR data.
        'Make a script string based on TR content

        Dim ScriptHosting As New MSScriptControl.ScriptControl
        Dim Script As String = ""

        ErrorInf = ""

        ' Same script shape as in Evaluate_LinkTable: RowSelected starts at 0 inside BaseQryEval.
        Script = Script & "Dim RowSelected" & vbCrLf

        Script = Script & "Sub BaseQryEval" & vbCrLf

        Script = Script & "RowSelected = 0" & vbCrLf

        '************************************************************************************************************************************
        'FOR EACH TD DATA ENCODED VALUE A DIM VALUE= nn.nn ETC,  lIKE  DIM Actief1=1, Dim Actief2= 1  DIM RegelNr=2,
        '************************************************************************************************************************************

        Script = Script & Evaluate_GetDeclarations(strTR)

        Dim strFilter As String = strFilterScriptPart
        ' Line breaks in the filter become spaces, so the filter fits on the If line.
        strFilter = Trim(Replace(strFilter, vbCrLf, "  "))
        strFilter = Trim(Replace(strFilter, Chr(13), " "))
        strFilter = Trim(Replace(strFilter, Chr(10), " "))

        ' An empty filter accepts the row.
        If Trim(strFilter) <> "" Then
            Script = Script & "If " & strFilter & " Then RowSelected = -1" & vbCrLf
        Else
            Script = Script & "RowSelected = -1" & vbCrLf

        End If
        Script = Script & "End Sub" & vbCrLf


        Try

            ScriptHosting.Language = "VBScript"
            ScriptHosting.UseSafeSubset = True
            ScriptHosting.AddCode(Script)

            ScriptHosting.Run("BaseQryEval")
            If ScriptHosting.Eval("RowSelected") = -1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' The exception message is the only error report; the caller decides how to show it.
            ErrorInf = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Turns the CELL and LINKCELL comments of one TR into VBScript assignment lines, one per
    ''' comment, in the order they appear. The variable name is the layout column's Veldnaam without
    ''' a leading @. The value is quoted or left as a number depending on the table and the SubItem.
    ''' DUPCELL comments are passed over. Returns the lines joined together, or an empty string when
    ''' the row has no such comment.
    ''' </summary>
    Function Evaluate_GetDeclarations(ByVal strTR As Object) As String

        'strTR holds the TD elements from a TR element of the current Row

        Dim strTDFields As String = strTR
        Dim sStr As String

        Dim Script As String = ""
        Dim FieldType As String = ""
        Dim FieldValue As String = ""

        ' FieldRowNumber holds the SubItem and FieldIndexNumber the layout index. If a comment
        ' lacks one of these keys, the value from the previous comment remains.
        Dim FieldRowNumber As Integer = -1
        Dim FieldIndexNumber As Integer = -1
        Dim FieldTableRow As Integer

        Do While strTDFields <> ""
            ' Stops when no CELL or LINKCELL comment remains in the rest of the text.
            If InStr(strTDFields, "<!-- CELL ") = 0 And InStr(strTDFields, "<!-- LINKCELL ") = 0 Then
                Exit Do
            End If

            ' Drops everything up to and including the next comment opener, then takes the comment
            ' body up to its closer. Example: <!-- CELL Table=Samenstelling; Row=1; SubItem=3;
            ' Layout=2; Data=1,5; --> gives the body CELL Table=Samenstelling; Row=1; SubItem=3;
            ' Layout=2; Data=1,5;.
            sStr = LeftDeli(strTDFields, "<!-- ")
            sStr = LeftDeli(strTDFields, " -->")

            Dim tag As String
            '************************************************************************
            'Process one TD field
            'read the metadata of this cell 
            '************************************************************************
            ' Only CELL and LINKCELL comments declare a variable; a DUPCELL has no SubItem.
            If LeftDeli(sStr, " ") = "DUPCELL" Then Continue Do
            Do While sStr <> ""
                ' Each pass takes one Key=Value pair. Keys after the first carry a leading space,
                ' which Trim removes.
                Dim selector = Trim(LeftDeli(sStr, "="))
                tag = LeftDeli(sStr, ";")

                Select Case selector
                    Case "Table"
                        FieldType = tag
                    Case "Row"
                        FieldTableRow = CInt(tag)
                    Case "SubItem"
                        FieldRowNumber = CInt(tag)
                    Case "Layout"
                        FieldIndexNumber = CInt(tag)
                    Case "Data"
                        'Fieldvalue
                        FieldValue = tag
                        ' Data is the last key, and its value may itself contain semicolons.
                        ' Whatever is left is joined back on, so the value is complete.
                        If sStr <> "" Then
                            FieldValue = FieldValue & ";" & sStr
                            sStr = ""        'Last field, so field value is the all  
                        End If
                End Select
            Loop

            ' The layout index from the comment picks the variable name, so the name follows the
            ' layout column, not the list header.
            Dim RecordFld As String = ""

            'Get the Veldnaam
            RecordFld = Layout_Velden(FieldIndexNumber).Veldnaam
            '****************************************************************************
            'Veldnaam wordt gebruikt voor opslag zowel van basiswaarden 
            '(zonder @) als van meegekoppelde veldnamen, hier verschijnt de @ wel.
            '****************************************************************************

            If Left(RecordFld, 1) = "@" Then
                ' Linked columns are stored as @Name in the layout. The @ is dropped, so they use
                ' the variable name of the field they show. Example: @Min becomes Min.
                RecordFld = Mid(RecordFld, 2)
            End If

            '************************************************************************
            'add a variable definition line
            '************************************************************************

            Select Case FieldType
                ' Samenstelling values: SubItem 2, the Omschrijving in the LINKCELL numbering, is
                ' quoted with inner quotes doubled. Every other SubItem is treated as a number.
                Case "Samenstelling"
                    If FieldRowNumber = 2 Then
                        'String: Text between ""
                        Script = Script & RecordFld & " = " & Chr(34) & Replace(FieldValue, Chr(34), Chr(34) & Chr(34)) & Chr(34) & vbCrLf
                    Else
                        'If the field is empty then the assumed value is 0,0 so code is included here

                        If FieldValue = "" Then FieldValue = "0,0"
                        ' An empty number defaults to 0,0, and decimal commas become dots. So
                        ' Data=1,5 on a column named St gives St = 1.5.
                        FieldValue = Replace(FieldValue, ",", ".")
                        Script = Script & RecordFld & " = " & FieldValue & vbCrLf
                    End If

                ' Nutrienten values: SubItems 1 and 2, NutrientCode and Omschrijving in the
                ' LINKCELL numbering, are quoted text. The rest are numbers, with the same
                ' handling of empty values and decimal commas.
                Case "Nutrienten"
                    Select Case FieldRowNumber

                        ' Quoted with inner quotes doubled, so a nutrient code holding a quote
                        ' still forms a valid literal.
                        Case 1
                            'String: Text between ""
                            Script = Script & RecordFld & " = " & Chr(34) & Replace(FieldValue, Chr(34), Chr(34) & Chr(34)) & Chr(34) & vbCrLf
                        Case 2
                            'String: Text between ""
                            Script = Script & RecordFld & " = " & Chr(34) & Replace(FieldValue, Chr(34), Chr(34) & Chr(34)) & Chr(34) & vbCrLf
                        Case Else
                            'If the field is empty then the assumed value is 0 so code is included here

                            If FieldValue = "" Then FieldValue = "0,00"
                            FieldValue = Replace(FieldValue, ",", ".")
                            Script = Script & RecordFld & " = " & FieldValue & vbCrLf
                    End Select

                ' A Table of Eigenschappen adds no variable, and any other table name is skipped
                ' in the same way.
                Case "Eigenschappen"
                    'Get data value/formats for these tables
            End Select
        Loop
        Return Script

    End Function

    ''' <summary>
    ''' Fixed count that matches the two names Samenstelling_LinkedTables_Get returns.
    ''' </summary>
    Function Samenstelling_LinkedTables_Count() As Integer
        Return 2
    End Function

    ''' <summary>
    ''' The index is 1-based, and positions other than 1 and 2 give an empty string. Both names are
    ''' LinkMetTabel values that LayoutHTMLTableGet handles.
    ''' </summary>
    Function Samenstelling_LinkedTables_Get(ByVal Index As Integer) As String
        Select Case Index
            Case 1
                Return "Nutriënten"
            Case 2
                Return "DocEigenschappen"
            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' The source fields are the current column headers of the Samenstelling list view on
    ''' frm_Start.
    ''' </summary>
    Function Samenstelling_SourceFields_Count() As Integer
        Return frm_Start.uctl_lv_Samenstelling.Columns.Count
    End Function

    ''' <summary>
    ''' The 1-based index is converted to the list view's 0-based column index.
    ''' </summary>
    Function Samenstelling_SourceFields_Name(ByVal Index As Integer) As String
        Return frm_Start.uctl_lv_Samenstelling.Columns(Index - 1).Text
    End Function

    ''' <summary>
    ''' Same as the Samenstelling version, but for the Rekenregels list view on frm_Start.
    ''' </summary>
    Function Nutrienten_SourceFields_Count() As Integer
        Return frm_Start.uctl_lv_Rekenregels.Columns.Count
    End Function

    ''' <summary>
    ''' The 1-based index is converted to the Rekenregels list view's 0-based column index.
    ''' </summary>
    Function Nutrienten_SourceFields_Name(ByVal Index As Integer) As String
        Return frm_Start.uctl_lv_Rekenregels.Columns(Index - 1).Text
    End Function

    ''' <summary>
    ''' Fixed count that matches the two names DocumentEigenschappen_SourceFields_Name returns.
    ''' </summary>
    Function DocumentEigenschappen_SourceFields_Count() As Integer
        Return 2
    End Function

    ''' <summary>
    ''' Two fixed document property names. Positions other than 1 and 2 give an empty string.
    ''' </summary>
    Function DocumentEigenschappen_SourceFields_Name(ByVal Index As Integer) As String
        Select Case Index
            Case 1
                Return "Beschrijving1"
            Case 2
                Return "Beschrijving2"
            Case Else
                Return ""
        End Select

    End Function

End Class
