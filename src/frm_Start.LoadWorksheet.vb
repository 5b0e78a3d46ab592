' Loads a saved worksheet into the start form, either from a path passed in or from a file the
' user picks in an open dialog whose filter list depends on the Mods feature flags. The file's
' extension picks the branch: plain .slw text is parsed directly, .slwx text is first passed
' through Decrypt with the value from SetupAESProvisioning, and unknown extensions are reported
' through GSub_Mod_FileFilterErr. The text is a series of records separated by Chr(27). The first
' record holds worksheet header values that go into Werkblad. Each later record names its section
' in a header line and fills the InMem_Samenstelling or InMem_Rekenregels arrays, or sets the
' column widths or selections of the four list views. Row records must come before the selection
' records that index into the rows, and all four list views stay inside BeginUpdate until parsing
' ends.
Partial Public Class frm_Start
    Inherits Form

    ''' <summary>
    ''' Pass an empty string to let the user choose a file in the dialog. Any other value is loaded
    ''' directly without showing the dialog, and must then be a path whose extension decides how the
    ''' file is parsed.
    ''' </summary>
    Public Sub LadenWerkblad(ByVal strLoadFilename As String)
        Dim intReturn As Integer

        ' A new dialog is created on every call, so no filter or folder choice carries over from
        ' an earlier call except through RestoreDirectory and the flags read below.
        Dim OpenFileDialog1 As New OpenFileDialog()
        ' The filter is built only from the enabled file types, in the "Description|pattern|" form
        ' that OpenFileDialog expects. Each pair ends with a pipe so the next pair can be appended
        ' directly.
        Dim strFilter As String = ""

        If Mods.File_Werkblad_Openen Then
            strFilter &= "Werkblad (*.slw)|*.slw|"
        End If
        If Mods.File_Samenstelling_Openen Then
            strFilter &= "Samenstelling (*.sls)|*.sls|"
        End If
        If Mods.File_Rekenregels_Openen Then
            strFilter &= "Macronutriënten (*.slr)|*.slr|"
        End If

        ' Encrypted variants are appended after the plain ones. The position of every entry
        ' therefore depends on which flags are on, and File_Default_Filter_Openen has to match
        ' that order.
        If Mods.File_Encrypted_Werkblad_Openen Then
            strFilter &= "Versleuteld werkblad (*.slwx)|*.slwx|"
        End If
        If Mods.File_Encrypted_Samenstelling_Openen Then
            strFilter &= "Versleutelde samenstelling (*.slsx)|*.slsx|"
        End If
        If Mods.File_Encrypted_Rekenregels_Openen Then
            strFilter &= "Versleutelde macronutriënten (*.slrx)|*.slrx|"
        End If

        If Mods.File_Werkblad_Openen Then
            strFilter = strFilter & ""
        End If
        ' Removes the trailing pipe left by the last pair. With only worksheets enabled, "Werkblad
        ' (*.slw)|*.slw|" becomes "Werkblad (*.slw)|*.slw". When no flag is on, the string stays
        ' empty and the dialog gets no filter.
        If strFilter <> "" Then
            strFilter = Mid(strFilter, 1, Len(strFilter) - 1)
        End If
        OpenFileDialog1.Filter = strFilter

        ' FilterIndex is one-based and counts description/pattern pairs. With only the worksheet
        ' and encrypted worksheet flags on, a value of 2 preselects the .slwx entry.
        OpenFileDialog1.FilterIndex = Mods.File_Default_Filter_Openen
        ' RestoreDirectory makes the dialog put the process's current directory back after it
        ' closes. Picking a file in another folder therefore does not change the current
        ' directory.
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Title = "Openen"
        ' intReturn stays 0 when a path was passed in, which is why the test below also checks the
        ' filename.
        If strLoadFilename = "" Then
            intReturn = OpenFileDialog1.ShowDialog()
        End If
        ' ShowDialog returns DialogResult.OK, whose value is 1, only when the user confirms a
        ' file. Cancelling gives another value, and the method then ends without touching
        ' anything.
        If intReturn = 1 Or strLoadFilename <> "" Then 'laden...

            ' The wait cursor covers the reading, decrypting and parsing steps that follow.
            SetCursorInWaitState(Me)
            Dim strExt As String
            Dim strTemp As String
            If strLoadFilename <> "" Then
                strTemp = strLoadFilename
                ' strExt receives the full path with its extension removed, and strTemp receives
                ' the extension without its leading dot. For "menu.SLW" that gives "menu" and
                ' "SLW". The two parts are joined with a dot again when the file is read, so
                ' LoadFile gets the same path that was chosen.
                strExt = IO.Path.ChangeExtension(strTemp, Nothing) : strTemp = Mid(IO.Path.GetExtension(strTemp), 2)
            Else
                strTemp = OpenFileDialog1.FileName
                strExt = IO.Path.ChangeExtension(strTemp, Nothing) : strTemp = Mid(IO.Path.GetExtension(strTemp), 2)
            End If

            ' The provisioning value is obtained for every load, before the extension is examined.
            ' Only the .slwx branch uses it, as the second argument to Decrypt.
            Dim bpass = SetupAESProvisioning()

            ' Open
            Select Case LCase(strTemp)
                ' Extension matching is case-insensitive because of the LCase above, so .SLW and
                ' .slw both land here. Each branch also checks its own Mods flag, because a path
                ' passed in never went through the dialog's filter.
                Case "slw"
                    If Mods.File_Werkblad_Openen Then
                        ' Open
                        Dim strFileToLoad As String
                        strFileToLoad = ""
                        Dim strFile As String
                        ' LoadFile returns the file text and reports a problem by writing a
                        ' message into strFileToLoad, which starts empty. A non-empty value after
                        ' the call skips all parsing, and the message is shown in the Else branch.
                        strFile = LoadFile(strExt & "." & strTemp, strFileToLoad)
                        If strFileToLoad = "" Then
                            Dim strRecord As String
                            Dim strKey As String
                            Dim strValue As String
                            Dim strSub As String
                            ' The text is split into records on Chr(27). The first record is the
                            ' header: its first line is taken off and set aside, and the remaining
                            ' lines are read as key=value pairs until the record is used up.
                            ' strFile keeps the remaining records for the loop further down.
                            strRecord = LeftDeli(strFile, Chr(27))
                            strSub = LeftDeli(strRecord, vbCrLf)
                            While strRecord <> ""
                                strKey = LeftDeli(strRecord, "=")
                                strValue = LeftDeli(strRecord, vbCrLf)
                                ' Header keys are compared in lower case, so "BestandVersie=" and
                                ' "bestandversie=" match alike. Keys that are not listed are
                                ' skipped without error.
                                Select Case LCase(strKey)
                                    Case "bestandversie"
                                        Dim intBestandVersie1 As Integer
                                        Dim intBestandVersie2 As Integer
                                        Dim intBestandVersie3 As Integer
                                        Dim lngBestandVersie As Long
                                        ' The version text is split into three dot-separated
                                        ' numbers and packed as major*10000 + minor*100 + patch,
                                        ' so "2.3.15" becomes 20315. The second and third parts
                                        ' are converted to Integer implicitly. A part that is not
                                        ' numeric raises a conversion exception, and this method
                                        ' does not catch it.
                                        intBestandVersie1 = CInt(LeftDeli(strValue, "."))
                                        intBestandVersie2 = LeftDeli(strValue, ".")
                                        intBestandVersie3 = LeftDeli(strValue, ".")
                                        lngBestandVersie = (intBestandVersie1 * 10000) + (intBestandVersie2 * 100) + intBestandVersie3
                                        Dim lngApplicatieVersie As Long
                                        ' The application's own version is packed the same way
                                        ' from Werkblad.FileVersion1 to FileVersion3. With an
                                        ' application at 2.3.9 (20309) and a file at 2.3.15
                                        ' (20315), the file is refused. An equal or older file
                                        ' version passes.
                                        lngApplicatieVersie = (Werkblad.FileVersion1 * 10000) + (Werkblad.FileVersion2 * 100) + Werkblad.FileVersion3
                                        If lngApplicatieVersie < lngBestandVersie Then
                                            MsgBox("Dit bestand is met een latere versie gemaakt en kan niet worden geopend. Werk de software bij. Neem contact met ons op of ga naar de website voedingswerkblad.example voor meer informatie en updates.", MsgBoxStyle.Exclamation, "Formaat onjuist")
                                            ' This exit happens before any list view is put into
                                            ' BeginUpdate, so no EndUpdate is left pending. Header
                                            ' values read from lines before the version line have
                                            ' already been written into Werkblad.
                                            Exit Sub
                                        End If
                                    Case "bestandnaam"
                                        ' OrgBestandNaam keeps the name stored inside the file.
                                        ' BestandNaam, set below from the path actually opened, is
                                        ' the one shown in the label.
                                        Werkblad.OrgBestandNaam = strValue
                                    Case "optimalisatieinformatie"
                                        Werkblad.OptimalisatieInformatie = strValue
                                    Case "omschrijving"
                                        Werkblad.Omschrijving = strValue
                                    Case "omschrijving1"
                                        Werkblad.Omschrijving1 = strValue
                                End Select
                            End While
                            ' BestandNaam is set only after the header loop, so it is recorded
                            ' only when the version check did not end the method.
                            Werkblad.BestandNaam = strExt & "." & strTemp

                            ' Redrawing of all four list views is suspended while rows, widths and
                            ' selections are applied. Each BeginUpdate is matched by an EndUpdate
                            ' after the record loop.
                            uctl_lv_producten.BeginUpdate()
                            uctl_Lv_Nutrienten.BeginUpdate()
                            uctl_lv_Samenstelling.BeginUpdate()
                            uctl_lv_Rekenregels.BeginUpdate()
                            ' Each remaining record starts with a header line of the form
                            ' Name(...). The text before "(" chooses the section, and the rest of
                            ' the record consists of key=value lines. The loop ends when strFile
                            ' has been consumed record by record.
                            Do While strFile <> ""
                                Dim strRecord2 As String
                                Dim strKey2 As String
                                Dim strSub2 As String

                                Dim strValue2 As String
                                strRecord2 = LeftDeli(strFile, Chr(27))
                                strSub2 = LeftDeli(strRecord2, vbCrLf)
                                strKey2 = LeftDeli(strSub2, "(")
                                strValue2 = LeftDeli(strSub2, ")")
                                ' Section names are compared case-sensitively, unlike the keys
                                ' inside each record. A record with an unlisted name is passed
                                ' over, so sections can appear in any order or be absent.
                                Select Case strKey2
                                    Case "Samenstelling"
                                        Dim intRijNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intRijNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "productcode"
                                                    ' A productcode line opens a new row, and the lines
                                                    ' after it fill that row until the next productcode.
                                                    ' Rows are numbered from 1: the lines productcode=A,
                                                    ' aantal=2, productcode=B, aantal=1 fill rows 1 and
                                                    ' 2 and leave intRijNr at 2. A field line before the
                                                    ' first productcode writes into index 0.
                                                    intRijNr = intRijNr + 1
                                                    InMem_Samenstelling(intRijNr).ProductCode = strValue3
                                                Case "aantal"
                                                    ' Numeric and boolean fields go through CDbl and
                                                    ' CBool, which throw on text they cannot convert. No
                                                    ' handler in this method catches that, so one
                                                    ' malformed value ends the whole load.
                                                    InMem_Samenstelling(intRijNr).Aantal = CDbl(strValue3)
                                                Case "hoeveelheidingesteld"
                                                    InMem_Samenstelling(intRijNr).HoeveelheidIngesteld = CDbl(strValue3)
                                                Case "hoeveelhedenoptimalisatie"
                                                    InMem_Samenstelling(intRijNr).HoeveelhedenOptimalisatie = CDbl(strValue3)
                                                Case "usemin"
                                                    InMem_Samenstelling(intRijNr).UseMin = CBool(strValue3)
                                                Case "min"
                                                    InMem_Samenstelling(intRijNr).Min = CDbl(strValue3)
                                                Case "usemax"
                                                    InMem_Samenstelling(intRijNr).UseMax = CBool(strValue3)
                                                Case "max"
                                                    InMem_Samenstelling(intRijNr).Max = CDbl(strValue3)
                                            End Select

                                        End While
                                        ' The global row count is set to the number of productcode
                                        ' lines read. Only after that is the list view rebuilt,
                                        ' because gsub_Samenstelling_PopulateLV is handed just the
                                        ' control and works from the shared array and count.
                                        gint_Samenstelling_LaatsteRecord = intRijNr
                                        gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)

                                        ' After the rebuild, the first row is selected if there is
                                        ' one. A later SamenstellingSelection record in the file
                                        ' can then change the selection.
                                        uctl_lv_Samenstelling.SelectedItems.Clear()
                                        If uctl_lv_Samenstelling.Items.Count > 0 Then
                                            uctl_lv_Samenstelling.Items(0).Selected = True
                                        End If
                                    Case "SamenstellingColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    ' Each width line applies to the next column in
                                                    ' order. The counter is one-based and the index
                                                    ' zero-based, so the third width line goes to
                                                    ' Columns(2). More width lines than there are
                                                    ' columns raise an out-of-range exception.
                                                    intColNr = intColNr + 1
                                                    uctl_lv_Samenstelling.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    ' Selection flags are applied by position to the rows built by
                                    ' the Samenstelling record. That record therefore has to come
                                    ' earlier in the file for the item indexes to exist.
                                    Case "SamenstellingSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_Rekenregels.SelectedItems.Clear()
                                        intRegelNr = 0
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    ' The n-th selected line sets item n-1 to the
                                                    ' converted True or False, so a file can mark
                                                    ' several rows as selected.
                                                    intRegelNr = intRegelNr + 1
                                                    uctl_lv_Samenstelling.Items(intRegelNr - 1).Selected = CBool(strValue3)
                                            End Select
                                        End While

                                    Case "RekenregelsShortlist"
                                        Dim intRijNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intRijNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "nutrientcode"
                                                    intRijNr = intRijNr + 1
                                                    ' Rules use the same row-opening pattern as the
                                                    ' composition: each nutrientcode line starts a new
                                                    ' row from index 1, and the following lines fill its
                                                    ' fields.
                                                    InMem_Rekenregels(intRijNr).NutrientCode = strValue3
                                                Case "omschrijving"
                                                    InMem_Rekenregels(intRijNr).Omschrijving = strValue3
                                                Case "eenheid"
                                                    ' The unit text "microgr" is replaced by "µg" for
                                                    ' display, and any other unit is stored as written.
                                                    ' IIf returns Object, so the result is converted to
                                                    ' the field's type on assignment.
                                                    InMem_Rekenregels(intRijNr).Eenheid = IIf(strValue3 = "microgr", "µg", strValue3)
                                                Case "hvana"
                                                    InMem_Rekenregels(intRijNr).HvAna = CDbl(strValue3)
                                                Case "hvusrt"
                                                    InMem_Rekenregels(intRijNr).HvUsrT = CDbl(strValue3)
                                                Case "hvoptt"
                                                    InMem_Rekenregels(intRijNr).HvOptT = CDbl(strValue3)
                                                Case "usemin"
                                                    InMem_Rekenregels(intRijNr).UseMin = CBool(strValue3)
                                                Case "min"
                                                    InMem_Rekenregels(intRijNr).Min = CDbl(strValue3)
                                                Case "usemax"
                                                    InMem_Rekenregels(intRijNr).UseMax = CBool(strValue3)
                                                Case "max"
                                                    InMem_Rekenregels(intRijNr).Max = CDbl(strValue3)
                                            End Select

                                        End While
                                        ' The rule count is stored before the rebuild below, in
                                        ' the same way as the composition count, so the populate
                                        ' routine sees the rows just read.
                                        gint_Rekenregels_LaatsteRecord = intRijNr

                                        ' gsub_Rekenregels_PopulateLV receives the composition
                                        ' list view as well as its own. It therefore runs against
                                        ' whatever rows the composition list holds at this point
                                        ' in the file.
                                        gsub_Rekenregels_PopulateLV(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
                                    Case "RekenregelsShortlistColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    ' Same positional width rule as for the composition
                                                    ' columns: the n-th width line goes to Columns(n-1).
                                                    uctl_lv_Rekenregels.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "RekenregelsShortlistSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_Rekenregels.SelectedItems.Clear()
                                        intRegelNr = 0
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    intRegelNr = intRegelNr + 1
                                                    ' Rule selection works like the composition
                                                    ' selection: one True/False flag per line, applied
                                                    ' to the items in order from index 0.
                                                    uctl_lv_Rekenregels.Items(intRegelNr - 1).Selected = CBool(strValue3)
                                            End Select
                                        End While
                                    Case "ProductenColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    uctl_lv_producten.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "ProductenSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_producten.SelectedItems.Clear()
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    ' Here the value is an item index rather than a
                                                    ' True/False flag, so selected=3 selects the fourth
                                                    ' product. Every listed index is added to the
                                                    ' selection, which was cleared just above. An index
                                                    ' beyond the product list raises an out-of-range
                                                    ' exception.
                                                    uctl_lv_producten.Items(CInt(strValue3)).Selected = True
                                            End Select
                                        End While
                                    Case "NutrientenColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    ' Nutrient column widths follow the same positional
                                                    ' rule as the other lists.
                                                    uctl_Lv_Nutrienten.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "NutrientenSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_Lv_Nutrienten.SelectedItems.Clear()
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                            End Select
                                        End While

                                End Select
                            Loop

                            ' The labels are filled from Werkblad after all records are parsed:
                            ' the optimisation text comes from the header, and the file name is
                            ' the path that was opened.
                            lblDatumTijdOptimalisatie.Text = Werkblad.OptimalisatieInformatie
                            lblBestandNaam.Text = Werkblad.BestandNaam

                            ' Redrawing resumes only here, after the widths and selections are in
                            ' place, so the lists are drawn once in their final state.
                            uctl_lv_producten.EndUpdate()
                            uctl_Lv_Nutrienten.EndUpdate()
                            uctl_lv_Samenstelling.EndUpdate()
                            uctl_lv_Rekenregels.EndUpdate()
                        Else
                            ' The message text is whatever LoadFile wrote into strFileToLoad.
                            MsgBox(strFileToLoad, MsgBoxStyle.Exclamation, "Fout")
                        End If
                        ' Runs after a successful parse and after a LoadFile error, but not after
                        ' the version refusal, which has already left the method.
                        SelectFirstVisibleColOfAll()
                    Else
                        ' Reached when the extension is .slw but worksheet opening is switched off
                        ' in Mods, for example for a path passed in directly.
                        GSub_Mod_FileFilterErr("Invoer", "Invoeren")

                    End If
                Case "slwx"
                    If Mods.File_Encrypted_Werkblad_Openen Then
                        ' Open
                        Dim strFileToLoad As String
                        strFileToLoad = ""
                        Dim strFile As String
                        strFile = LoadFile(strExt & "." & strTemp, strFileToLoad)
                        If strFileToLoad = "" Then
                            ' Decryption with the provisioning value is the only extra step
                            ' compared with the .slw branch. Decrypt has to return text in the
                            ' plain format, with Chr(27) record separators, for the parsing below
                            ' to find any records.
                            strFile = Decrypt(strFile, bpass)
                            Dim strRecord As String
                            Dim strKey As String
                            Dim strValue As String
                            Dim strSub As String
                            strRecord = LeftDeli(strFile, Chr(27))
                            strSub = LeftDeli(strRecord, vbCrLf)
                            While strRecord <> ""
                                strKey = LeftDeli(strRecord, "=")
                                strValue = LeftDeli(strRecord, vbCrLf)
                                Select Case LCase(strKey)
                                    ' The version check on the decrypted header works exactly as
                                    ' in the plain branch and can end the method before any list
                                    ' view is touched.
                                    Case "bestandversie"
                                        Dim intBestandVersie1 As Integer
                                        Dim intBestandVersie2 As Integer
                                        Dim intBestandVersie3 As Integer
                                        Dim lngBestandVersie As Long
                                        intBestandVersie1 = CInt(LeftDeli(strValue, "."))
                                        intBestandVersie2 = LeftDeli(strValue, ".")
                                        intBestandVersie3 = LeftDeli(strValue, ".")
                                        lngBestandVersie = (intBestandVersie1 * 10000) + (intBestandVersie2 * 100) + intBestandVersie3
                                        Dim lngApplicatieVersie As Long
                                        lngApplicatieVersie = (Werkblad.FileVersion1 * 10000) + (Werkblad.FileVersion2 * 100) + Werkblad.FileVersion3
                                        If lngApplicatieVersie < lngBestandVersie Then
                                            MsgBox("Dit bestand is met een latere versie gemaakt en kan niet worden geopend. Werk de software bij. Neem contact met ons op of ga naar de website voedingswerkblad.example voor meer informatie en updates.", MsgBoxStyle.Exclamation, "Formaat onjuist")
                                            Exit Sub
                                        End If
                                    Case "bestandnaam"
                                        Werkblad.OrgBestandNaam = strValue
                                    Case "optimalisatieinformatie"
                                        Werkblad.OptimalisatieInformatie = strValue
                                    Case "omschrijving"
                                        Werkblad.Omschrijving = strValue
                                    Case "omschrijving1"
                                        Werkblad.Omschrijving1 = strValue
                                End Select
                            End While
                            Werkblad.BestandNaam = strExt & "." & strTemp

                            uctl_lv_producten.BeginUpdate()
                            uctl_Lv_Nutrienten.BeginUpdate()
                            uctl_lv_Samenstelling.BeginUpdate()
                            uctl_lv_Rekenregels.BeginUpdate()
                            ' From here on the decrypted text is parsed in the same way as in the
                            ' .slw branch. A change to the record format has to be made in both
                            ' branches to keep .slw and .slwx files readable alike.
                            Do While strFile <> ""
                                Dim strRecord2 As String
                                Dim strKey2 As String
                                Dim strSub2 As String

                                Dim strValue2 As String
                                strRecord2 = LeftDeli(strFile, Chr(27))
                                strSub2 = LeftDeli(strRecord2, vbCrLf)
                                strKey2 = LeftDeli(strSub2, "(")
                                strValue2 = LeftDeli(strSub2, ")")
                                Select Case strKey2
                                    Case "Samenstelling"
                                        Dim intRijNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intRijNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "productcode"
                                                    intRijNr = intRijNr + 1
                                                    InMem_Samenstelling(intRijNr).ProductCode = strValue3
                                                Case "aantal"
                                                    InMem_Samenstelling(intRijNr).Aantal = CDbl(strValue3)
                                                Case "hoeveelheidingesteld"
                                                    InMem_Samenstelling(intRijNr).HoeveelheidIngesteld = CDbl(strValue3)
                                                Case "hoeveelhedenoptimalisatie"
                                                    InMem_Samenstelling(intRijNr).HoeveelhedenOptimalisatie = CDbl(strValue3)
                                                Case "usemin"
                                                    InMem_Samenstelling(intRijNr).UseMin = CBool(strValue3)
                                                Case "min"
                                                    InMem_Samenstelling(intRijNr).Min = CDbl(strValue3)
                                                Case "usemax"
                                                    InMem_Samenstelling(intRijNr).UseMax = CBool(strValue3)
                                                Case "max"
                                                    InMem_Samenstelling(intRijNr).Max = CDbl(strValue3)
                                            End Select

                                        End While
                                        ' As in the plain branch, the count is set before
                                        ' gsub_Samenstelling_PopulateLV rebuilds the list from the
                                        ' shared array.
                                        gint_Samenstelling_LaatsteRecord = intRijNr
                                        gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)

                                        uctl_lv_Samenstelling.SelectedItems.Clear()
                                        If uctl_lv_Samenstelling.Items.Count > 0 Then
                                            uctl_lv_Samenstelling.Items(0).Selected = True
                                        End If
                                    Case "SamenstellingColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    uctl_lv_Samenstelling.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "SamenstellingSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_Rekenregels.SelectedItems.Clear()
                                        intRegelNr = 0
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    intRegelNr = intRegelNr + 1
                                                    uctl_lv_Samenstelling.Items(intRegelNr - 1).Selected = CBool(strValue3)
                                            End Select
                                        End While

                                    Case "RekenregelsShortlist"
                                        Dim intRijNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intRijNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "nutrientcode"
                                                    intRijNr = intRijNr + 1
                                                    InMem_Rekenregels(intRijNr).NutrientCode = strValue3
                                                Case "omschrijving"
                                                    InMem_Rekenregels(intRijNr).Omschrijving = strValue3
                                                Case "eenheid"
                                                    ' The "microgr" to "µg" mapping is repeated here, so
                                                    ' a new unit mapping has to be added in both
                                                    ' branches.
                                                    InMem_Rekenregels(intRijNr).Eenheid = IIf(strValue3 = "microgr", "µg", strValue3)
                                                Case "hvana"
                                                    InMem_Rekenregels(intRijNr).HvAna = CDbl(strValue3)
                                                Case "hvusrt"
                                                    InMem_Rekenregels(intRijNr).HvUsrT = CDbl(strValue3)
                                                Case "hvoptt"
                                                    InMem_Rekenregels(intRijNr).HvOptT = CDbl(strValue3)
                                                Case "usemin"
                                                    InMem_Rekenregels(intRijNr).UseMin = CBool(strValue3)
                                                Case "min"
                                                    InMem_Rekenregels(intRijNr).Min = CDbl(strValue3)
                                                Case "usemax"
                                                    InMem_Rekenregels(intRijNr).UseMax = CBool(strValue3)
                                                Case "max"
                                                    InMem_Rekenregels(intRijNr).Max = CDbl(strValue3)
                                            End Select

                                        End While
                                        gint_Rekenregels_LaatsteRecord = intRijNr

                                        ' The composition list view is passed along here too, so
                                        ' the order of the Samenstelling and RekenregelsShortlist
                                        ' records in the file affects what this call sees.
                                        gsub_Rekenregels_PopulateLV(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
                                    Case "RekenregelsShortlistColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    uctl_lv_Rekenregels.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "RekenregelsShortlistSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_Rekenregels.SelectedItems.Clear()
                                        intRegelNr = 0
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    intRegelNr = intRegelNr + 1
                                                    uctl_lv_Rekenregels.Items(intRegelNr - 1).Selected = CBool(strValue3)
                                            End Select
                                        End While
                                    Case "ProductenColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    uctl_lv_producten.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "ProductenSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_lv_producten.SelectedItems.Clear()
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                                    ' The product selection uses item indexes, as in the
                                                    ' plain branch, and an index beyond the product list
                                                    ' raises an out-of-range exception.
                                                    uctl_lv_producten.Items(CInt(strValue3)).Selected = True
                                            End Select
                                        End While
                                    Case "NutrientenColWidth"
                                        Dim intColNr As Integer
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        intColNr = 0
                                        strTemp0 = strRecord2
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "width"
                                                    intColNr = intColNr + 1
                                                    uctl_Lv_Nutrienten.Columns(intColNr - 1).Width = CInt(strValue3)
                                            End Select
                                        End While
                                    Case "NutrientenSelection"
                                        Dim strKey3 As String
                                        Dim strValue3 As String
                                        Dim strTemp0 As String
                                        Dim intRegelNr As Integer
                                        strTemp0 = strRecord2

                                        uctl_Lv_Nutrienten.SelectedItems.Clear()
                                        While strTemp0 <> ""
                                            strKey3 = LeftDeli(strTemp0, "=")
                                            strValue3 = LeftDeli(strTemp0, vbCrLf)
                                            Select Case LCase(strKey3)
                                                Case "selected"
                                            End Select
                                        End While

                                End Select
                            Loop

                            ' The labels are updated only after the whole decrypted file has been
                            ' parsed.
                            lblDatumTijdOptimalisatie.Text = Werkblad.OptimalisatieInformatie
                            lblBestandNaam.Text = Werkblad.BestandNaam

                            ' Each EndUpdate pairs with one BeginUpdate above, which keeps the
                            ' four lists in the same state as after a plain .slw load.
                            uctl_lv_producten.EndUpdate()
                            uctl_Lv_Nutrienten.EndUpdate()
                            uctl_lv_Samenstelling.EndUpdate()
                            uctl_lv_Rekenregels.EndUpdate()
                        Else
                            MsgBox(strFileToLoad, MsgBoxStyle.Exclamation, "Fout")
                        End If
                        ' Runs after a successful parse and after a LoadFile error, as in the
                        ' plain branch.
                        SelectFirstVisibleColOfAll()
                    Else
                        ' Reached when encrypted worksheet opening is switched off in Mods.
                        GSub_Mod_FileFilterErr("Invoer", "Invoeren")

                    End If
                Case "slsx", "slrx"
                Case Else
                    ' Any other extension, including one from a path passed in, goes to the shared
                    ' file-type error with the same two captions as the disabled-flag cases.
                    GSub_Mod_FileFilterErr("Invoer", "Invoeren")
            End Select

        End If
    End Sub

End Class
