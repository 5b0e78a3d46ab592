' Saves the current worksheet as a text record, either plain (.slw) or encrypted (.slwx), and
' handles several menu commands of the main form. BewarenWerkblad builds the dialog filter from
' the format flags in Mods and takes the target name from the caller or from a save dialog. It
' then writes the header fields, the composition records, the rule records and list-view layout
' data as sections that each end with Chr(27). The text goes through SaveFile, after encryption
' for .slwx, and only a written save clears Werkblad.Gewijzigd, the flag the exit handler checks
' before closing.
Imports TORVIBEX.mod_common

Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

#Region "Opslag en Berekeningen"

    ''' <summary>
    ''' Saves to strSaveAsFilename, or asks for a name when bMustUseDialog is True or no name is
    ''' given; bCanceled is set True when the dialog is cancelled, the extension is not a writable
    ''' or enabled format, or SaveFile fails. With an empty name and bMustUseDialog False, ShowFile
    ''' stays 0, which is not DialogResult.OK, so the method returns without writing and without
    ''' setting bCanceled.
    ''' </summary>
    Sub BewarenWerkblad(ByVal strSaveAsFilename As String, ByVal bMustUseDialog As Boolean, Optional ByRef bCanceled As Boolean = False)
        'Selecteer een bestand om in te slaan '
        'Wanneer er een strSaveAsFilenaam wordt meegegeven dan treedt de dialogbox niet in werking '
        'Geef alleen bij het aanroepen van de functie een naam-aanduiding mee wanneer hier geen sprake van is ! '

Opnieuw:
        ' A new dialog is built on every pass through Opnieuw, so a retry from the .slw branch
        ' starts with a freshly built filter and default settings.
        Dim CD As New SaveFileDialog
        Dim FilterStr As String
        FilterStr = ""
        ' Each enabled format appends "label|pattern|". With only .slw and .slwx enabled the
        ' string becomes "Werkblad (*.slw)|*.slw|Versleuteld werkblad (*.slwx)|*.slwx|"; filter
        ' indexes count only the enabled entries, so index 2 is then the .slwx entry.
        If Mods.File_Werkblad_Bewaren = True Then FilterStr = FilterStr & "Werkblad (*.slw)|*.slw|"
        If Mods.File_Samenstelling_Bewaren = True Then FilterStr = FilterStr & "Samenstelling (*.sls)|*.sls|"
        If Mods.File_Rekenregels_Bewaren = True Then FilterStr = FilterStr & "Macronutriënten (*.slr)|*.slr|"

        If Mods.File_Encrypted_Werkblad_Bewaren = True Then FilterStr = FilterStr & "Versleuteld werkblad (*.slwx)|*.slwx|"
        If Mods.File_Encrypted_Samenstelling_Bewaren = True Then FilterStr = FilterStr & "Versleutelde samenstelling (*.slsx)|*.slsx|"
        If Mods.File_Encrypted_Rekenregels_Bewaren = True Then FilterStr = FilterStr & "Versleutelde macronutriënten (*.slrx)|*.slrx|"

        If Mods.File_Werkblad_Bewaren = True Then FilterStr = FilterStr & ""
        ' Drops the trailing pipe the dialog would reject; Mid(s, 1, Len(s) - 1) keeps everything
        ' but the last character, and an empty filter is left empty.
        If FilterStr <> "" Then FilterStr = Mid(FilterStr, 1, Len(FilterStr) - 1)

        CD.Filter = FilterStr

        Dim SaveAsFileNameName As String, OrgFilename As String

        If strSaveAsFilename <> "" Then
            OrgFilename = strSaveAsFilename
            LeftDeli(OrgFilename, ".")
        Else
            ' Only when no name is supplied does the dialog preselect the configured default, a
            ' 1-based index into the enabled filter entries.
            CD.FilterIndex = Mods.File_Default_Filter_Bewaren
        End If

        CD.RestoreDirectory = True
        CD.Title = "Opslaan als"
        ' The dialog does not ask for confirmation when an existing file is chosen; SaveFile
        ' receives that name directly.
        CD.OverwritePrompt = False

        Dim ShowFile As Integer
        ' Forcing the dialog discards the caller's name, so the dialog's FileName becomes the only
        ' source of the target.
        If bMustUseDialog = True Then
            strSaveAsFilename = ""
            ShowFile = CD.ShowDialog
            If ShowFile = DialogResult.Cancel Then bCanceled = True
        End If
        ' Continues only when a name is still present or the dialog returned OK; a dialog cancel
        ' leaves here with bCanceled already set.
        If strSaveAsFilename = "" And ShowFile <> DialogResult.OK Then Exit Sub

        ' The wait cursor is set only after the exit checks, so a cancelled dialog leaves the
        ' cursor unchanged.
        SetCursorInWaitState(Me)

        If strSaveAsFilename <> "" Then
            SaveAsFileNameName = strSaveAsFilename
            ' Splits the name into path without extension and extension without its dot.
            ' "C:\data\menu.SLW" gives "C:\data\menu" and "SLW"; a name without extension gives an
            ' empty extension, which later falls through to Case Else.
            OrgFilename = IO.Path.ChangeExtension(SaveAsFileNameName, Nothing) : SaveAsFileNameName = Mid(IO.Path.GetExtension(SaveAsFileNameName), 2)
        Else
            SaveAsFileNameName = CD.FileName
            OrgFilename = IO.Path.ChangeExtension(SaveAsFileNameName, Nothing) : SaveAsFileNameName = Mid(IO.Path.GetExtension(SaveAsFileNameName), 2)
        End If
        Dim strVolKey As String

        ' The key is obtained before the format is known, although only the .slwx branch uses it.
        strVolKey = SetupAESProvisioning()

        ' Matching is on the lowercased extension, so "SLW" and "slw" are treated alike, while the
        ' saved name at BestandNaam keeps the case the user typed.
        Select Case LCase(SaveAsFileNameName)
            Case ("slw")
                ' A caller-supplied or typed name can carry an extension that the filter did not
                ' offer, so the format flag is checked again here.
                If Mods.File_Werkblad_Bewaren = True Then
                    Werkblad.BestandNaam = OrgFilename & "." & SaveAsFileNameName
                    Dim Samenvoegen As String = ""
                    ' The first line is the lowercased extension followed by three characters
                    ' whose codes are the version numbers; versions 1, 0, 5 give "slw" plus
                    ' Chr(1), Chr(0), Chr(5). The next line repeats them readably as
                    ' "BestandVersie=1.0.5".
                    Samenvoegen = Samenvoegen & LCase(SaveAsFileNameName) & Chr(Werkblad.FileVersion1) & Chr(Werkblad.FileVersion2) & Chr(Werkblad.FileVersion3) & vbCrLf
                    Samenvoegen = Samenvoegen & "BestandVersie=" & Werkblad.FileVersion1 & "." & Werkblad.FileVersion2 & "." & Werkblad.FileVersion3 & vbCrLf
                    Samenvoegen = Samenvoegen & "BestandNaam=" & Werkblad.BestandNaam & vbCrLf
                    Samenvoegen = Samenvoegen & "OptimalisatieInformatie=" & Werkblad.OptimalisatieInformatie & vbCrLf
                    Samenvoegen = Samenvoegen & "Omschrijving=" & Werkblad.Omschrijving & vbCrLf
                    Samenvoegen = Samenvoegen & "Omschrijving1=" & Werkblad.Omschrijving1 & vbCrLf
                    ' Chr(27) closes each section; every later section opens with its name and an
                    ' item count in parentheses.
                    Samenvoegen = Samenvoegen & Chr(27)
                    ' Records run from index 1 to gint_Samenstelling_LaatsteRecord, so slot 0 is
                    ' not written; with a count of 0 the section holds only its header line and
                    ' terminator.
                    Dim SamenvoegenStr As String = "Samenstelling" & "(" & gint_Samenstelling_LaatsteRecord & ")" & vbCrLf
                    For i As Integer = 1 To gint_Samenstelling_LaatsteRecord
                        SamenvoegenStr = SamenvoegenStr & "ProductCode=" & InMem_Samenstelling(i).ProductCode & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Aantal=" & InMem_Samenstelling(i).Aantal & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "HoeveelheidIngesteld=" & InMem_Samenstelling(i).HoeveelheidIngesteld & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "HoeveelhedenOptimalisatie=" & InMem_Samenstelling(i).HoeveelhedenOptimalisatie & vbCrLf
                        ' Booleans in records are written as -1 or 0, whereas the Selected lines
                        ' below write the Boolean as text.
                        SamenvoegenStr += "UseMin=" & IIf(InMem_Samenstelling(i).UseMin = True, -1, 0) & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Min=" & InMem_Samenstelling(i).Min & vbCrLf
                        SamenvoegenStr += "UseMax=" & IIf(InMem_Samenstelling(i).UseMax = True, -1, 0) & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Max=" & InMem_Samenstelling(i).Max & vbCrLf
                    Next
                    SamenvoegenStr = SamenvoegenStr & Chr(27)
                    ' Column widths are written one per line in column order, after a header
                    ' carrying the column count.
                    Dim SamenvoegenStr1 As String = "SamenstellingColWidth" & "(" & uctl_lv_Samenstelling.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Samenstelling.Columns.Count - 1
                        SamenvoegenStr1 = SamenvoegenStr1 & "Width=" & uctl_lv_Samenstelling.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr1 = SamenvoegenStr1 & Chr(27)
                    Dim SamenvoegenStr2 As String = "SamenstellingSelection" & "(" & uctl_lv_Samenstelling.Items.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Samenstelling.Items.Count - 1
                        ' One Selected line per list item in item order, holding the Boolean's
                        ' text form.
                        SamenvoegenStr2 = SamenvoegenStr2 & "Selected=" & uctl_lv_Samenstelling.Items(i).Selected & vbCrLf
                    Next
                    SamenvoegenStr2 = SamenvoegenStr2 & Chr(27)

                    Dim SamenvoegenStr3 As String = "RekenregelsShortlist" & "(" & gint_Rekenregels_LaatsteRecord & ")" & vbCrLf
                    ' Each rule record holds nine key lines, written in a fixed order for every
                    ' rule from index 1 to gint_Rekenregels_LaatsteRecord.
                    For i As Integer = 1 To gint_Rekenregels_LaatsteRecord
                        SamenvoegenStr3 = SamenvoegenStr3 & "NutrientCode=" & InMem_Rekenregels(i).NutrientCode & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Omschrijving=" & InMem_Rekenregels(i).Omschrijving & vbCrLf
                        ' The unit "µg" is stored as "microgr", so the stored text carries no
                        ' micro sign; every other unit is written unchanged.
                        SamenvoegenStr3 = SamenvoegenStr3 & "Eenheid=" & IIf(InMem_Rekenregels(i).Eenheid = "µg", "microgr", InMem_Rekenregels(i).Eenheid) & vbCrLf
                        ' When more than one composition row is selected, HvAna is written as 0
                        ' for every rule instead of its in-memory value.
                        If uctl_lv_Samenstelling.SelectedItems.Count > 1 Then
                            SamenvoegenStr3 = SamenvoegenStr3 & "HvAna=0" & vbCrLf      ' Rekenregel.HvAna
                        Else
                            SamenvoegenStr3 = SamenvoegenStr3 & "HvAna=" & InMem_Rekenregels(i).HvAna & vbCrLf      ' Rekenregel.HvAna
                        End If
                        SamenvoegenStr3 = SamenvoegenStr3 & "HvUsrT=" & InMem_Rekenregels(i).HvUsrT & vbCrLf      ' Rekenregel.HvUsrT
                        SamenvoegenStr3 = SamenvoegenStr3 & "HvOptT=" & InMem_Rekenregels(i).HvOptT & vbCrLf      ' Rekenregel.HvOptT
                        SamenvoegenStr3 += "UseMin=" & IIf(InMem_Rekenregels(i).UseMin = True, -1, 0) & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Min=" & InMem_Rekenregels(i).Min & vbCrLf         'Rekenregel.Min
                        SamenvoegenStr3 += "UseMax=" & IIf(InMem_Rekenregels(i).UseMax = True, -1, 0) & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Max=" & InMem_Rekenregels(i).Max & vbCrLf         'Rekenregel.Max
                    Next

                    SamenvoegenStr3 = SamenvoegenStr3 & Chr(27)
                    Dim SamenvoegenStr4 As String = "RekenregelsShortlistColWidth" & "(" & uctl_lv_Rekenregels.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Rekenregels.Columns.Count - 1
                        SamenvoegenStr4 = SamenvoegenStr4 & "Width=" & uctl_lv_Rekenregels.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr4 = SamenvoegenStr4 & Chr(27)
                    Dim SamenvoegenStr5 As String = "RekenregelsShortlistSelection" & "(" & uctl_lv_Rekenregels.Items.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Rekenregels.Items.Count - 1
                        SamenvoegenStr5 = SamenvoegenStr5 & "Selected=" & uctl_lv_Rekenregels.Items(i).Selected & vbCrLf
                    Next
                    SamenvoegenStr5 = SamenvoegenStr5 & Chr(27)
                    Dim SamenvoegenStr6 As String = "ProductenColWidth" & "(" & uctl_lv_producten.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_producten.Columns.Count - 1
                        SamenvoegenStr6 = SamenvoegenStr6 & "Width=" & uctl_lv_producten.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr6 = SamenvoegenStr6 & Chr(27)
                    ' The selected product index, or 0 when nothing is selected, is formatted as a
                    ' single-item section.
                    Dim SamenvoegenStr7 As String = "ProductenSelection(" & "1" & ")" & vbCrLf & "Selected=" & If(uctl_lv_producten.SelectedItems.Count > 0, uctl_lv_producten.SelectedItems(0).Index, 0) & vbCrLf & Chr(27)

                    Dim SamenvoegenStr8 As String = "NutrientenColWidth" & "(" & uctl_Lv_Nutrienten.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_Lv_Nutrienten.Columns.Count - 1
                        SamenvoegenStr8 = SamenvoegenStr8 & "Width=" & uctl_Lv_Nutrienten.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr8 = SamenvoegenStr8 & Chr(27)
                    Dim SamenvoegenStr9 As String = "NutrientenSelection(" & "1" & ")" & vbCrLf & "Selected=" & If(uctl_Lv_Nutrienten.SelectedItems.Count > 0, uctl_Lv_Nutrienten.SelectedItems(0).Index, 0) & vbCrLf & Chr(27)

                    ' Section order in the file is: header, composition, rules, composition column
                    ' widths, composition selection, rule column widths, rule selection, product
                    ' column widths, nutrient column widths.
                    Dim WerkBlad_File As String = Samenvoegen &
                                            SamenvoegenStr &
                                            SamenvoegenStr3 &
                                            SamenvoegenStr1 &
                                            SamenvoegenStr2 &
                                            SamenvoegenStr4 &
                                            SamenvoegenStr5 &
                                            SamenvoegenStr6 &
                                            SamenvoegenStr8
                    Dim ErrMsg As String = ""
                    ' A failed save shows ErrMsg and counts as cancelled; the label and the
                    ' Gewijzigd flag stay as they were.
                    If SaveFile(WerkBlad_File, Werkblad.BestandNaam, ErrMsg) = False Then
                        MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Bewaren")
                        bCanceled = True
                        Exit Sub
                    End If
                    ' The caption changes only after SaveFile reports success.
                    lblBestandNaam.Text = Werkblad.BestandNaam
                Else
                    ' With .slw disabled the error is shown, the dialog is forced and control
                    ' jumps back to Opnieuw; this repeats until an enabled format is chosen or the
                    ' dialog is cancelled.
                    GSub_Mod_FileFilterErr("uitvoer", "Uitvoeren")
                    bMustUseDialog = True
                    GoTo Opnieuw
                End If
            ' Builds exactly the same text as the .slw branch, with "slwx" as the leading tag, and
            ' encrypts it before writing.
            Case ("slwx")
                If Mods.File_Encrypted_Werkblad_Bewaren = True Then
                    Werkblad.BestandNaam = OrgFilename & "." & SaveAsFileNameName
                    Dim Samenvoegen As String = ""
                    Samenvoegen = Samenvoegen & LCase(SaveAsFileNameName) & Chr(Werkblad.FileVersion1) & Chr(Werkblad.FileVersion2) & Chr(Werkblad.FileVersion3) & vbCrLf
                    Samenvoegen = Samenvoegen & "BestandVersie=" & Werkblad.FileVersion1 & "." & Werkblad.FileVersion2 & "." & Werkblad.FileVersion3 & vbCrLf
                    Samenvoegen = Samenvoegen & "BestandNaam=" & Werkblad.BestandNaam & vbCrLf
                    Samenvoegen = Samenvoegen & "OptimalisatieInformatie=" & Werkblad.OptimalisatieInformatie & vbCrLf
                    Samenvoegen = Samenvoegen & "Omschrijving=" & Werkblad.Omschrijving & vbCrLf
                    Samenvoegen = Samenvoegen & "Omschrijving1=" & Werkblad.Omschrijving1 & vbCrLf
                    Samenvoegen = Samenvoegen & Chr(27)
                    Dim SamenvoegenStr As String = "Samenstelling" & "(" & gint_Samenstelling_LaatsteRecord & ")" & vbCrLf
                    For i As Integer = 1 To gint_Samenstelling_LaatsteRecord
                        SamenvoegenStr = SamenvoegenStr & "ProductCode=" & InMem_Samenstelling(i).ProductCode & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Aantal=" & InMem_Samenstelling(i).Aantal & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "HoeveelheidIngesteld=" & InMem_Samenstelling(i).HoeveelheidIngesteld & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "HoeveelhedenOptimalisatie=" & InMem_Samenstelling(i).HoeveelhedenOptimalisatie & vbCrLf
                        SamenvoegenStr += "UseMin=" & IIf(InMem_Samenstelling(i).UseMin = True, -1, 0) & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Min=" & InMem_Samenstelling(i).Min & vbCrLf
                        SamenvoegenStr += "UseMax=" & IIf(InMem_Samenstelling(i).UseMax = True, -1, 0) & vbCrLf
                        SamenvoegenStr = SamenvoegenStr & "Max=" & InMem_Samenstelling(i).Max & vbCrLf
                    Next
                    SamenvoegenStr = SamenvoegenStr & Chr(27)
                    Dim SamenvoegenStr1 As String = "SamenstellingColWidth" & "(" & uctl_lv_Samenstelling.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Samenstelling.Columns.Count - 1
                        SamenvoegenStr1 = SamenvoegenStr1 & "Width=" & uctl_lv_Samenstelling.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr1 = SamenvoegenStr1 & Chr(27)
                    Dim SamenvoegenStr2 As String = "SamenstellingSelection" & "(" & uctl_lv_Samenstelling.Items.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Samenstelling.Items.Count - 1
                        SamenvoegenStr2 = SamenvoegenStr2 & "Selected=" & uctl_lv_Samenstelling.Items(i).Selected & vbCrLf
                    Next
                    SamenvoegenStr2 = SamenvoegenStr2 & Chr(27)

                    Dim SamenvoegenStr3 As String = "RekenregelsShortlist" & "(" & gint_Rekenregels_LaatsteRecord & ")" & vbCrLf
                    For i As Integer = 1 To gint_Rekenregels_LaatsteRecord
                        SamenvoegenStr3 = SamenvoegenStr3 & "NutrientCode=" & InMem_Rekenregels(i).NutrientCode & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Omschrijving=" & InMem_Rekenregels(i).Omschrijving & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Eenheid=" & IIf(InMem_Rekenregels(i).Eenheid = "µg", "microgr", InMem_Rekenregels(i).Eenheid) & vbCrLf
                        If uctl_lv_Samenstelling.SelectedItems.Count > 1 Then
                            SamenvoegenStr3 = SamenvoegenStr3 & "HvAna=0" & vbCrLf      ' Rekenregel.HvAna
                        Else
                            SamenvoegenStr3 = SamenvoegenStr3 & "HvAna=" & InMem_Rekenregels(i).HvAna & vbCrLf      ' Rekenregel.HvAna
                        End If
                        SamenvoegenStr3 = SamenvoegenStr3 & "HvUsrT=" & InMem_Rekenregels(i).HvUsrT & vbCrLf      ' Rekenregel.HvUsrT
                        SamenvoegenStr3 = SamenvoegenStr3 & "HvOptT=" & InMem_Rekenregels(i).HvOptT & vbCrLf      ' Rekenregel.HvOptT
                        SamenvoegenStr3 += "UseMin=" & IIf(InMem_Rekenregels(i).UseMin = True, -1, 0) & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Min=" & InMem_Rekenregels(i).Min & vbCrLf         'Rekenregel.Min
                        SamenvoegenStr3 += "UseMax=" & IIf(InMem_Rekenregels(i).UseMax = True, -1, 0) & vbCrLf
                        SamenvoegenStr3 = SamenvoegenStr3 & "Max=" & InMem_Rekenregels(i).Max & vbCrLf         'Rekenregel.Max
                    Next

                    SamenvoegenStr3 = SamenvoegenStr3 & Chr(27)
                    Dim SamenvoegenStr4 As String = "RekenregelsShortlistColWidth" & "(" & uctl_lv_Rekenregels.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Rekenregels.Columns.Count - 1
                        SamenvoegenStr4 = SamenvoegenStr4 & "Width=" & uctl_lv_Rekenregels.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr4 = SamenvoegenStr4 & Chr(27)
                    Dim SamenvoegenStr5 As String = "RekenregelsShortlistSelection" & "(" & uctl_lv_Rekenregels.Items.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_Rekenregels.Items.Count - 1
                        SamenvoegenStr5 = SamenvoegenStr5 & "Selected=" & uctl_lv_Rekenregels.Items(i).Selected & vbCrLf
                    Next
                    SamenvoegenStr5 = SamenvoegenStr5 & Chr(27)
                    Dim SamenvoegenStr6 As String = "ProductenColWidth" & "(" & uctl_lv_producten.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_lv_producten.Columns.Count - 1
                        SamenvoegenStr6 = SamenvoegenStr6 & "Width=" & uctl_lv_producten.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr6 = SamenvoegenStr6 & Chr(27)
                    Dim SamenvoegenStr7 As String = "ProductenSelection(" & "1" & ")" & vbCrLf & "Selected=" & If(uctl_lv_producten.SelectedItems.Count > 0, uctl_lv_producten.SelectedItems(0).Index, 0) & vbCrLf & Chr(27)

                    Dim SamenvoegenStr8 As String = "NutrientenColWidth" & "(" & uctl_Lv_Nutrienten.Columns.Count & ")" & vbCrLf
                    For i As Integer = 0 To uctl_Lv_Nutrienten.Columns.Count - 1
                        SamenvoegenStr8 = SamenvoegenStr8 & "Width=" & uctl_Lv_Nutrienten.Columns(i).Width & vbCrLf
                    Next
                    SamenvoegenStr8 = SamenvoegenStr8 & Chr(27)
                    Dim SamenvoegenStr9 As String = "NutrientenSelection(" & "1" & ")" & vbCrLf & "Selected=" & If(uctl_Lv_Nutrienten.SelectedItems.Count > 0, uctl_Lv_Nutrienten.SelectedItems(0).Index, 0) & vbCrLf & Chr(27)

                    Dim WerkBlad_File As String = Samenvoegen &
                                            SamenvoegenStr &
                                            SamenvoegenStr3 &
                                            SamenvoegenStr1 &
                                            SamenvoegenStr2 &
                                            SamenvoegenStr4 &
                                            SamenvoegenStr5 &
                                            SamenvoegenStr6 &
                                            SamenvoegenStr8

                    ' The whole text, header included, is encrypted with the key from
                    ' SetupAESProvisioning, and the resulting string is what SaveFile writes.
                    Dim EncryptedText As String = Encrypt(WerkBlad_File, strVolKey)


                    Dim ErrMsg As String = ""
                    ' Failure handling matches the .slw branch: message, bCanceled set, and
                    ' Gewijzigd left untouched.
                    If SaveFile(EncryptedText, Werkblad.BestandNaam, ErrMsg) = False Then
                        MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "Bewaren")
                        bCanceled = True
                        Exit Sub
                    End If
                    lblBestandNaam.Text = Werkblad.BestandNaam
                Else
                    ' Unlike the .slw case there is no retry here. Nothing is saved, so the save
                    ' counts as cancelled and the worksheet stays marked as changed.
                    GSub_Mod_FileFilterErr("uitvoer", "Uitvoeren")
                    bCanceled = True
                    Exit Sub
                End If
            Case ("slsx")
                ' No save is written for this format yet.
                GSub_Mod_FileFilterErr("uitvoer", "Uitvoeren")
                bCanceled = True
                Exit Sub
            Case ("slrx")
                GSub_Mod_FileFilterErr("uitvoer", "Uitvoeren")
                bCanceled = True
                Exit Sub
            ' Covers .sls, .slr, any other extension and a name without extension; none of them is
            ' written and each counts as cancelled.
            Case Else
                GSub_Mod_FileFilterErr("uitvoer", "Uitvoeren")
                bCanceled = True
                Exit Sub
        End Select
        ' Reached only after a save that was written.
        Werkblad.Gewijzigd = False
    End Sub

#End Region
#Region "Werkbalk knoppen"

#End Region

#Region "Formulier"

#Region "Menu"
#Region "Bestand Menu"

#End Region

#Region "Werkset Menu"

#End Region

#Region "Help Menu"
    ''' <summary>
    ''' Delegates to OverDitProgramma.
    ''' </summary>
    Private Sub cmi_OverDitProgramma_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_OverDitProgramma.Click
        OverDitProgramma()
    End Sub
#End Region

#End Region

#Region "Licenites en modules "
    Private Sub cmi_LicentiesleutelInvoeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_LicentiesleutelInvoeren.Click
        ' Shown modally; this handler does nothing after the dialog closes.
        frm_License.ShowDialog()
    End Sub

    Private Sub cmi_ModulesAankopen_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_ModulesAankopen.Click
        frm_Modules.ShowDialog()
    End Sub

    Private Sub cmi_Updaten_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_Updaten.Click

    End Sub

    ''' <summary>
    ''' Asks whether unsaved changes should be saved before the form is closed; Cancel aborts the
    ''' close.
    ''' </summary>
    Private Sub cmi_Aflsuiten_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_Aflsuiten.Click
        If Werkblad.Gewijzigd = True Then
            Dim pk As MsgBoxResult = MsgBox("Het werkblad is gewijzigd." & vbCrLf & vbCrLf & "Wilt u het opslaan ?", MsgBoxStyle.YesNoCancel, "Opslaan wijzigingen")
            If pk = MsgBoxResult.Yes Then
                ' A worksheet that already has a file name is saved under that name without the
                ' dialog; otherwise the dialog is forced.
                If Werkblad.BestandNaam <> "" Then
                    BewarenWerkblad(Werkblad.BestandNaam, False)
                Else
                    BewarenWerkblad("", True)
                End If
            End If
            If pk = MsgBoxResult.Cancel Then Exit Sub
            ' Answered here; after a cancelled or failed save the Closing handler asks again.
            If pk = MsgBoxResult.No Then Werkblad.Gewijzigd = False
        End If
        Me.Close()
    End Sub

#End Region

#Region "Regstratie en validatie"
    Private Sub cmi_bevestigingscode_invoeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_bevestigingscode_invoeren.Click
        ' The code is read from frm_Bevestigen after its modal dialog closes, and only a non-empty
        ' code is passed on for verification.
        frm_Bevestigen.ShowDialog()
        If frm_Bevestigen.GetBevestiginscode <> "" Then
            GSub_Mod_Verify_Order(frm_Bevestigen.GetBevestiginscode)
        End If
    End Sub
#End Region

#Region "Configuratie"
    Private Sub cmi_Configuratie_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_Configuratie.Click
        ' Shown modally; nothing is refreshed here after the dialog closes.
        frm_Configuratie.ShowDialog()

    End Sub
#End Region

#Region "Kolommenbreedten beheren"
    Private Sub cmi_ToonAlleKolommen_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmi_ToonAlleKolommen.Click
        ToonAlleKolommen()
    End Sub
    ''' <summary>
    ''' Stores the current column widths of the four lists in ColWidths and then applies the
    ''' standard widths, swapping which menu and toolbar items are visible.
    ''' </summary>
    Private Sub ToonAlleKolommen()
        ' Pending window messages are processed before redraw is suspended on the lists.
        Application.DoEvents()
        ' Each BeginUpdate here is matched by an EndUpdate at the end, in the same set of four
        ' lists.
        uctl_Lv_Nutrienten.BeginUpdate()
        uctl_lv_producten.BeginUpdate()
        uctl_lv_Samenstelling.BeginUpdate()
        uctl_lv_Rekenregels.BeginUpdate()

        'Kolombreetten bewaren '
        For i As Integer = 0 To uctl_lv_producten.Columns.Count - 1
            ' ColWidths rows are fixed per list: 1 products, 2 composition, 3 nutrients, 4 rules;
            ' the second index is the column, so ColWidths must be sized for the widest list.
            ColWidths(1, i) = uctl_lv_producten.Columns(i).Width
        Next
        For i As Integer = 0 To uctl_lv_Samenstelling.Columns.Count - 1
            ColWidths(2, i) = uctl_lv_Samenstelling.Columns(i).Width
        Next
        For i As Integer = 0 To uctl_Lv_Nutrienten.Columns.Count - 1
            ColWidths(3, i) = uctl_Lv_Nutrienten.Columns(i).Width
        Next
        For i As Integer = 0 To uctl_lv_Rekenregels.Columns.Count - 1
            ColWidths(4, i) = uctl_lv_Rekenregels.Columns(i).Width
        Next

        ' Widths are copied first so the values present before the standard widths are applied
        ' stay in ColWidths.
        StandaardKollomBreedten()
        ' The visibility of the four items is swapped so this command is hidden while
        ' tool_TerugzettenAlleKolommen is shown.
        tool_TerugzettenAlleKolommen.Visible = True
        cmi_ToonAlleKolommen.Visible = False
        tool_VerborgenVelden.Visible = True
        tool_ToonAlleVelden.Visible = False

        uctl_Lv_Nutrienten.EndUpdate()
        uctl_lv_producten.EndUpdate()
        uctl_lv_Samenstelling.EndUpdate()
        uctl_lv_Rekenregels.EndUpdate()
    End Sub
#End Region

#End Region

End Class
