''' <summary>
''' A settings window that lists selected entries of config.ini as rows of section, key, description
''' and value, and writes each edited value back to the file as soon as the edit box reports a
''' change. Load builds the four columns, restores window position and column widths, fills the rows
''' through LoadConfig and opens the edit box on the value column of the first row, while Closed
''' saves position and widths again. EditBoxChanged joins a row's section and key with a colon and
''' uses that text to choose how the value is checked and stored, so the section and key texts in
''' LoadConfig must match its Case labels. Colour-scheme edits are also applied at once to the list
''' views on frm_Start and to this window. Key and row-navigation events from the list view move the
''' edit box between columns and between rows that are not locked.
''' </summary>
Public Class frm_Configuratie

    Private Sub frm_Configuratie_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Window position is read from the "Configuration" section, which is the same name
        ' SaveWinPosToIni writes to in the Closed handler.
        LoadWinPosFromIni(Me, "Configuration")

        ' The splitter fills the form, so SetSplitterDistance can place the split using only the
        ' form height.
        splitter.Dock = DockStyle.Fill
        
        SetColors()

        LoadView()
        ' Column widths are applied after LoadView has cleared and re-added the four columns,
        ' because widths set earlier would be lost when the columns are rebuilt.
        LoadColWidthFromIniFile(uctl_lv_Config, "Configuration")

        ' LoadConfig must run before Items(0) is used below. It adds sixteen rows in every case,
        ' so row 0 exists once it returns.
        LoadConfig()

        uctl_lv_Config.SetNav(0)
        uctl_lv_Config.Focus()
        ' The selection is cleared first so that row 0 ends up as the only selected item, because
        ' later handlers read their row from SelectedItems(0).
        uctl_lv_Config.SelectedItems.Clear()
        uctl_lv_Config.Items(0).Focused = True
        uctl_lv_Config.Items(0).Selected = True

        UpdateContextMenu()
        ' Column 3 is the value column and the only one LoadView marks as editable.
        uctl_lv_Config.ActivateEditMode(3)
        'end init
    End Sub

    Private Sub frm_Configuratie_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The split is placed again here because the form has its final height once it is shown,
        ' and focus and the edit box are restored on the value column.
        SetSplitterDistance()
        uctl_lv_Config.Focus()
        uctl_lv_Config.ActivateEditMode(3)
        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Each resize moves the split so it stays 62 units above the form's outer height.
    ''' </summary>
    Private Sub frm_Configuratie_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetSplitterDistance()
    End Sub

    Private Sub frm_Configuratie_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Position and column widths are saved under the same "Configuration" section that Load
        ' reads from, so the next opening restores them.
        SaveWinPosToIni(Me, "Configuration")
        SaveColWidthToIniFile(uctl_lv_Config, "Configuration")
    End Sub

    ''' <summary>
    ''' The Shown steps are repeated whenever the window is reactivated, so returning to it puts the
    ''' edit box back on the value column.
    ''' </summary>
    Private Sub frm_Configuratie_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        SetSplitterDistance()
        uctl_lv_Config.Focus()
        uctl_lv_Config.ActivateEditMode(3)
        UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' Both columns and items are cleared, so this must run before LoadConfig. Calling it again
    ''' afterwards would erase every settings row.
    ''' </summary>
    Private Sub LoadView()
        uctl_lv_Config.Columns.Clear()
        uctl_lv_Config.Items.Clear()

        ' invullen kolomhoofden en data
        uctl_lv_Config.Columns.Add("Onderdeel")
        uctl_lv_Config.Columns.Add("Sleutel")
        uctl_lv_Config.Columns.Add("Omschrijving")
        uctl_lv_Config.Columns.Add("Ingestelde waarde")

        uctl_lv_Config.Columns(0).TextAlign = HorizontalAlignment.Left
        uctl_lv_Config.Columns(1).TextAlign = HorizontalAlignment.Left
        uctl_lv_Config.Columns(2).TextAlign = HorizontalAlignment.Left
        uctl_lv_Config.Columns(3).TextAlign = HorizontalAlignment.Left

        ' The NoEdit indexes match the column indexes 0 to 3. Only column 3, the value, is left
        ' editable, so section, key and description cannot be changed by the user.
        Dim NoEdit(3) As Boolean
        NoEdit(0) = True
        NoEdit(1) = True
        NoEdit(2) = True
        NoEdit(3) = False
        uctl_lv_Config.NoEdit = NoEdit
    End Sub

    ''' <summary>
    ''' Each row reuses the same values array. The ListViewItem constructor creates the subitems
    ''' from the array's strings when it runs, so overwriting values for the next row leaves earlier
    ''' rows unchanged. The row order here sets the row indexes that the navigation handlers walk
    ''' through.
    ''' </summary>
    Private Sub LoadConfig()
        ' inlezen configuratiebestand
        Dim Config = New IniFile(GetIniFolderName() + "config.ini")
        Dim avalue As String
        Dim sectie As String
        Dim sleutel As String
        Dim omschr As String

        Dim ListItem As System.Windows.Forms.ListViewItem
        Dim RP As cls_ReportPrinter
        Dim values(3) As String

        'Inlezen printoptie margeKop een sturen naar lijst
        sectie = "Printing"
        sleutel = "HeaderMargin"
        omschr = "Pagina kop marge"
        ' The integer result is stored as text. A missing key or a stored 0 both give "0", and in
        ' that case a new cls_ReportPrinter supplies its HeaderMargin, so the row shows that
        ' default instead of 0. The default is only displayed and is not written to the file here.
        avalue = Config.GetInteger(sectie, sleutel, 0)
        If avalue = "0" Then
            RP = New cls_ReportPrinter
            ' Concatenating with "" turns the numeric default into text for the row.
            avalue = "" & RP.HeaderMargin
        End If
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        ListItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(ListItem)

        'Inlezen printoptie margeLinks een sturen naar lijst
        sectie = "Printing"
        sleutel = "LeftMargin"
        omschr = "Pagina linker marge"
        ' This uses the same rule as HeaderMargin: a missing key or a stored 0 shows the
        ' LeftMargin of a new cls_ReportPrinter.
        avalue = Config.GetInteger(sectie, sleutel, 0)
        If avalue = "0" Then
            RP = New cls_ReportPrinter
            avalue = "" & RP.LeftMargin
        End If
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        ListItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(ListItem)

        'Inlezen printoptie MaxPrintBreedte een sturen naar lijst
        sectie = "Printing"
        sleutel = "MaxPrintWidth"
        omschr = "Breedte afdrukvlak"
        ' This uses the same 0-means-default rule, with the default taken from MaxPrintWidth.
        avalue = Config.GetInteger(sectie, sleutel, 0)
        If avalue = "0" Then
            RP = New cls_ReportPrinter
            avalue = "" & RP.MaxPrintWidth
        End If
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        ListItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(ListItem)

        'Inlezen printoptie margeVoet een sturen naar lijst
        sectie = "Printing"
        sleutel = "FooterMargin"
        omschr = "Pagina voet marge"
        ' This uses the same 0-means-default rule, with the default taken from FooterMargin.
        avalue = Config.GetInteger(sectie, sleutel, 0)
        If avalue = "0" Then
            RP = New cls_ReportPrinter
            avalue = "" & RP.FooterMargin
        End If
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        ListItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(ListItem)

        'Inlezen printoptie MaxAantalDetailRegels een sturen naar lijst
        sectie = "Printing"
        sleutel = "MaxDetailRows"
        omschr = "Aantal afdrukregels in detail"
        ' This uses the same rule, so a user who saves 0 for MaxDetailRows sees the
        ' cls_ReportPrinter default the next time the window opens.
        avalue = Config.GetInteger(sectie, sleutel, 0)
        If avalue = "0" Then
            RP = New cls_ReportPrinter
            avalue = "" & RP.MaxDetailRows
        End If
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        ListItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(ListItem)

        'Inlezen printerselectie pre vieuw een sturen naar lijst
        sectie = "Printing"
        sleutel = "ShowDialogBeforePreview"
        omschr = "Bij maken printvoorbeeld eerst een printer selecteren"
        ' Yes/no rows show the stored text as it is, with "Nee" when the key is missing. The value
        ' is only reduced to Ja or Nee when it is edited in EditBoxChanged.
        avalue = Config.GetString(sectie, sleutel, "Nee")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem3)

        'Inlezen LP Solver path een sturen naar lijst
        sectie = "ModOptieStdLPInterface"
        sleutel = "PadLPSolver"
        omschr = "Locatie LP solver"
        ' The solver path defaults to an empty string and is shown without trimming.
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem4)

        'Inlezen LPprogrammanaam een sturen naar lijst
        sectie = "ModOptieStdLPInterface"
        sleutel = "LPProgrammaNaam"
        omschr = "Programmanaam LP solver"
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem10)

        'Inlezen LP Debug een sturen naar lijst
        sectie = "ModOptieStdLPInterface"
        sleutel = "LPDebug"
        omschr = "LP solver testmode"
        avalue = Config.GetString(sectie, sleutel, "Nee")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem12)

        'Inlezen instelling onthouden kolombreedte een sturen naar lijst
        sectie = "Venster"
        sleutel = "OnthoudenKolomBreedte"
        omschr = "Onthouden van kolombreedte bij afsluiten"
        ' Unlike the other yes/no rows, this one defaults to an empty string, so a missing key
        ' shows a blank cell until it is edited.
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem14)

        'Inlezen kleurtoewijzing ProductenPaneel een sturen naar lijst
        sectie = "ModKleuren"
        sleutel = "ProductenPaneel"
        omschr = "Kleurschema producten paneel"
        ' Colour-scheme rows show the stored scheme name unchanged. Trimming and lower-casing
        ' happen only when an edited name is applied to frm_Start.
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem16 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem16)

        'Inlezen kleurtoewijzing SamenstellingPaneel een sturen naar lijst
        sectie = "ModKleuren"
        sleutel = "SamenstellingPaneel"
        omschr = "Kleurschema samenstelling paneel"
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem18 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem18)

        'Inlezen kleurtoewijzing RekenregelsPaneel een sturen naar lijst
        sectie = "ModKleuren"
        sleutel = "RekenregelsPaneel"
        omschr = "Kleurschema rekenregels paneel"
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem20 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem20)

        'Inlezen kleurtoewijzing NutrientenPaneel een sturen naar lijst
        sectie = "ModKleuren"
        sleutel = "NutrientenPaneel"
        omschr = "Kleurschema nutrienten paneel"
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem22 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem22)

        'Inlezen kleurtoewijzing ALgemene vensters een sturen naar lijst
        sectie = "ModKleuren"
        sleutel = "AlgemeneVensters"
        omschr = "Kleurschema vensters"
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem24 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem24)

        'Inlezen Database gereedsignaal een sturen naar lijst
        sectie = "Database"
        sleutel = "GereedSignaal"
        omschr = "Database gereedsignaal afspelen"
        ' GereedSignaal also defaults to an empty string rather than "Nee".
        avalue = Config.GetString(sectie, sleutel, "")
        values(0) = sectie
        values(1) = sleutel
        values(2) = omschr
        values(3) = avalue
        Dim listitem26 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
        uctl_lv_Config.Items.Add(listitem26)

        ' This row is added only when Mods.OPSTARTEN_WERKBLAD_HERLADEN is true. Because it comes
        ' last, the indexes of all earlier rows stay the same either way.
        If Mods.OPSTARTEN_WERKBLAD_HERLADEN Then
            'Inlezen LadenLaatsGebruikteWerkblad Text een sturen naar lijst
            sectie = "ModOptieOpstarten"
            sleutel = "LadenLaatstGebruikteWerkbladActief"
            omschr = "Bij opstarten laatst gebruikt werkblad laden"
            avalue = Config.GetString(sectie, sleutel, "Nee")
            values(0) = sectie
            values(1) = sleutel
            values(2) = omschr
            values(3) = avalue
            Dim listitem30 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(values)
            uctl_lv_Config.Items.Add(listitem30)
        End If
    End Sub

    Private Sub SetSplitterDistance()
        Try
            ' For example, a form height of 500 gives a distance of 438. SplitterDistance throws
            ' when the value falls outside its allowed range, such as for a very low form, and the
            ' Catch then keeps the previous distance.
            splitter.SplitterDistance = Me.Height - 62
        Catch Exc As Exception
        End Try
        'end sub
    End Sub

    Private Sub UpdateContextMenu()
    End Sub

    ''' <summary>
    ''' The window's colours come from the AlgemeneVensters scheme, passed as "Venster:Algemeen:"
    ''' plus the stored name. The name is passed as stored, without the trimming and lower-casing
    ''' used for the frm_Start panels.
    ''' </summary>
    Private Sub SetColors()
        Dim SektionName As String
        Dim KeyName As String
        Dim KeyValue As String
        Dim Config = New IniFile(GetIniFolderName() + "config.ini")
        SektionName = "ModKleuren"
        KeyName = "AlgemeneVensters"
        KeyValue = Config.GetString(SektionName, KeyName, "")
        SetColorOfLV(uctl_lv_Config, "Venster:Algemeen:" + KeyValue)
        'end sub
    End Sub

    Private Sub tool_Annuleren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Annuleren.Click
        ' Cancel only closes the window. Every edit has already been written to config.ini in
        ' EditBoxChanged, so closing undoes nothing.
        Close()
        'end sub
    End Sub


    ''' <summary>
    ''' Saves one edited cell. The row's section and key, joined as "section:key", select a Case. A
    ''' key with no matching Case is left in the list but not written to the file.
    ''' </summary>
    Private Sub uctl_lv_Config_EditBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.EditBoxChanged
        Dim row As Integer
        Dim col As Integer
        Dim Value As String
        Dim mKey As String

        ' A CInt overflow is reported to the user. Any other exception is dropped silently,
        ' including an empty selection at SelectedItems(0). Steps that ran before the throw, such
        ' as a WriteString, stay done.
        Try
            Dim Config = New IniFile(GetIniFolderName() + "config.ini")

            ' The row comes from the current selection and the column from the edit box, so the
            ' value is read from the cell that was just edited.
            row = uctl_lv_Config.SelectedItems(0).Index
            col = uctl_lv_Config.GetEditBoxSubItemIndex()
            Value = uctl_lv_Config.Items(row).SubItems(col).Text
            mKey = uctl_lv_Config.Items(row).SubItems(0).Text + ":" + uctl_lv_Config.Items(row).SubItems(1).Text

            Select Case mKey
                Case "Database:GereedSignaal"
                    'Controle invoer
                    Value = Trim(Value)
                    ' Yes/no input is trimmed and compared in lower case. For example, " JA "
                    ' becomes "ja" and is stored as "Ja", while "yes" or an empty entry is stored
                    ' as "Nee".
                    If LCase(Value) = "j" Or LCase(Value) = "ja" Then
                        Value = "Ja"
                        ' The in-memory flag is updated together with the file, so the new setting
                        ' applies without restarting.
                        Werkblad.NotifyDatabaseReady = True
                    Else
                        Value = "Nee"
                        Werkblad.NotifyDatabaseReady = False
                    End If
                    Config.WriteString("Database", "GereedSignaal", Value)
                    ' The cell text is replaced with the normalized word, so the list shows what
                    ' is in the file.
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Venster:OnthoudenKolomBreedte"
                    'Controle invoer
                    Value = Trim(Value)
                    If LCase(Value) = "j" Or LCase(Value) = "ja" Then
                        Value = "Ja"
                    Else
                        Value = "Nee"
                    End If
                    Config.WriteString("Venster", "OnthoudenKolomBreedte", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:ShowDialogBeforePreview"
                    'Controle invoer
                    Value = Trim(Value)
                    If LCase(Value) = "j" Or LCase(Value) = "ja" Then
                        Value = "Ja"
                    Else
                        Value = "Nee"
                    End If
                    Config.WriteString("Printing", "ShowDialogBeforePreview", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:MaxDetailRows"
                    Value = Trim(Value)
                    ' Val reads the leading number and ignores the rest. "12abc" stores 12, "abc"
                    ' stores 0, and "2.6" is rounded by CInt to 3. The cell keeps the trimmed text
                    ' as typed, not the stored integer. "3000000000" overflows in CInt, and the
                    ' write is skipped.
                    Config.WriteInteger("Printing", "MaxDetailRows", CInt(Val(Value)))
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:HeaderMargin"
                    Value = Trim(Value)
                    ' HeaderMargin uses the same Val and CInt rules. A stored 0 shows the
                    ' cls_ReportPrinter default when the list is loaded next time.
                    Config.WriteInteger("Printing", "HeaderMargin", CInt(Val(Value)))
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:LeftMargin"
                    Value = Trim(Value)
                    ' LeftMargin follows the same parsing and storage rules as HeaderMargin.
                    Config.WriteInteger("Printing", "LeftMargin", CInt(Val(Value)))
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:MaxPrintWidth"
                    Value = Trim(Value)
                    ' MaxPrintWidth follows the same parsing and storage rules as HeaderMargin.
                    Config.WriteInteger("Printing", "MaxPrintWidth", CInt(Val(Value)))
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "Printing:FooterMargin"
                    Value = Trim(Value)
                    ' FooterMargin follows the same parsing and storage rules as HeaderMargin.
                    Config.WriteInteger("Printing", "FooterMargin", CInt(Val(Value)))
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "ModOptieOpstarten:LadenLaatstGebruikteWerkbladActief"
                    'Controle invoer
                    Value = Trim(Value)
                    If LCase(Value) = "j" Or LCase(Value) = "ja" Then
                        Value = "Ja"
                    Else
                        Value = "Nee"
                    End If
                    Config.WriteString("ModOptieOpstarten", "LadenLaatstGebruikteWerkbladActief", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "ModOptieStdLPInterface:PadLPSolver"
                    ' The path is written exactly as typed, without trimming, unlike the yes/no
                    ' and numeric settings.
                    Config.WriteString("ModOptieStdLPInterface", "PadLPSolver", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "ModOptieStdLPInterface:LPProgrammaNaam"
                    Config.WriteString("ModOptieStdLPInterface", "LPProgrammaNaam", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "ModOptieStdLPInterface:LPDebug"
                    'Controle invoer
                    Value = Trim(Value)
                    If LCase(Value) = "j" Or LCase(Value) = "ja" Then
                        Value = "Ja"
                    Else
                        Value = "Nee"
                    End If
                    Config.WriteString("ModOptieStdLPInterface", "LPDebug", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                Case "ModKleuren:ProductenPaneel"
                    Config.WriteString("ModKleuren", "ProductenPaneel", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                    ' The new scheme is applied at once to the products list on frm_Start. The key
                    ' sent to SetColorOfLV uses the trimmed, lower-cased name, while the file
                    ' keeps the text as typed.
                    SetColorOfLV(frm_Start.uctl_lv_producten, "paneel:producten:" + LCase(Trim(Value)))
                Case "ModKleuren:SamenstellingPaneel"
                    Config.WriteString("ModKleuren", "SamenstellingPaneel", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                    SetColorOfLV(frm_Start.uctl_lv_Samenstelling, "paneel:samenstelling:" + LCase(Trim(Value)))
                Case "ModKleuren:RekenregelsPaneel"
                    Config.WriteString("ModKleuren", "RekenregelsPaneel", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                    SetColorOfLV(frm_Start.uctl_lv_Rekenregels, "paneel:rekenregels:" + LCase(Trim(Value)))
                Case "ModKleuren:NutrientenPaneel"
                    Config.WriteString("ModKleuren", "NutrientenPaneel", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                    SetColorOfLV(frm_Start.uctl_Lv_Nutrienten, "paneel:nutrienten:" + LCase(Trim(Value)))
                Case "ModKleuren:AlgemeneVensters"
                    ' The general scheme is written first because SetColors below reads it back
                    ' from config.ini. It is then applied to all four frm_Start panels, overriding
                    ' any panel-specific schemes chosen before.
                    Config.WriteString("ModKleuren", "AlgemeneVensters", Value)
                    uctl_lv_Config.Items(row).SubItems(col).Text = Value
                    SetColorOfLV(frm_Start.uctl_lv_producten, "paneel:producten:" + LCase(Trim(Value)))
                    SetColorOfLV(frm_Start.uctl_lv_Samenstelling, "paneel:samenstelling:" + LCase(Trim(Value)))
                    SetColorOfLV(frm_Start.uctl_lv_Rekenregels, "paneel:rekenregels:" + LCase(Trim(Value)))
                    SetColorOfLV(frm_Start.uctl_Lv_Nutrienten, "paneel:nutrienten:" + LCase(Trim(Value)))
                    ' SetColors re-reads the value just written and recolours this window's own
                    ' list.
                    SetColors()
            End Select


        Catch Exc As OverflowException
            MsgBox("De ingevoerde waarde is te groot en is niet opgeslagen.", MsgBoxStyle.Exclamation)
        Catch Exc As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Handles navigation keys inside the list. Setting e.Handled stops the list view's default
    ''' handling for F2 and the left and right arrows. An exception, for example when no row is
    ''' selected, skips the Select, but UpdateContextMenu still runs because it is outside the Try.
    ''' </summary>
    Private Sub uctl_lv_Config_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Config.KeyDown
        Dim Row As Integer
        Dim Col As Integer

        Try
            Row = uctl_lv_Config.SelectedItems(0).Index
            Col = uctl_lv_Config.GetEditBoxSubItemIndex()

            Select Case e.KeyCode
                Case Keys.Space
                    uctl_lv_Config.SetNav(Col)
                Case Keys.F2
                    e.Handled = True
                    ' F2 reopens the edit box on the current column.
                    uctl_lv_Config.ActivateEditMode(Col)
                Case Keys.Right 'rechter pijltoets
                    e.Handled = True
                    ' The new column index comes from gfunc_LV_Get_NextZeroSizeCol, based on the
                    ' current one.
                    Col = gfunc_LV_Get_NextZeroSizeCol(uctl_lv_Config, Col)
                    uctl_lv_Config.SetNav(Col)
                Case Keys.Left 'linker pijltoets
                    e.Handled = True
                    ' The new column index comes from gfunc_LV_Get_PrevZeroSizeCol, based on the
                    ' current one.
                    Col = gfunc_LV_Get_PrevZeroSizeCol(uctl_lv_Config, Col)
                    uctl_lv_Config.SetNav(Col)
                Case Keys.Up  'up arrow
                    uctl_lv_Config.SetNav(Col)
                Case Keys.Down
                    uctl_lv_Config.SetNav(Col)
                Case Keys.PageUp
                    'niks doen
                Case Keys.PageDown
                    'niks doen
                Case Keys.End
                    'niks doen
                Case Keys.Home
                    'niks doen
            End Select

        Catch ex As Exception

        End Try
        UpdateContextMenu()
    End Sub

    Private Sub uctl_lv_Config_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uctl_lv_Config.KeyPress

        'end sub
    End Sub

    Private Sub uctl_lv_Config_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_Config.KeyUp
        UpdateContextMenu()
        'end sub
    End Sub

    ''' <summary>
    ''' Moves the edit box to the next row that IsRowLocked reports as unlocked, keeping the same
    ''' column. For example, from row 3 with row 4 locked and row 5 unlocked, it goes to row 5. If
    ''' no later row qualifies, including on the last row where the loop does not run, the current
    ''' row stays selected.
    ''' </summary>
    Private Sub uctl_lv_Config_NextRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.NextRowRequested
        uctl_lv_Config.SetCursorVis(False)
        Dim row As Integer
        Dim col As Integer
        row = uctl_lv_Config.SelectedItems(0).Index
        col = uctl_lv_Config.GetEditBoxSubItemIndex()
        ' zoek nu eerste niet vergrendelde rij
        Dim i As Integer
        Dim mgh As Integer
        mgh = -1
        For i = row + 1 To uctl_lv_Config.Items.Count - 1
            If Not uctl_lv_Config.IsRowLocked(i) Then
                mgh = i
                Exit For
            End If
        Next
        If mgh > -1 Then
            row = mgh
        End If
        uctl_lv_Config.SelectedItems.Clear()
        ' Pending messages are processed after the selection is cleared, before the new row is
        ' focused and selected.
        Application.DoEvents()
        uctl_lv_Config.Items(row).Focused = True
        uctl_lv_Config.Items(row).Selected = True
        ' The edit box reopens in the column it was in before, so moving down a row keeps the user
        ' in the value column.
        uctl_lv_Config.ActivateEditMode(col)
        UpdateContextMenu()
        'end sub
    End Sub

    ''' <summary>
    ''' This mirrors NextRowRequested but searches upward. From row 0 the loop does not run and the
    ''' current row stays selected.
    ''' </summary>
    Private Sub uctl_lv_Config_PreviousRowRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.PreviousRowRequested
        uctl_lv_Config.SetCursorVis(False)
        Dim row As Integer
        Dim col As Integer
        row = uctl_lv_Config.SelectedItems(0).Index
        col = uctl_lv_Config.GetEditBoxSubItemIndex()
        ' zoek nu eerste niet vergrendelde rij
        Dim i As Integer
        Dim mgh As Integer
        mgh = -1
        ' The Step -1 loop checks rows nearest to the current one first and stops at the first
        ' unlocked row.
        For i = row - 1 To 0 Step -1
            If Not uctl_lv_Config.IsRowLocked(i) Then
                mgh = i
                Exit For
            End If
        Next
        If mgh > -1 Then
            row = mgh
        End If
        uctl_lv_Config.SelectedItems.Clear()
        Application.DoEvents()
        uctl_lv_Config.Items(row).Focused = True
        uctl_lv_Config.Items(row).Selected = True
        uctl_lv_Config.ActivateEditMode(col)
        UpdateContextMenu()
        'end sub
    End Sub

    Private Sub uctl_lv_Config_EditBoxRequestedForEscape(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.EditBoxRequestedForEscape
        ' Escape from the edit box closes the window. Edits already reported through
        ' EditBoxChanged remain saved.
        Close()
        'end sub
    End Sub

    Private Sub uctl_lv_Config_EditBoxRequestedForSave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.EditBoxRequestedForSave
        ' A save request also just closes the window, because each change was written to
        ' config.ini when it was made.
        Close()
        'end sub
    End Sub

    Private Sub tool_CBCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_CBCopy.Click
        ' Copy is sent as Ctrl plus keypad-plus to the focused control. SendWait returns only
        ' after the keystroke has been processed, and the copy itself is done by whichever control
        ' handles that key.
        SendKeys.SendWait("^{ADD}")
        'end sub
    End Sub

    Private Sub tool_CBPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_CBPaste.Click
        ' Paste is sent as Ctrl+Enter to the focused control in the same way as copy.
        SendKeys.SendWait("^{ENTER}")
        'end sub
    End Sub

    Private Sub tool_CBCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tool_CBCut.Click
        ' Cut is sent as Ctrl plus keypad-minus to the focused control.
        SendKeys.SendWait("^{SUBTRACT}")
        'end sub
    End Sub

    Private Sub uctl_lv_Config_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Config.SelectedIndexChanged

        'end sub
    End Sub

End Class
