' Runs the start window and its four lists: products, composition, nutrients and calculation
' rules. On load it reads config.ini, runs the setup and database routines, and builds each list's
' columns with matching alignment and NoEdit flags. It then fills the lists in dependency order,
' restores the splitters and possibly the last worksheet, and finally enables
' tmr_Launch_Nutrienten_Repopulate; on closing it writes window, column and splitter state back to
' the ini routines. The composition and rules lists get context menus rebuilt on request, with
' Ja/Nee entries for their Actief columns and a product-code replacement taken from the product
' list. Start_CurrentControlFocus and DatabaseLeesMode are shared state that the load and focus
' handlers set and PaintFocus reads to colour the tool_ header items.
Partial Public Class frm_Start
   Inherits System.Windows.Forms.Form

   'deze routine kan als deze ge-invoked wordt, alle kolombreedten van alle listviews terug zetten naar de bij het programmaopstarten in de geheugen geladen waarden
   'deze komt uit de frmstart (Ldx_Start) form
   '========================================================================================
   'welke kolombreedten terugzetten voor elke listview
   Private Sub tool_TerugzettenAlleKolommen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_TerugzettenAlleKolommen.Click
      TerugZettenKolommen()
   End Sub
   '========================================================================================
   Private Sub TerugZettenKolommen()
      Dim iIndex As Integer
      ' Lets pending window messages run before the four lists are frozen for the width changes.
      System.Windows.Forms.Application.DoEvents()
      'locking opheffen
      uctl_Lv_Nutrienten.BeginUpdate()
      ' BeginUpdate here is paired with EndUpdate at the end, so the lists redraw once rather than
      ' after every column width change.
      uctl_lv_producten.BeginUpdate()
      uctl_lv_Samenstelling.BeginUpdate()
      uctl_lv_Rekenregels.BeginUpdate()
      'per listview
      'Producten
      'alle colommen
      For iIndex = 0 To uctl_lv_producten.Columns.Count - 1
         'breedte instellen
         uctl_lv_producten.Columns(iIndex).Width = ColWidths(1, iIndex)
      Next
      'samenstelling
      'alle cols
      For iIndex = 0 To uctl_lv_Samenstelling.Columns.Count - 1
         'breedte terugzetten
         uctl_lv_Samenstelling.Columns(iIndex).Width = ColWidths(2, iIndex)
      Next
      'regels
      'macro nutriënten

      'nutriënten
      For iIndex = 0 To uctl_Lv_Nutrienten.Columns.Count - 1
         'breedten instellen
         uctl_Lv_Nutrienten.Columns(iIndex).Width = ColWidths(3, iIndex)
      Next

      'rekenregels
      'micro nutriënten
      For iIndex = 0 To uctl_lv_Rekenregels.Columns.Count - 1
         ' The loop bounds come from each list's current column count, so ColWidths must hold at
         ' least that many entries for the list's row.
         uctl_lv_Rekenregels.Columns(iIndex).Width = ColWidths(4, iIndex)
      Next
      'kolomenmenu omzetten
      cmi_ToonAlleKolommen.Visible = True
      ' After the reset, the menus offer "show all" again and hide the reset and hidden-field
      ' items, so this menu state follows the widths just restored.
      tool_TerugzettenAlleKolommen.Visible = False
      tool_ToonAlleVelden.Visible = True
      tool_VerborgenVelden.Visible = False
      'unlocking
      uctl_Lv_Nutrienten.EndUpdate()
      uctl_lv_producten.EndUpdate()
      uctl_lv_Samenstelling.EndUpdate()
      uctl_lv_Rekenregels.EndUpdate()
   End Sub

   ''' <summary>
   ''' Rebuilds the composition list's context menu each time it is called: a new ContextMenu is
   ''' created and assigned, the list adds its own edit-box entries, and then extra items are added
   ''' depending on the column the edit box is on.
   ''' </summary>
   Public Sub Samenstelling_UpdateSamenstellingContextMenu()
      Dim iEditBoxSubItemIndex As Integer
      Try
         ' The edit-box column index decides which extra items are added below; it is read before
         ' the new menu replaces the old one.
         iEditBoxSubItemIndex = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
         cm_lv_Samenstelling_ContextMenu = New ContextMenu
         uctl_lv_Samenstelling.ContextMenu = cm_lv_Samenstelling_ContextMenu

         ' The list fills the fresh menu with its own edit-box entries first, so the Ja/Nee and
         ' paste items always come after them.
         uctl_lv_Samenstelling.EditBoxContentMenu(cm_lv_Samenstelling_ContextMenu)
         ' Columns 7 and 9 are the two "Actief" columns added in frmStart_Load (after Min and
         ' after Max), so only those cells offer Ja and Nee.
         If iEditBoxSubItemIndex = 7 Or iEditBoxSubItemIndex = 9 Then
            'Min actief of Max actief
            cmi_Samenstelling_Ja.Text = "Ja"
            cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_Samenstelling_Ja)
            cmi_Samenstelling_Nee.Text = "Nee"
            cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_Samenstelling_Nee)
         End If
         ' Column 1 is "Product code". The paste item is only offered when a product is selected,
         ' because its text reads the selected product's code (sub-item 1) and description
         ' (sub-item 2).
         If iEditBoxSubItemIndex = 1 And uctl_lv_producten.SelectedItems.Count > 0 Then
            'Product code: vervangen met het product dat in Producten geselecteerd is
            cmi_Samenstelling_PasteProductCode.Text = "Vervangen met " & uctl_lv_producten.SelectedItems(0).SubItems(1).Text & ", " & uctl_lv_producten.SelectedItems(0).SubItems(2).Text
            cm_lv_Samenstelling_ContextMenu.MenuItems.Add(cmi_Samenstelling_PasteProductCode)
         End If
      Catch ex As Exception

      End Try
   End Sub
   ''' <summary>
   ''' Writes "Ja" into the cell at the edit-box column of the first selected composition row, then
   ''' re-activates editing on that column and raises the list's change through FireChange. Nothing
   ''' happens when no row is selected.
   ''' </summary>
   Private Sub Samenstelling_Handle_contextmenu_Ja_Click() Handles cmi_Samenstelling_Ja.Click
      Dim irow As Integer
      Dim iCol As Integer
      If uctl_lv_Samenstelling.SelectedItems.Count = 0 Then Exit Sub
      irow = uctl_lv_Samenstelling.SelectedItems(0).Index
      iCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
      uctl_lv_Samenstelling.Items(irow).SubItems(iCol).Text = "Ja"
      uctl_lv_Samenstelling.ActivateEditMode(iCol)
      uctl_lv_Samenstelling.FireChange()
   End Sub
   ''' <summary>
   ''' Same as the Ja handler but writes "Nee"; the two stay symmetric so either menu choice leaves
   ''' the cell in edit mode and signals a change.
   ''' </summary>
   Private Sub Samenstelling_Handle_contextmenu_Nee_Click() Handles cmi_Samenstelling_Nee.Click
      Dim irow As Integer
      Dim iCol As Integer
      If uctl_lv_Samenstelling.SelectedItems.Count = 0 Then Exit Sub
      irow = uctl_lv_Samenstelling.SelectedItems(0).Index
      iCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex
      uctl_lv_Samenstelling.Items(irow).SubItems(iCol).Text = "Nee"
      uctl_lv_Samenstelling.ActivateEditMode(iCol)
      uctl_lv_Samenstelling.FireChange()
   End Sub

   ''' <summary>
   ''' Replaces the product code of the selected composition row with the code of the product
   ''' selected in the product list, after the user confirms. The in-memory records are updated and
   ''' the composition list is rebuilt from them.
   ''' </summary>
   Private Sub Samenstelling_Handle_contextmenu_PasteProductCode_Click() Handles cmi_Samenstelling_PasteProductCode.Click
      Dim irow As Integer
      Dim iCol As Integer
      Dim strMsg As String


      ' Both lists need a selection: the composition row supplies the old code and the product
      ' list supplies the new one; without either the handler does nothing.
      If uctl_lv_Samenstelling.SelectedItems.Count = 0 Then Exit Sub
      irow = uctl_lv_Samenstelling.SelectedItems(0).Index
      iCol = uctl_lv_Samenstelling.GetEditBoxSubItemIndex


      If uctl_lv_producten.SelectedItems.Count = 0 Then Exit Sub
      ' The question shows the old code and description (composition sub-items 1 and 2) and the
      ' new code and description (product sub-items 1 and 2).
      strMsg = "Wilt u " & uctl_lv_Samenstelling.SelectedItems(0).SubItems(1).Text & ", " & uctl_lv_Samenstelling.SelectedItems(0).SubItems(2).Text & vbCrLf & vbCrLf
      strMsg = strMsg & "vervangen met " & uctl_lv_producten.SelectedItems(0).SubItems(1).Text & ", " & uctl_lv_producten.SelectedItems(0).SubItems(2).Text & " ?"

      ' vbDefaultButton2 makes No the default, so pressing Enter on the dialog leaves everything
      ' unchanged.
      If MsgBox(strMsg, MsgBoxStyle.YesNo Or vbDefaultButton2, "Wijzigen productcode") = vbYes Then

         ' The row's record takes the new code, then the list is rebuilt from the records.
         For i As Integer = 1 To gint_Samenstelling_LaatsteRecord
            ' Records run from 1 to gint_Samenstelling_LaatsteRecord. Every record whose code
            ' equals the cell's current text is changed, so duplicate rows with the same code all
            ' change. This must run before the cell is overwritten below, because the comparison
            ' reads the old code from that cell.
            If InMem_Samenstelling(i).ProductCode = uctl_lv_Samenstelling.Items(irow).SubItems(iCol).Text Then InMem_Samenstelling(i).ProductCode = uctl_lv_producten.SelectedItems(0).SubItems(1).Text
         Next
         ' The menu item is only added when the edit box is on column 1, so iCol here normally
         ' addresses the product-code cell.
         uctl_lv_Samenstelling.Items(irow).SubItems(iCol).Text = uctl_lv_producten.SelectedItems(0).SubItems(1).Text & ""
         uctl_lv_Samenstelling.ActivateEditMode(iCol)
         ' The list is refilled from InMem_Samenstelling, so row order and contents afterwards
         ' follow the records. The next call then looks up the row by the new code and selects it,
         ' since the old row index may no longer match.
         gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)
         gsub_Samenstelling_SelectRowOnProductCode(uctl_lv_Samenstelling, uctl_lv_producten.SelectedItems(0).SubItems(1).Text)
         uctl_lv_Samenstelling.FireChange()

      End If

   End Sub

   ''' <summary>
   ''' Rebuilds the rules list's context menu in the same way as the composition menu: a new menu,
   ''' then the list's own edit-box entries, then Ja/Nee for the Actief columns.
   ''' </summary>
   Public Sub Rekenregels_UpdateSamenstellingContextMenu()
      Dim iEditBoxSubItemIndex As Integer
      Try
         iEditBoxSubItemIndex = uctl_lv_Rekenregels.GetEditBoxSubItemIndex
         cm_lv_Rekenregels_ContextMenu = New ContextMenu
         uctl_lv_Rekenregels.ContextMenu = cm_lv_Rekenregels_ContextMenu

         uctl_lv_Rekenregels.EditBoxContentMenu(cm_lv_Rekenregels_ContextMenu)
         ' In the rules list the "Actief" columns are 4 and 6 (after Min at 3 and Max at 5),
         ' matching the column order added in frmStart_Load.
         If iEditBoxSubItemIndex = 4 Or iEditBoxSubItemIndex = 6 Then
            'Min actief of Max actief
            cmi_Rekenregels_Ja.Text = "Ja"
            cm_lv_Rekenregels_ContextMenu.MenuItems.Add(cmi_Rekenregels_Ja)
            cmi_Rekenregels_Nee.Text = "Nee"
            cm_lv_Rekenregels_ContextMenu.MenuItems.Add(cmi_Rekenregels_Nee)
         End If
      Catch ex As Exception

      End Try
   End Sub

   ''' <summary>
   ''' Writes "Ja" into the edit-box column of the first selected rules row, keeps that column in
   ''' edit mode and raises FireChange. It does nothing without a selection.
   ''' </summary>
   Private Sub Rekenregels_Handle_contextmenu_Ja_Click() Handles cmi_Rekenregels_Ja.Click
      Dim irow As Integer
      Dim iCol As Integer
      If uctl_lv_Rekenregels.SelectedItems.Count = 0 Then Exit Sub
      irow = uctl_lv_Rekenregels.SelectedItems(0).Index
      iCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex
      uctl_lv_Rekenregels.Items(irow).SubItems(iCol).Text = "Ja"
      uctl_lv_Rekenregels.ActivateEditMode(iCol)
      uctl_lv_Rekenregels.FireChange()
   End Sub

   ''' <summary>
   ''' Writes "Nee" into the edit-box column of the first selected rules row, mirroring the Ja
   ''' handler.
   ''' </summary>
   Private Sub Rekenregels_Handle_contextmenu_Nee_Click() Handles cmi_Rekenregels_Nee.Click
      Dim irow As Integer
      Dim iCol As Integer
      If uctl_lv_Rekenregels.SelectedItems.Count = 0 Then Exit Sub
      irow = uctl_lv_Rekenregels.SelectedItems(0).Index
      iCol = uctl_lv_Rekenregels.GetEditBoxSubItemIndex
      uctl_lv_Rekenregels.Items(irow).SubItems(iCol).Text = "Nee"
      uctl_lv_Rekenregels.ActivateEditMode(iCol)
      uctl_lv_Rekenregels.FireChange()
   End Sub

   '========================================================================================
   '========================================================================================
   Private Sub logo_SetLogo()
      'logo plaatsen naar instellingen
      If bLogoPos Then
         ' With bLogoPos set, the logo is 48x48 near the top right. For a form 800 wide, Left =
         ' 800 - 48 - 22 = 730 and Top = 3.
         pic_Logo.Width = 48
         pic_Logo.Height = 48
         pic_Logo.Left = Me.Width - pic_Logo.Width - 22
         pic_Logo.Top = 3
      Else
         pic_Logo.Width = 182
         pic_Logo.Height = 182
         ' Otherwise a 182x182 logo is centred. For an 800x600 form, Left = 400 - 91 = 309 and Top
         ' = 300 - 91 = 209; odd sizes give halves that are rounded when stored as integer
         ' positions.
         pic_Logo.Left = Me.Width / 2 - pic_Logo.Width / 2
         pic_Logo.Top = Me.Height / 2 - pic_Logo.Height / 2
      End If
   End Sub
   '========================================================================================
   'Focus indicatie in het frmStart binnenbladen
   Public Sub PaintFocus()
      ' Each case first sets all four header items to a base colour and then sets one of them to
      ' White. The last assignment wins: in case 2 tool_Samenstelling ends White, and in case 1
      ' tool_Producten ends White.
      Select Case Start_CurrentControlFocus
         Case 2
            'samenstelling focus
            tool_Producten.BackColor = Color.DarkGray
            tool_Samenstelling.BackColor = Color.Silver
            tool_nutrienten.BackColor = Color.Silver
            tool_regels.BackColor = Color.Silver
            tool_Samenstelling.BackColor = Color.White
         ' Cases 3 and 4 also depend on DatabaseLeesMode. A value of 0 darkens tool_Samenstelling
         ' and any other value darkens tool_Producten. Case 3 always ends with tool_regels White
         ' and case 4 with tool_nutrienten White.
         Case 3
            If DatabaseLeesMode = 0 Then
               'samenstelling focus via rekenmodelformulier
               tool_Producten.BackColor = Color.Silver
               tool_Samenstelling.BackColor = Color.DarkGray
               tool_nutrienten.BackColor = Color.Silver
               tool_regels.BackColor = Color.Silver
               tool_regels.BackColor = Color.White
            Else
               'producten focus via rekenmodelformulier
               tool_Producten.BackColor = Color.DarkGray
               tool_Samenstelling.BackColor = Color.Silver
               tool_nutrienten.BackColor = Color.Silver
               tool_regels.BackColor = Color.Silver
               tool_regels.BackColor = Color.White
            End If
         ' Case 1 is set by the product list's GotFocus handler and after a worksheet is reloaded
         ' at start-up. Values outside 1 to 4 change no colours.
         Case 1
            'producten focus
            tool_Producten.BackColor = Color.Silver
            tool_Samenstelling.BackColor = Color.DarkGray
            tool_nutrienten.BackColor = Color.Silver
            tool_regels.BackColor = Color.Silver
            tool_Producten.BackColor = Color.White
         Case 4
            If DatabaseLeesMode = 0 Then
               'samenstelling focus via database form
               tool_Producten.BackColor = Color.Silver
               tool_Samenstelling.BackColor = Color.DarkGray
               tool_nutrienten.BackColor = Color.Silver
               tool_regels.BackColor = Color.Silver
               tool_nutrienten.BackColor = Color.White
            Else
               'producten focus via databaseformulier
               tool_Producten.BackColor = Color.DarkGray
               tool_Samenstelling.BackColor = Color.Silver
               tool_nutrienten.BackColor = Color.Silver
               tool_regels.BackColor = Color.Silver
               tool_nutrienten.BackColor = Color.White
            End If
      End Select
   End Sub
   Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Dim iniDBSettings As IniFile


      Dim indexSubItem As Integer

      Dim leftSplitterDistance As Integer
      Dim rightBottomSplitterDistance As Integer
      Dim topSplitterDistance As Integer

      Dim maximized As Boolean


      ' The ini file is read from GetIniFolderName plus "config.ini", and the same reader is
      ' reused for all start-up options below.
      iniDBSettings = New IniFile(GetIniFolderName() & "config.ini")


      ' These setup calls run before any list is built; the window position is restored before the
      ' lists are filled.
      SetupAESProvisioning()

      LoadConfigFromIniFile()

      LoadWinPosFromIni(Me, "Start")

      'alles voor klaar voor database write
      gsub_SetAudio_ReadyDb()

      'openen database wanneer productie
      OpenNEVODatabase()

      GSub_Mod_Setup(Me)

      'kleuren
      SetColorMain()
      pic_Logo.Refresh()
      'versie aanpassing
      Werkblad.FileVersion1 = 1
      Werkblad.FileVersion2 = 0
      Werkblad.FileVersion3 = 0

      ' A missing key defaults to "Ja", so the ready notice is on unless the ini says otherwise.
      ' This code only ever sets NotifyDatabaseReady to True.
      If iniDBSettings.GetString("Database", "GereedSignaal", "Ja") = "Ja" Then
         'push geluids of een pop up venster als de database gereed is
         Werkblad.NotifyDatabaseReady = True
      End If

      ' When worksheet reloading is not enabled, the worksheet name, descriptions and optimisation
      ' info are cleared so no earlier state is shown. When it is enabled but the ini option is
      ' not "Ja", the label and worksheet fields are left as they are.
      If Mods.OPSTARTEN_WERKBLAD_HERLADEN Then
         If iniDBSettings.GetString("ModOptieOpstarten", "LadenLaatstGebruikteWerkbladActief", "Nee") = "Ja" Then
            If Not Werkblad.OptimalisatieInformatie = "" Then

               Me.lblDatumTijdOptimalisatie.Text = Werkblad.OptimalisatieInformatie
            Else
               Me.lblDatumTijdOptimalisatie.Text = "Geen optimalisatie"
            End If
         End If
      Else
         Me.lblDatumTijdOptimalisatie.Text = "Geen optimalisatie"
         Werkblad.BestandNaam = ""
         Werkblad.OrgBestandNaam = ""
         Werkblad.Omschrijving = ""
         Werkblad.Omschrijving1 = ""
         Werkblad.OptimalisatieInformatie = ""

      End If
      'Velden in de listviews instellen
      '------------------------------------------------
      'Samenstelling.
      uctl_lv_Samenstelling.Columns.Add("#")

      ' Column order matters: the context menus, the paste handler and the NoEdit array below all
      ' address columns by position. Examples are 1 for product code and 7 and 9 for the two
      ' Actief columns.
      uctl_lv_Samenstelling.Columns.Add("Product code")
      uctl_lv_Samenstelling.Columns.Add("Omschrijving")
      uctl_lv_Samenstelling.Columns.Add("St")

      uctl_lv_Samenstelling.Columns.Add("HvUsr")
      uctl_lv_Samenstelling.Columns.Add("HvUsrT")

      uctl_lv_Samenstelling.Columns.Add("Min")
      uctl_lv_Samenstelling.Columns.Add("Actief")
      uctl_lv_Samenstelling.Columns.Add("Max")
      uctl_lv_Samenstelling.Columns.Add("Actief")

      uctl_lv_Samenstelling.Columns.Add("HvOpt")
      uctl_lv_Samenstelling.Columns.Add("HvOptT")
      uctl_lv_Samenstelling.Columns.Add("Eenheid")
      'Samenstelling.
      uctl_lv_Samenstelling.Columns(0).TextAlign = HorizontalAlignment.Left
      uctl_lv_Samenstelling.Columns(1).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(2).TextAlign = HorizontalAlignment.Left

      uctl_lv_Samenstelling.Columns(3).TextAlign = HorizontalAlignment.Right

      uctl_lv_Samenstelling.Columns(4).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(5).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(10).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(11).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(6).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(7).TextAlign = HorizontalAlignment.Left

      uctl_lv_Samenstelling.Columns(8).TextAlign = HorizontalAlignment.Right
      uctl_lv_Samenstelling.Columns(9).TextAlign = HorizontalAlignment.Left
      uctl_lv_Samenstelling.Columns(12).TextAlign = HorizontalAlignment.Left

      'algemene velden instellen
      tool_dbtext.Text = "Samenstelling"
      ' NoEdit has one entry per column (13 here). Only St, HvUsr, Min, both Actief and Max
      ' (indexes 3, 4, 6, 7, 8, 9) are False and therefore editable.
      uctl_lv_Samenstelling.NoEdit = {True, True, True, False, False, True, False, False, False, False, True, True, True}
      ' Stored widths are loaded only after the columns exist and are aligned. Each list uses its
      ' own section name, which is the same name used when saving on close.
      LoadColWidthFromIniFile(uctl_lv_Samenstelling, "Samenstelling")

      '---------------------------------------------------
      'regels
      uctl_lv_Rekenregels.ShowGrid = True
      uctl_lv_Rekenregels.Columns.Add("#")
      uctl_lv_Rekenregels.Columns.Add("Nutriënt code")
      uctl_lv_Rekenregels.Columns.Add("Omschrijving")
      uctl_lv_Rekenregels.Columns.Add("Min")
      uctl_lv_Rekenregels.Columns.Add("Actief")
      uctl_lv_Rekenregels.Columns.Add("Max")
      uctl_lv_Rekenregels.Columns.Add("Actief")
      uctl_lv_Rekenregels.Columns.Add("HvAna")
      uctl_lv_Rekenregels.Columns.Add("HvUsrT")
      uctl_lv_Rekenregels.Columns.Add("HvOptT")
      uctl_lv_Rekenregels.Columns.Add("Eenheid")
      'Rekenregels.
      uctl_lv_Rekenregels.Columns(0).TextAlign = HorizontalAlignment.Left
      uctl_lv_Rekenregels.Columns(1).TextAlign = HorizontalAlignment.Left
      uctl_lv_Rekenregels.Columns(2).TextAlign = HorizontalAlignment.Left
      uctl_lv_Rekenregels.Columns(3).TextAlign = HorizontalAlignment.Right
      uctl_lv_Rekenregels.Columns(4).TextAlign = HorizontalAlignment.Left
      uctl_lv_Rekenregels.Columns(5).TextAlign = HorizontalAlignment.Right
      uctl_lv_Rekenregels.Columns(6).TextAlign = HorizontalAlignment.Left
      uctl_lv_Rekenregels.Columns(7).TextAlign = HorizontalAlignment.Right
      uctl_lv_Rekenregels.Columns(8).TextAlign = HorizontalAlignment.Right
      uctl_lv_Rekenregels.Columns(9).TextAlign = HorizontalAlignment.Right
      uctl_lv_Rekenregels.Columns(10).TextAlign = HorizontalAlignment.Left

      'algemene velden instellen
      tool_rekenmodeltext.Text = "Macronutriënten"
      ' Eleven entries for eleven columns: only Min, Actief, Max and Actief (indexes 3 to 6) are
      ' editable in the rules list.
      uctl_lv_Rekenregels.NoEdit = {True, True, True, False, False, False, False, True, True, True, True}
      LoadColWidthFromIniFile(uctl_lv_Rekenregels, "Regels")


      '---------------------------------------------------
      'producten
      uctl_lv_producten.Columns.Add("#")
      uctl_lv_producten.Columns.Add("Product code")
      uctl_lv_producten.Columns.Add("Omschrijving")

      'producten
      uctl_lv_producten.Columns(0).TextAlign = HorizontalAlignment.Left
      uctl_lv_producten.Columns(1).TextAlign = HorizontalAlignment.Right
      uctl_lv_producten.Columns(2).TextAlign = HorizontalAlignment.Left
      'producten
      uctl_lv_producten.NoEdit = {True, True, True}
      tool_producttext.Text = "Producten"
      LoadColWidthFromIniFile(uctl_lv_producten, "Producten")

      '---------------------------------------------------
      'nutrienten
      uctl_Lv_Nutrienten.Columns.Add("#")
      uctl_Lv_Nutrienten.Columns.Add("Nutriënt code")
      uctl_Lv_Nutrienten.Columns.Add("Omschrijving")
      uctl_Lv_Nutrienten.Columns.Add("HvAna")
      uctl_Lv_Nutrienten.Columns.Add("HvUsrT")
      uctl_Lv_Nutrienten.Columns.Add("HvOptT")
      uctl_Lv_Nutrienten.Columns.Add("Eenheid")
      'nutrienten
      uctl_Lv_Nutrienten.Columns(0).TextAlign = HorizontalAlignment.Left
      uctl_Lv_Nutrienten.Columns(1).TextAlign = HorizontalAlignment.Left
      uctl_Lv_Nutrienten.Columns(2).TextAlign = HorizontalAlignment.Left
      uctl_Lv_Nutrienten.Columns(3).TextAlign = HorizontalAlignment.Right
      uctl_Lv_Nutrienten.Columns(4).TextAlign = HorizontalAlignment.Right
      uctl_Lv_Nutrienten.Columns(5).TextAlign = HorizontalAlignment.Right
      uctl_Lv_Nutrienten.Columns(6).TextAlign = HorizontalAlignment.Left

      'nutrienten
      uctl_Lv_Nutrienten.NoEdit = {True, True, True, True, True, True, True}
      tool_nuttext.Text = "Nutriënten"
      LoadColWidthFromIniFile(uctl_Lv_Nutrienten, "Nutrienten")

      'Lijsten vullen

      'producten eerste item selecteren
      gsub_Producten_LV_Populate(uctl_lv_producten, "")
      If uctl_lv_producten.Items.Count > 0 Then
         uctl_lv_producten.Items(0).Focused = True
         uctl_lv_producten.Items(0).Selected = True
         indexSubItem = gfunc_LV_SetCellFocusOnFirstVisible(uctl_lv_producten, 0)
         uctl_lv_producten.ActivateEditMode(indexSubItem)
      End If

      'nutrienten

      gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")
      If uctl_Lv_Nutrienten.Items.Count > 0 Then
         uctl_Lv_Nutrienten.Items(0).Focused = True
         uctl_Lv_Nutrienten.Items(0).Selected = True
         indexSubItem = gfunc_LV_SetCellFocusOnFirstVisible(uctl_Lv_Nutrienten, 0)
         uctl_Lv_Nutrienten.ActivateEditMode(indexSubItem)
      End If

      'samenstelling

      gsub_Samenstelling_PopulateLV(uctl_lv_Samenstelling)
      If uctl_lv_Samenstelling.Items.Count > 0 Then
         uctl_lv_Samenstelling.Items(0).Focused = True
         uctl_lv_Samenstelling.Items(0).Selected = True


         'onderliggend nutrienltv laten renderen
         gsub_Nutrienten_LV_Populate(uctl_Lv_Nutrienten, uctl_lv_Samenstelling, lblStatLoader, "")


         'eerste colom met edit verlenen
         indexSubItem = gfunc_LV_SetCellFocusOnFirstVisible(uctl_lv_Samenstelling, 0)
         uctl_lv_Samenstelling.ActivateEditMode(indexSubItem)
      End If

      ' Re-selecting the first nutrient row is needed because the repopulate above rebuilt the
      ' list after its earlier selection.
      If uctl_Lv_Nutrienten.Items.Count > 0 Then
         uctl_Lv_Nutrienten.Items(0).Focused = True
         uctl_Lv_Nutrienten.Items(0).Selected = True
         indexSubItem = gfunc_LV_SetCellFocusOnFirstVisible(uctl_Lv_Nutrienten, 0)
         uctl_Lv_Nutrienten.ActivateEditMode(indexSubItem)
      End If


      'regels
      gsub_Rekenregels_PopulateLV(uctl_lv_Rekenregels, uctl_lv_Samenstelling)
      If uctl_lv_Rekenregels.Items.Count > 0 Then
         uctl_lv_Rekenregels.Items(0).Focused = True
         uctl_lv_Rekenregels.Items(0).Selected = True
         indexSubItem = gfunc_LV_SetCellFocusOnFirstVisible(uctl_lv_Rekenregels, 0)
         uctl_lv_Rekenregels.ActivateEditMode(indexSubItem)
      End If


      'positie splitters instellen
      leftSplitterDistance = SplitContainer1.SplitterDistance
      rightBottomSplitterDistance = SplitContainer2.SplitterDistance
      topSplitterDistance = SplitContainer8.SplitterDistance

      LoadSplittersFromIniFile(leftSplitterDistance, rightBottomSplitterDistance, topSplitterDistance)

      SplitContainer1.SplitterDistance = leftSplitterDistance
      SplitContainer2.SplitterDistance = rightBottomSplitterDistance
      SplitContainer8.SplitterDistance = topSplitterDistance
      'de sizes en distances van schermen


      'laatst gebruikte werkblad
      maximized = False
      If Mods.OPSTARTEN_WERKBLAD_HERLADEN Then


         If iniDBSettings.GetString("ModOptieOpstarten", "LadenLaatstGebruikteWerkbladActief", "Nee") = "Ja" Then


            If Not Werkblad.BestandNaam = "" Then
               ' The last worksheet is only loaded when reloading is enabled, the ini option is
               ' "Ja", a file name is stored and that file still exists. In that case focus goes
               ' to products and DatabaseLeesMode is set to 0.
               If System.IO.File.Exists(Werkblad.BestandNaam) Then
                  LadenWerkblad(Werkblad.BestandNaam)
                  Start_CurrentControlFocus = 1
                  DatabaseLeesMode = 0
                  maximized = True
               End If
            End If
         End If
      End If


      'alles instellen
      CompleteSetup()
      'compleet instelling
      'stelt de colombreedten van alle vensters naar de laatst have
      If iniDBSettings.GetString("Venster", "Maximized", "0") = "1" Then
         Me.WindowState = FormWindowState.Maximized

      End If

      If Not maximized Then
         ' Standard widths are applied only when no worksheet was reloaded and the ini says not to
         ' remember widths; "Nee" is also the default when the key is missing.
         If iniDBSettings.GetString("Venster", "OnthoudenKolomBreedte", "Nee") = "Nee" Then
            Call StandaardKollomBreedten()
         End If
      End If

      SelectFirstVisibleColOfAll()


      ' Enabling the timer as the last step lets the nutrient refresh run after the form has
      ' finished loading.
      tmr_Launch_Nutrienten_Repopulate.Enabled = True
   End Sub

   ''' <summary>
   ''' The connection is closed and End then stops the whole application at once, so nothing placed
   ''' after it in this handler would run.
   ''' </summary>
   Private Sub frmStart_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      '================================================================================================
      con.Close()
      End


      '================================================================================================
   End Sub

   ''' <summary>
   ''' SaveWindowState runs while the form still has its real state. The form is then set to Normal,
   ''' and DoEvents lets that apply before the window position is saved, so SaveWinPosToIni reads
   ''' the bounds of the normal window.
   ''' </summary>
   Private Sub frm_Start_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

      Reset_Zoom_Mode()

      SaveWindowState(Me)

      Me.WindowState = FormWindowState.Normal


      System.Windows.Forms.Application.DoEvents()
      SaveConfigToIniFile()
      SaveWinPosToIni(Me, "Start")

      ' Section names match those used by LoadColWidthFromIniFile in frmStart_Load, so each list
      ' gets its own widths back on the next start.
      SaveColWidthToIniFile(uctl_lv_Samenstelling, "Samenstelling")
      SaveColWidthToIniFile(uctl_lv_Rekenregels, "Regels")
      SaveColWidthToIniFile(uctl_lv_producten, "Producten")
      SaveColWidthToIniFile(uctl_Lv_Nutrienten, "Nutrienten")


      SaveSplittersToIniFile(SplitContainer1.SplitterDistance, SplitContainer2.SplitterDistance, SplitContainer8.SplitterDistance)

   End Sub

   Private Sub frmStart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

      ' A minimized window is skipped, so no minimized state is stored in Werkblad and its small
      ' size never reaches the layout.
      If Not Me.WindowState = FormWindowState.Minimized Then
         Werkblad.WindowState = CInt(Me.WindowState)

         ' The main split container follows the form, kept 100 pixels shorter and 15 narrower than
         ' the window.
         SplitContainer1.Height = (Me.Height) - 100
         SplitContainer1.Width = (Me.Width) - 15
         ' These three containers are given the full form height as splitter distance, with
         ' Panel2MinSize set to 9.
         SplitContainer5.SplitterDistance = Me.Height
         SplitContainer4.SplitterDistance = Me.Height
         SplitContainer3.SplitterDistance = Me.Height
         SplitContainer5.Panel2MinSize = 9
         SplitContainer4.Panel2MinSize = 9
         SplitContainer3.Panel2MinSize = 9


         ' The logo is repositioned on every resize because both of its layouts are computed from
         ' the form's current width and height.
         logo_SetLogo()

      End If

   End Sub
   Private Sub uctl_producten_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_producten.DoubleClick
   End Sub
   Private Sub uctl_producten_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles uctl_lv_producten.KeyPress
      ' Enter adds the selected product to the composition, marks the worksheet changed and
      ' restarts the nutrient timer; Handled stops the list from processing the key further.
      Select Case e.KeyChar

         Case ChrW(Keys.Return)
            e.Handled = True
            e.KeyChar = ""
            gsub_Samenstelling_AddNewProduct_From_Producten_LV_Selection(uctl_lv_producten, uctl_lv_Samenstelling)
            Werkblad.Gewijzigd = True
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
            Application.DoEvents()

      End Select

   End Sub
   '========================================================================================

   Private Sub uctl_lv_producten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_producten.KeyDown

      Dim indexRow As Integer
      Dim indexSubItem As Integer

      Try
         ' With no selected product, SelectedItems(0) throws; the catch then suppresses the key,
         ' so nothing moves.
         indexRow = uctl_lv_producten.SelectedItems(0).Index
         indexSubItem = uctl_lv_producten.GetEditBoxSubItemIndex
         Select Case e.KeyCode
            Case Keys.Right
               e.Handled = True
               ' Right and Left replace the current column with the one the gfunc_LV helper
               ' returns for that direction, and SetNav moves to it. Handled stops the list's own
               ' horizontal handling.
               indexSubItem = gfunc_LV_Get_NextZeroSizeCol(uctl_lv_producten, indexSubItem)

               uctl_lv_producten.SetNav(indexSubItem)


            Case Keys.Left
               e.Handled = True
               indexSubItem = gfunc_LV_Get_PrevZeroSizeCol(uctl_lv_producten, indexSubItem)
               uctl_lv_producten.SetNav(indexSubItem)

            Case Keys.Up, Keys.Down
               uctl_lv_producten.SetNav(indexSubItem)
            Case Keys.Space
               uctl_lv_producten.SetNav(indexSubItem)

            ' Page, Home/End and Enter fall through without action, so the list (and KeyPress) handles them.
            Case Keys.Prior
            Case Keys.Next
            Case Keys.End
            Case Keys.Home, Keys.Enter

            Case Keys.F2
               e.Handled = True
               uctl_lv_producten.ActivateEditMode(indexSubItem)

            Case Else
               ' Any key not listed is suppressed, so typing into the product list has no effect.
               e.SuppressKeyPress = True

         End Select

      Catch ex As Exception
         e.SuppressKeyPress = True
      End Try
   End Sub
   Private Sub uctl_lv_producten_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles uctl_lv_producten.KeyUp

      Select Case e.KeyCode

         ' Keys that change the selected row restart the nutrient timer on release. Left, Right
         ' and Escape are only marked handled.
         Case Keys.Up, Keys.Down, Keys.Prior, Keys.Next, Keys.End, Keys.Home
            e.Handled = True
            tmr_Launch_Nutrienten_Repopulate.Enabled = True
         Case Keys.Left, Keys.Right
            e.Handled = True
         Case Keys.Escape
            e.Handled = True
      End Select


   End Sub

   Private Sub uctl_lv_producten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uctl_lv_producten.Click

      ' A click may change the selected product, so the timer that refreshes the nutrients is
      ' restarted.
      tmr_Launch_Nutrienten_Repopulate.Enabled = True
   End Sub
   Private Sub uctl_lv_producten_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_producten.GotFocus
      ' Focus code 1 makes PaintFocus highlight the products header.
      Start_CurrentControlFocus = 1
      PaintFocus()
   End Sub
   '========================================================================================
   Private Sub Lv_Samenstelling_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uctl_lv_Samenstelling.DoubleClick
      'bewerkingsvenster oproepen
      If gfunc_Samenstelling_More_Than_One_Selected(uctl_lv_Samenstelling) = False _
         AndAlso gfunc_Samenstelling_Nothing_Selected(uctl_lv_Samenstelling) = False Then
         ' The quantity dialog opens only when exactly one composition row is selected, and focus
         ' returns to the list afterwards.
         gsub_Samenstelling_Dialoog_Hoeveelheid_Wijzigen(uctl_lv_Samenstelling, uctl_Lv_Nutrienten, lblStatLoader)
         uctl_lv_Samenstelling.Focus()
      End If

   End Sub
   '========================================================================================

End Class
