Partial Class frm_Start
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Start))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.uctl_lv_producten = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Producten = New System.Windows.Forms.ToolStrip()
        Me.tool_producttext = New System.Windows.Forms.ToolStripLabel()
        Me.txtProductSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.uctl_lv_Samenstelling = New TORVIBEX.cls_ListViewEditable()
        Me.tool_Samenstelling = New System.Windows.Forms.ToolStrip()
        Me.tool_dbtext = New System.Windows.Forms.ToolStripLabel()
        Me.uctl_lv_Rekenregels = New TORVIBEX.cls_ListViewEditable()
        Me.tool_regels = New System.Windows.Forms.ToolStrip()
        Me.tool_rekenmodeltext = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_Slow_Writer_Stats = New System.Windows.Forms.Label()
        Me.lblLoader = New System.Windows.Forms.Label()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.uctl_Lv_Nutrienten = New TORVIBEX.cls_ListViewEditable()
        Me.tool_nutrienten = New System.Windows.Forms.ToolStrip()
        Me.tool_nuttext = New System.Windows.Forms.ToolStripLabel()
        Me.txtNutrientSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.tmr_Launch_Nutrienten_Repopulate = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_Nutrienten_Slow_Writer = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_logo = New System.Windows.Forms.Timer(Me.components)
        Me.tmr_Default_Dataset_Loader = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLicence = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblBestandNaam = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblDatumTijdOptimalisatie = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatLoader = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stat_lbl_cache = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmr_logo_hide = New System.Windows.Forms.Timer(Me.components)
        Me.tool_mainmenu = New System.Windows.Forms.ToolStrip()
        Me.lblAbout = New System.Windows.Forms.ToolStripLabel()
        Me.tmr_WaitStateOFF = New System.Windows.Forms.Timer(Me.components)
        Me.cmStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SchemaLadenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrSendAHome = New System.Windows.Forms.Timer(Me.components)
        Me.print_Preview = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument_Samenstelling = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialogCommon = New System.Windows.Forms.PrintDialog()
        Me.cm_copyToMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cm_KopierenTabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_kopierenTabel_HTML_Alles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_HTML_zonder_Koppen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_HTML_Layout = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_CSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_CSV_Alles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_CSV_zonder_Koppen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_Kopieren_CSV_Aangepast = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_Tekst = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_Tekst_Alles = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_Tekst_zonder_Koppen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cm_KopierenTabel_Tekst_Layout = New System.Windows.Forms.ToolStripMenuItem()
        Me.pic_Logo = New System.Windows.Forms.PictureBox()
        Me.tool_new = New System.Windows.Forms.ToolStripButton()
        Me.tool_Werkblad_Properties = New System.Windows.Forms.ToolStripButton()
        Me.tool_open_worksheet = New System.Windows.Forms.ToolStripButton()
        Me.tool_save_worksheet = New System.Windows.Forms.ToolStripButton()
        Me.tool_save_as = New System.Windows.Forms.ToolStripButton()
        Me.tool_print = New System.Windows.Forms.ToolStripButton()
        Me.tool_CBCopy = New System.Windows.Forms.ToolStripButton()
        Me.tool_CBPaste = New System.Windows.Forms.ToolStripButton()
        Me.tool_CBCut = New System.Windows.Forms.ToolStripButton()
        Me.tool_exit = New System.Windows.Forms.ToolStripButton()
        Me.tool_info = New System.Windows.Forms.ToolStripButton()
        Me.tool_settings = New System.Windows.Forms.ToolStripButton()
        Me.tool_main_workflowall = New System.Windows.Forms.ToolStripButton()
        Me.tool_ToonAlleVelden = New System.Windows.Forms.ToolStripButton()
        Me.tool_VerborgenVelden = New System.Windows.Forms.ToolStripButton()
        Me.tool_zoom_Producten = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Producten_Nutrienten = New System.Windows.Forms.ToolStripButton()
        Me.tool_Product_AddToSamenstelling = New System.Windows.Forms.ToolStripButton()
        Me.tool_Reset = New System.Windows.Forms.ToolStripButton()
        Me.tool_Search = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Samenstelling = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Samenstelling_Rekenregels = New System.Windows.Forms.ToolStripButton()
        Me.tool_Samenstelling_Wijzigen = New System.Windows.Forms.ToolStripButton()
        Me.tool_recalc_minmax = New System.Windows.Forms.ToolStripButton()
        Me.tool_Printen_Samenstelling = New System.Windows.Forms.ToolStripButton()
        Me.tool_Samenstelling_Verwijderen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Samenstelling_SelecteerAlles = New System.Windows.Forms.ToolStripButton()
        Me.tool_samenstelling_movedn = New System.Windows.Forms.ToolStripButton()
        Me.tool_samenstelling_moveup = New System.Windows.Forms.ToolStripButton()
        Me.tool_lay = New System.Windows.Forms.ToolStripButton()
        Me.tool_RecalChangeMode = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Rekenregels = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Samenstelling_Rekenregels1 = New System.Windows.Forms.ToolStripButton()
        Me.tool_Optimalisatie_Wijzigen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Printen_Rekenregels = New System.Windows.Forms.ToolStripButton()
        Me.tool_Optimalisatie_Verwijderen = New System.Windows.Forms.ToolStripButton()
        Me.tool_Optimalisatie_Selecteer_Alles = New System.Windows.Forms.ToolStripButton()
        Me.tool_down_movedn = New System.Windows.Forms.ToolStripButton()
        Me.tool_regels_moveup = New System.Windows.Forms.ToolStripButton()
        Me.tool_Optimalisatie_OptimizeMin = New System.Windows.Forms.ToolStripButton()
        Me.tool_Optimalisatie_OptimizeMax = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Nutrienten = New System.Windows.Forms.ToolStripButton()
        Me.tool_Zoom_Producten_Nutrienten1 = New System.Windows.Forms.ToolStripButton()
        Me.tool_Regels_Add_Nutrient = New System.Windows.Forms.ToolStripButton()
        Me.tool_Nutrienten_Search_Reset = New System.Windows.Forms.ToolStripButton()
        Me.tool_Nutrienten_Search = New System.Windows.Forms.ToolStripButton()
        Me.VensterModesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Workflow_Volledig = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Workflow_Raadplegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Workflow_Samenstelling = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_PB_Standaard = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_PB_Boven = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_PB_Onder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_PB_Links = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_PB_Rechts = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchemaOplsaanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_ToonAlleKolommen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool_TerugzettenAlleKolommen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Database = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Configuratie = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Updaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_ModulesAankopen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_bevestigingscode_invoeren = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_LicentiesleutelInvoeren = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_OverDitProgramma = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmi_Aflsuiten = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.tool_Producten.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.tool_Samenstelling.SuspendLayout()
        Me.tool_regels.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.tool_nutrienten.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.tool_mainmenu.SuspendLayout()
        Me.cmStrip.SuspendLayout()
        Me.cm_copyToMenu.SuspendLayout()
        CType(Me.pic_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 56)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1725, 603)
        Me.SplitContainer1.SplitterDistance = 559
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 26
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.uctl_lv_producten)
        Me.SplitContainer3.Panel1.Controls.Add(Me.tool_Producten)
        Me.SplitContainer3.Panel1MinSize = 0
        Me.SplitContainer3.Panel2MinSize = 0
        Me.SplitContainer3.Size = New System.Drawing.Size(559, 603)
        Me.SplitContainer3.SplitterDistance = 574
        Me.SplitContainer3.TabIndex = 0
        '
        'uctl_lv_producten
        '
        Me.uctl_lv_producten.BackColor = System.Drawing.Color.LightSteelBlue
        Me.uctl_lv_producten.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_producten.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_producten.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_producten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_lv_producten.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_producten.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_producten.EnterDirection = 1
        Me.uctl_lv_producten.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_producten.FullRowSelect = True
        Me.uctl_lv_producten.GridColor = System.Drawing.Color.MidnightBlue
        Me.uctl_lv_producten.HideSelection = False
        Me.uctl_lv_producten.Location = New System.Drawing.Point(0, 39)
        Me.uctl_lv_producten.LockedBackColor = System.Drawing.Color.LightSteelBlue
        Me.uctl_lv_producten.LockedForeColor = System.Drawing.Color.MidnightBlue
        Me.uctl_lv_producten.LockedSelectionBackColor = System.Drawing.Color.SteelBlue
        Me.uctl_lv_producten.LockedSelectionCellBackColor = System.Drawing.Color.MidnightBlue
        Me.uctl_lv_producten.LockedSelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_producten.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_producten.MultiSelect = False
        Me.uctl_lv_producten.Name = "uctl_lv_producten"
        Me.uctl_lv_producten.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_producten.OwnerDraw = True
        Me.uctl_lv_producten.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.uctl_lv_producten.SelectionCellBackColor = System.Drawing.Color.MidnightBlue
        Me.uctl_lv_producten.SelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_producten.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_producten.ShowGrid = True
        Me.uctl_lv_producten.Size = New System.Drawing.Size(559, 535)
        Me.uctl_lv_producten.TabIndex = 31
        Me.uctl_lv_producten.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_producten.View = System.Windows.Forms.View.Details
        '
        'tool_Producten
        '
        Me.tool_Producten.BackColor = System.Drawing.Color.Silver
        Me.tool_Producten.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tool_Producten.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Producten.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_Producten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_zoom_Producten, Me.tool_Zoom_Producten_Nutrienten, Me.tool_Product_AddToSamenstelling, Me.tool_producttext, Me.tool_Reset, Me.tool_Search, Me.txtProductSearch, Me.ToolStripLabel2})
        Me.tool_Producten.Location = New System.Drawing.Point(0, 0)
        Me.tool_Producten.Name = "tool_Producten"
        Me.tool_Producten.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Producten.Size = New System.Drawing.Size(559, 39)
        Me.tool_Producten.TabIndex = 30
        Me.tool_Producten.Text = "ToolStrip1"
        '
        'tool_producttext
        '
        Me.tool_producttext.BackColor = System.Drawing.Color.Transparent
        Me.tool_producttext.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tool_producttext.ForeColor = System.Drawing.Color.Black
        Me.tool_producttext.Name = "tool_producttext"
        Me.tool_producttext.Size = New System.Drawing.Size(75, 36)
        Me.tool_producttext.Text = "Tabelnaam"
        '
        'txtProductSearch
        '
        Me.txtProductSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtProductSearch.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductSearch.Name = "txtProductSearch"
        Me.txtProductSearch.Size = New System.Drawing.Size(100, 39)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(59, 36)
        Me.ToolStripLabel2.Text = "Zoeken:"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Panel1MinSize = 0
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer2.Panel2MinSize = 0
        Me.SplitContainer2.Size = New System.Drawing.Size(1161, 603)
        Me.SplitContainer2.SplitterDistance = 598
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer8)
        Me.SplitContainer4.Panel1MinSize = 0
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer4.Panel2.Controls.Add(Me.lbl_Slow_Writer_Stats)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblLoader)
        Me.SplitContainer4.Panel2MinSize = 0
        Me.SplitContainer4.Size = New System.Drawing.Size(598, 603)
        Me.SplitContainer4.SplitterDistance = 574
        Me.SplitContainer4.TabIndex = 0
        '
        'SplitContainer8
        '
        Me.SplitContainer8.BackColor = System.Drawing.Color.Gray
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.uctl_lv_Samenstelling)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tool_Samenstelling)
        Me.SplitContainer8.Panel1MinSize = 0
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.uctl_lv_Rekenregels)
        Me.SplitContainer8.Panel2.Controls.Add(Me.tool_regels)
        Me.SplitContainer8.Panel2MinSize = 0
        Me.SplitContainer8.Size = New System.Drawing.Size(598, 574)
        Me.SplitContainer8.SplitterDistance = 287
        Me.SplitContainer8.SplitterWidth = 5
        Me.SplitContainer8.TabIndex = 1
        '
        'uctl_lv_Samenstelling
        '
        Me.uctl_lv_Samenstelling.BackColor = System.Drawing.Color.BurlyWood
        Me.uctl_lv_Samenstelling.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_Samenstelling.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_Samenstelling.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_Samenstelling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_lv_Samenstelling.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_Samenstelling.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Samenstelling.EnterDirection = 1
        Me.uctl_lv_Samenstelling.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_Samenstelling.ForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Samenstelling.FullRowSelect = True
        Me.uctl_lv_Samenstelling.GridColor = System.Drawing.Color.Maroon
        Me.uctl_lv_Samenstelling.HideSelection = False
        Me.uctl_lv_Samenstelling.Location = New System.Drawing.Point(0, 39)
        Me.uctl_lv_Samenstelling.LockedBackColor = System.Drawing.Color.BurlyWood
        Me.uctl_lv_Samenstelling.LockedForeColor = System.Drawing.Color.Maroon
        Me.uctl_lv_Samenstelling.LockedSelectionBackColor = System.Drawing.Color.Brown
        Me.uctl_lv_Samenstelling.LockedSelectionCellBackColor = System.Drawing.Color.Maroon
        Me.uctl_lv_Samenstelling.LockedSelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_Samenstelling.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Samenstelling.Name = "uctl_lv_Samenstelling"
        Me.uctl_lv_Samenstelling.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_Samenstelling.OwnerDraw = True
        Me.uctl_lv_Samenstelling.SelectionBackColor = System.Drawing.Color.Brown
        Me.uctl_lv_Samenstelling.SelectionCellBackColor = System.Drawing.Color.Maroon
        Me.uctl_lv_Samenstelling.SelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_Samenstelling.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Samenstelling.ShowGrid = True
        Me.uctl_lv_Samenstelling.Size = New System.Drawing.Size(598, 248)
        Me.uctl_lv_Samenstelling.TabIndex = 0
        Me.uctl_lv_Samenstelling.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_Samenstelling.View = System.Windows.Forms.View.Details
        '
        'tool_Samenstelling
        '
        Me.tool_Samenstelling.BackColor = System.Drawing.Color.Silver
        Me.tool_Samenstelling.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tool_Samenstelling.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_Samenstelling.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_Samenstelling.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Zoom_Samenstelling, Me.tool_Zoom_Samenstelling_Rekenregels, Me.tool_Samenstelling_Wijzigen, Me.tool_recalc_minmax, Me.tool_Printen_Samenstelling, Me.tool_Samenstelling_Verwijderen, Me.tool_dbtext, Me.tool_Samenstelling_SelecteerAlles, Me.tool_samenstelling_movedn, Me.tool_samenstelling_moveup, Me.tool_lay, Me.tool_RecalChangeMode})
        Me.tool_Samenstelling.Location = New System.Drawing.Point(0, 0)
        Me.tool_Samenstelling.Name = "tool_Samenstelling"
        Me.tool_Samenstelling.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_Samenstelling.Size = New System.Drawing.Size(598, 39)
        Me.tool_Samenstelling.TabIndex = 25
        '
        'tool_dbtext
        '
        Me.tool_dbtext.ForeColor = System.Drawing.Color.Black
        Me.tool_dbtext.Name = "tool_dbtext"
        Me.tool_dbtext.Size = New System.Drawing.Size(75, 36)
        Me.tool_dbtext.Text = "Tabelnaam"
        '
        'uctl_lv_Rekenregels
        '
        Me.uctl_lv_Rekenregels.BackColor = System.Drawing.Color.DarkKhaki
        Me.uctl_lv_Rekenregels.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_Rekenregels.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_Rekenregels.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_Rekenregels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_lv_Rekenregels.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_Rekenregels.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Rekenregels.EnterDirection = 1
        Me.uctl_lv_Rekenregels.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_Rekenregels.ForeColor = System.Drawing.Color.Black
        Me.uctl_lv_Rekenregels.FullRowSelect = True
        Me.uctl_lv_Rekenregels.GridColor = System.Drawing.Color.DarkOliveGreen
        Me.uctl_lv_Rekenregels.HideSelection = False
        Me.uctl_lv_Rekenregels.Location = New System.Drawing.Point(0, 39)
        Me.uctl_lv_Rekenregels.LockedBackColor = System.Drawing.Color.DarkKhaki
        Me.uctl_lv_Rekenregels.LockedForeColor = System.Drawing.Color.DarkGreen
        Me.uctl_lv_Rekenregels.LockedSelectionBackColor = System.Drawing.Color.Olive
        Me.uctl_lv_Rekenregels.LockedSelectionCellBackColor = System.Drawing.Color.DarkOliveGreen
        Me.uctl_lv_Rekenregels.LockedSelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_Rekenregels.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Rekenregels.Name = "uctl_lv_Rekenregels"
        Me.uctl_lv_Rekenregels.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_Rekenregels.OwnerDraw = True
        Me.uctl_lv_Rekenregels.SelectionBackColor = System.Drawing.Color.Olive
        Me.uctl_lv_Rekenregels.SelectionCellBackColor = System.Drawing.Color.DarkOliveGreen
        Me.uctl_lv_Rekenregels.SelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_lv_Rekenregels.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_Rekenregels.ShowGrid = True
        Me.uctl_lv_Rekenregels.Size = New System.Drawing.Size(598, 243)
        Me.uctl_lv_Rekenregels.TabIndex = 1
        Me.uctl_lv_Rekenregels.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_Rekenregels.View = System.Windows.Forms.View.Details
        '
        'tool_regels
        '
        Me.tool_regels.BackColor = System.Drawing.Color.Silver
        Me.tool_regels.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tool_regels.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_regels.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_regels.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Zoom_Rekenregels, Me.tool_Zoom_Samenstelling_Rekenregels1, Me.tool_Optimalisatie_Wijzigen, Me.tool_Printen_Rekenregels, Me.tool_Optimalisatie_Verwijderen, Me.tool_rekenmodeltext, Me.tool_Optimalisatie_Selecteer_Alles, Me.tool_down_movedn, Me.tool_regels_moveup, Me.tool_Optimalisatie_OptimizeMin, Me.tool_Optimalisatie_OptimizeMax})
        Me.tool_regels.Location = New System.Drawing.Point(0, 0)
        Me.tool_regels.Name = "tool_regels"
        Me.tool_regels.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_regels.Size = New System.Drawing.Size(598, 39)
        Me.tool_regels.TabIndex = 31
        Me.tool_regels.Text = "ToolStrip3"
        '
        'tool_rekenmodeltext
        '
        Me.tool_rekenmodeltext.ForeColor = System.Drawing.Color.Black
        Me.tool_rekenmodeltext.Name = "tool_rekenmodeltext"
        Me.tool_rekenmodeltext.Size = New System.Drawing.Size(75, 36)
        Me.tool_rekenmodeltext.Text = "Tabelnaam"
        '
        'lbl_Slow_Writer_Stats
        '
        Me.lbl_Slow_Writer_Stats.AutoSize = True
        Me.lbl_Slow_Writer_Stats.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Slow_Writer_Stats.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lbl_Slow_Writer_Stats.Location = New System.Drawing.Point(32, 35)
        Me.lbl_Slow_Writer_Stats.Name = "lbl_Slow_Writer_Stats"
        Me.lbl_Slow_Writer_Stats.Size = New System.Drawing.Size(49, 14)
        Me.lbl_Slow_Writer_Stats.TabIndex = 30
        Me.lbl_Slow_Writer_Stats.Text = "Listen..."
        '
        'lblLoader
        '
        Me.lblLoader.AutoSize = True
        Me.lblLoader.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoader.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblLoader.Location = New System.Drawing.Point(130, 35)
        Me.lblLoader.Name = "lblLoader"
        Me.lblLoader.Size = New System.Drawing.Size(49, 14)
        Me.lblLoader.TabIndex = 32
        Me.lblLoader.Text = "Laden..."
        Me.lblLoader.Visible = False
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.uctl_Lv_Nutrienten)
        Me.SplitContainer5.Panel1.Controls.Add(Me.tool_nutrienten)
        Me.SplitContainer5.Panel1MinSize = 0
        Me.SplitContainer5.Panel2MinSize = 0
        Me.SplitContainer5.Size = New System.Drawing.Size(558, 603)
        Me.SplitContainer5.SplitterDistance = 574
        Me.SplitContainer5.TabIndex = 0
        '
        'uctl_Lv_Nutrienten
        '
        Me.uctl_Lv_Nutrienten.BackColor = System.Drawing.Color.Thistle
        Me.uctl_Lv_Nutrienten.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_Lv_Nutrienten.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_Lv_Nutrienten.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_Lv_Nutrienten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uctl_Lv_Nutrienten.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_Lv_Nutrienten.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_Lv_Nutrienten.EnterDirection = 1
        Me.uctl_Lv_Nutrienten.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_Lv_Nutrienten.ForeColor = System.Drawing.Color.Black
        Me.uctl_Lv_Nutrienten.FullRowSelect = True
        Me.uctl_Lv_Nutrienten.GridColor = System.Drawing.Color.DarkViolet
        Me.uctl_Lv_Nutrienten.HideSelection = False
        Me.uctl_Lv_Nutrienten.Location = New System.Drawing.Point(0, 39)
        Me.uctl_Lv_Nutrienten.LockedBackColor = System.Drawing.Color.Thistle
        Me.uctl_Lv_Nutrienten.LockedForeColor = System.Drawing.Color.Purple
        Me.uctl_Lv_Nutrienten.LockedSelectionBackColor = System.Drawing.Color.MediumOrchid
        Me.uctl_Lv_Nutrienten.LockedSelectionCellBackColor = System.Drawing.Color.DarkViolet
        Me.uctl_Lv_Nutrienten.LockedSelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_Lv_Nutrienten.LockedSelectionForeColor = System.Drawing.Color.White
        Me.uctl_Lv_Nutrienten.Name = "uctl_Lv_Nutrienten"
        Me.uctl_Lv_Nutrienten.NoEdit = New Boolean(1024) {}
        Me.uctl_Lv_Nutrienten.OwnerDraw = True
        Me.uctl_Lv_Nutrienten.SelectionBackColor = System.Drawing.Color.MediumOrchid
        Me.uctl_Lv_Nutrienten.SelectionCellBackColor = System.Drawing.Color.DarkViolet
        Me.uctl_Lv_Nutrienten.SelectionCellForeColor = System.Drawing.Color.Gold
        Me.uctl_Lv_Nutrienten.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_Lv_Nutrienten.ShowGrid = True
        Me.uctl_Lv_Nutrienten.Size = New System.Drawing.Size(558, 535)
        Me.uctl_Lv_Nutrienten.TabIndex = 32
        Me.uctl_Lv_Nutrienten.UseCompatibleStateImageBehavior = False
        Me.uctl_Lv_Nutrienten.View = System.Windows.Forms.View.Details
        '
        'tool_nutrienten
        '
        Me.tool_nutrienten.BackColor = System.Drawing.Color.Silver
        Me.tool_nutrienten.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tool_nutrienten.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_nutrienten.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_nutrienten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_Zoom_Nutrienten, Me.tool_Zoom_Producten_Nutrienten1, Me.tool_Regels_Add_Nutrient, Me.tool_nuttext, Me.tool_Nutrienten_Search_Reset, Me.tool_Nutrienten_Search, Me.txtNutrientSearch, Me.ToolStripLabel3})
        Me.tool_nutrienten.Location = New System.Drawing.Point(0, 0)
        Me.tool_nutrienten.Name = "tool_nutrienten"
        Me.tool_nutrienten.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_nutrienten.Size = New System.Drawing.Size(558, 39)
        Me.tool_nutrienten.TabIndex = 31
        Me.tool_nutrienten.Text = "ToolStrip2"
        '
        'tool_nuttext
        '
        Me.tool_nuttext.ForeColor = System.Drawing.Color.Black
        Me.tool_nuttext.Name = "tool_nuttext"
        Me.tool_nuttext.Size = New System.Drawing.Size(75, 36)
        Me.tool_nuttext.Text = "Tabelnaam"
        '
        'txtNutrientSearch
        '
        Me.txtNutrientSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtNutrientSearch.Name = "txtNutrientSearch"
        Me.txtNutrientSearch.Size = New System.Drawing.Size(100, 39)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(59, 36)
        Me.ToolStripLabel3.Text = "Zoeken:"
        '
        'tmr_Launch_Nutrienten_Repopulate
        '
        Me.tmr_Launch_Nutrienten_Repopulate.Interval = 50
        '
        'tmr_Nutrienten_Slow_Writer
        '
        Me.tmr_Nutrienten_Slow_Writer.Enabled = True
        Me.tmr_Nutrienten_Slow_Writer.Interval = 250
        '
        'tmr_logo
        '
        Me.tmr_logo.Enabled = True
        Me.tmr_logo.Interval = 500
        '
        'tmr_Default_Dataset_Loader
        '
        Me.tmr_Default_Dataset_Loader.Enabled = True
        Me.tmr_Default_Dataset_Loader.Interval = 500
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3, Me.lblLicence, Me.ToolStripStatusLabel2, Me.lblBestandNaam, Me.ToolStripStatusLabel1, Me.lblDatumTijdOptimalisatie, Me.lblStatLoader, Me.stat_lbl_cache})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 692)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1774, 22)
        Me.StatusStrip1.TabIndex = 37
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(51, 17)
        Me.ToolStripStatusLabel3.Text = "Licentie:"
        '
        'lblLicence
        '
        Me.lblLicence.BackColor = System.Drawing.Color.Gainsboro
        Me.lblLicence.Name = "lblLicence"
        Me.lblLicence.Size = New System.Drawing.Size(49, 17)
        Me.lblLicence.Text = "EduFree"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(52, 17)
        Me.ToolStripStatusLabel2.Text = "Bestand:"
        '
        'lblBestandNaam
        '
        Me.lblBestandNaam.BackColor = System.Drawing.Color.Gainsboro
        Me.lblBestandNaam.Name = "lblBestandNaam"
        Me.lblBestandNaam.Size = New System.Drawing.Size(93, 17)
        Me.lblBestandNaam.Text = "Niet opgeslagen"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(113, 17)
        Me.ToolStripStatusLabel1.Text = "Status optimalisatie:"
        '
        'lblDatumTijdOptimalisatie
        '
        Me.lblDatumTijdOptimalisatie.BackColor = System.Drawing.Color.Gainsboro
        Me.lblDatumTijdOptimalisatie.Name = "lblDatumTijdOptimalisatie"
        Me.lblDatumTijdOptimalisatie.Size = New System.Drawing.Size(105, 17)
        Me.lblDatumTijdOptimalisatie.Text = "Geen optimalisatie"
        '
        'lblStatLoader
        '
        Me.lblStatLoader.BackColor = System.Drawing.Color.DarkGray
        Me.lblStatLoader.ForeColor = System.Drawing.Color.Black
        Me.lblStatLoader.Name = "lblStatLoader"
        Me.lblStatLoader.Size = New System.Drawing.Size(39, 17)
        Me.lblStatLoader.Text = "Status"
        '
        'stat_lbl_cache
        '
        Me.stat_lbl_cache.ForeColor = System.Drawing.Color.White
        Me.stat_lbl_cache.Name = "stat_lbl_cache"
        Me.stat_lbl_cache.Size = New System.Drawing.Size(13, 17)
        Me.stat_lbl_cache.Text = "0"
        Me.stat_lbl_cache.Visible = False
        '
        'tmr_logo_hide
        '
        Me.tmr_logo_hide.Enabled = True
        Me.tmr_logo_hide.Interval = 3000
        '
        'tool_mainmenu
        '
        Me.tool_mainmenu.BackColor = System.Drawing.Color.White
        Me.tool_mainmenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool_mainmenu.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tool_mainmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tool_new, Me.tool_Werkblad_Properties, Me.tool_open_worksheet, Me.tool_save_worksheet, Me.tool_save_as, Me.tool_print, Me.tool_CBCopy, Me.tool_CBPaste, Me.tool_CBCut, Me.lblAbout, Me.tool_exit, Me.tool_info, Me.tool_settings, Me.tool_main_workflowall, Me.tool_ToonAlleVelden, Me.tool_VerborgenVelden})
        Me.tool_mainmenu.Location = New System.Drawing.Point(0, 0)
        Me.tool_mainmenu.Name = "tool_mainmenu"
        Me.tool_mainmenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tool_mainmenu.Size = New System.Drawing.Size(1774, 39)
        Me.tool_mainmenu.TabIndex = 38
        Me.tool_mainmenu.Text = "ToolStrip1"
        '
        'lblAbout
        '
        Me.lblAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(55, 36)
        Me.lblAbout.Text = "                "
        '
        'tmr_WaitStateOFF
        '
        '
        'cmStrip
        '
        Me.cmStrip.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.cmStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchemaLadenToolStripMenuItem, Me.VensterModesToolStripMenuItem, Me.cmi_Database, Me.cmi_Configuratie, Me.cmi_Updaten, Me.cmi_ModulesAankopen, Me.cmi_bevestigingscode_invoeren, Me.cmi_LicentiesleutelInvoeren, Me.cmi_OverDitProgramma, Me.cmi_Aflsuiten})
        Me.cmStrip.Name = "cmStrip"
        Me.cmStrip.Size = New System.Drawing.Size(261, 384)
        '
        'SchemaLadenToolStripMenuItem
        '
        Me.SchemaLadenToolStripMenuItem.Name = "SchemaLadenToolStripMenuItem"
        Me.SchemaLadenToolStripMenuItem.Size = New System.Drawing.Size(260, 38)
        Me.SchemaLadenToolStripMenuItem.Text = "Schema"
        Me.SchemaLadenToolStripMenuItem.Visible = False
        '
        'tmrSendAHome
        '
        Me.tmrSendAHome.Interval = 250
        '
        'print_Preview
        '
        Me.print_Preview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.print_Preview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.print_Preview.ClientSize = New System.Drawing.Size(400, 300)
        Me.print_Preview.Enabled = True
        Me.print_Preview.Icon = CType(resources.GetObject("print_Preview.Icon"), System.Drawing.Icon)
        Me.print_Preview.Name = "print_Preveiw_Samenstelling"
        Me.print_Preview.Visible = False
        '
        'PrintDocument_Samenstelling
        '
        '
        'PrintDialogCommon
        '
        Me.PrintDialogCommon.UseEXDialog = True
        '
        'cm_copyToMenu
        '
        Me.cm_copyToMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_KopierenTabel, Me.cm_KopierenTabel_CSV, Me.cm_KopierenTabel_Tekst})
        Me.cm_copyToMenu.Name = "cm_copyToMenu"
        Me.cm_copyToMenu.Size = New System.Drawing.Size(158, 70)
        '
        'cm_KopierenTabel
        '
        Me.cm_KopierenTabel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_kopierenTabel_HTML_Alles, Me.cm_KopierenTabel_HTML_zonder_Koppen, Me.cm_KopierenTabel_HTML_Layout})
        Me.cm_KopierenTabel.Name = "cm_KopierenTabel"
        Me.cm_KopierenTabel.Size = New System.Drawing.Size(157, 22)
        Me.cm_KopierenTabel.Text = "Kopiëren HTML"
        '
        'cm_kopierenTabel_HTML_Alles
        '
        Me.cm_kopierenTabel_HTML_Alles.Name = "cm_kopierenTabel_HTML_Alles"
        Me.cm_kopierenTabel_HTML_Alles.Size = New System.Drawing.Size(237, 22)
        Me.cm_kopierenTabel_HTML_Alles.Text = "Alle kolommen met koppen"
        '
        'cm_KopierenTabel_HTML_zonder_Koppen
        '
        Me.cm_KopierenTabel_HTML_zonder_Koppen.Name = "cm_KopierenTabel_HTML_zonder_Koppen"
        Me.cm_KopierenTabel_HTML_zonder_Koppen.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_HTML_zonder_Koppen.Text = "Alle kolommen zonder koppen"
        '
        'cm_KopierenTabel_HTML_Layout
        '
        Me.cm_KopierenTabel_HTML_Layout.Name = "cm_KopierenTabel_HTML_Layout"
        Me.cm_KopierenTabel_HTML_Layout.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_HTML_Layout.Text = "Aangepaste layout"
        '
        'cm_KopierenTabel_CSV
        '
        Me.cm_KopierenTabel_CSV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_KopierenTabel_CSV_Alles, Me.cm_KopierenTabel_CSV_zonder_Koppen, Me.cm_Kopieren_CSV_Aangepast})
        Me.cm_KopierenTabel_CSV.Name = "cm_KopierenTabel_CSV"
        Me.cm_KopierenTabel_CSV.Size = New System.Drawing.Size(157, 22)
        Me.cm_KopierenTabel_CSV.Text = "Kopiëren CSV"
        '
        'cm_KopierenTabel_CSV_Alles
        '
        Me.cm_KopierenTabel_CSV_Alles.Name = "cm_KopierenTabel_CSV_Alles"
        Me.cm_KopierenTabel_CSV_Alles.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_CSV_Alles.Text = "Alle kolommen met koppen"
        '
        'cm_KopierenTabel_CSV_zonder_Koppen
        '
        Me.cm_KopierenTabel_CSV_zonder_Koppen.Name = "cm_KopierenTabel_CSV_zonder_Koppen"
        Me.cm_KopierenTabel_CSV_zonder_Koppen.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_CSV_zonder_Koppen.Text = "Alle kolommen zonder koppen"
        '
        'cm_Kopieren_CSV_Aangepast
        '
        Me.cm_Kopieren_CSV_Aangepast.Name = "cm_Kopieren_CSV_Aangepast"
        Me.cm_Kopieren_CSV_Aangepast.Size = New System.Drawing.Size(237, 22)
        Me.cm_Kopieren_CSV_Aangepast.Text = "Aangepaste layout"
        '
        'cm_KopierenTabel_Tekst
        '
        Me.cm_KopierenTabel_Tekst.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cm_KopierenTabel_Tekst_Alles, Me.cm_KopierenTabel_Tekst_zonder_Koppen, Me.cm_KopierenTabel_Tekst_Layout})
        Me.cm_KopierenTabel_Tekst.Name = "cm_KopierenTabel_Tekst"
        Me.cm_KopierenTabel_Tekst.Size = New System.Drawing.Size(157, 22)
        Me.cm_KopierenTabel_Tekst.Text = "Kopieren tekst"
        '
        'cm_KopierenTabel_Tekst_Alles
        '
        Me.cm_KopierenTabel_Tekst_Alles.Name = "cm_KopierenTabel_Tekst_Alles"
        Me.cm_KopierenTabel_Tekst_Alles.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_Tekst_Alles.Text = "Alle kolommen met koppen"
        '
        'cm_KopierenTabel_Tekst_zonder_Koppen
        '
        Me.cm_KopierenTabel_Tekst_zonder_Koppen.Name = "cm_KopierenTabel_Tekst_zonder_Koppen"
        Me.cm_KopierenTabel_Tekst_zonder_Koppen.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_Tekst_zonder_Koppen.Text = "Alle kolommen zonder koppen"
        '
        'cm_KopierenTabel_Tekst_Layout
        '
        Me.cm_KopierenTabel_Tekst_Layout.Name = "cm_KopierenTabel_Tekst_Layout"
        Me.cm_KopierenTabel_Tekst_Layout.Size = New System.Drawing.Size(237, 22)
        Me.cm_KopierenTabel_Tekst_Layout.Text = "Aangepaste layout"
        '
        'pic_Logo
        '
        Me.pic_Logo.Image = My.Resources.Resources.origneel_logo_prireza
        Me.pic_Logo.Location = New System.Drawing.Point(594, -133)
        Me.pic_Logo.Name = "pic_Logo"
        Me.pic_Logo.Size = New System.Drawing.Size(182, 182)
        Me.pic_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_Logo.TabIndex = 34
        Me.pic_Logo.TabStop = False
        '
        'tool_new
        '
        Me.tool_new.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_new.Image = CType(resources.GetObject("tool_new.Image"), System.Drawing.Image)
        Me.tool_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_new.Name = "tool_new"
        Me.tool_new.Size = New System.Drawing.Size(36, 36)
        Me.tool_new.Text = "Nieuw werkblad"
        Me.tool_new.ToolTipText = "Nieuw werkblad"
        '
        'tool_Werkblad_Properties
        '
        Me.tool_Werkblad_Properties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Werkblad_Properties.Image = CType(resources.GetObject("tool_Werkblad_Properties.Image"), System.Drawing.Image)
        Me.tool_Werkblad_Properties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Werkblad_Properties.Name = "tool_Werkblad_Properties"
        Me.tool_Werkblad_Properties.Size = New System.Drawing.Size(36, 36)
        Me.tool_Werkblad_Properties.Text = "Werkblad eigenschappen"
        '
        'tool_open_worksheet
        '
        Me.tool_open_worksheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_open_worksheet.Image = CType(resources.GetObject("tool_open_worksheet.Image"), System.Drawing.Image)
        Me.tool_open_worksheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_open_worksheet.Name = "tool_open_worksheet"
        Me.tool_open_worksheet.Size = New System.Drawing.Size(36, 36)
        Me.tool_open_worksheet.Text = "Openen werkblad"
        Me.tool_open_worksheet.ToolTipText = "Openen werkblad"
        '
        'tool_save_worksheet
        '
        Me.tool_save_worksheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_save_worksheet.Image = CType(resources.GetObject("tool_save_worksheet.Image"), System.Drawing.Image)
        Me.tool_save_worksheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_save_worksheet.Name = "tool_save_worksheet"
        Me.tool_save_worksheet.Size = New System.Drawing.Size(36, 36)
        Me.tool_save_worksheet.Text = "Werkblad opslaan"
        Me.tool_save_worksheet.ToolTipText = "Werkblad opslaan"
        '
        'tool_save_as
        '
        Me.tool_save_as.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_save_as.Image = CType(resources.GetObject("tool_save_as.Image"), System.Drawing.Image)
        Me.tool_save_as.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_save_as.Name = "tool_save_as"
        Me.tool_save_as.Size = New System.Drawing.Size(36, 36)
        Me.tool_save_as.Text = "Werkblad opslaan als"
        Me.tool_save_as.ToolTipText = "Werkblad opslaan als"
        '
        'tool_print
        '
        Me.tool_print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_print.Image = CType(resources.GetObject("tool_print.Image"), System.Drawing.Image)
        Me.tool_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_print.Name = "tool_print"
        Me.tool_print.Size = New System.Drawing.Size(36, 36)
        Me.tool_print.Text = "Werkblad afdrukken"
        Me.tool_print.ToolTipText = "Werkblad afdrukken"
        '
        'tool_CBCopy
        '
        Me.tool_CBCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBCopy.Image = CType(resources.GetObject("tool_CBCopy.Image"), System.Drawing.Image)
        Me.tool_CBCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBCopy.Name = "tool_CBCopy"
        Me.tool_CBCopy.Size = New System.Drawing.Size(36, 36)
        Me.tool_CBCopy.Text = "Kopiëren (Ctrl+Plus)"
        Me.tool_CBCopy.Visible = False
        '
        'tool_CBPaste
        '
        Me.tool_CBPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBPaste.Image = CType(resources.GetObject("tool_CBPaste.Image"), System.Drawing.Image)
        Me.tool_CBPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBPaste.Name = "tool_CBPaste"
        Me.tool_CBPaste.Size = New System.Drawing.Size(36, 36)
        Me.tool_CBPaste.Text = "Plakken (Ctrl+Enter)"
        Me.tool_CBPaste.Visible = False
        '
        'tool_CBCut
        '
        Me.tool_CBCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_CBCut.Image = CType(resources.GetObject("tool_CBCut.Image"), System.Drawing.Image)
        Me.tool_CBCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_CBCut.Name = "tool_CBCut"
        Me.tool_CBCut.Size = New System.Drawing.Size(36, 36)
        Me.tool_CBCut.Text = "Knippen (Ctrl+Min)"
        Me.tool_CBCut.Visible = False
        '
        'tool_exit
        '
        Me.tool_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_exit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_exit.Image = CType(resources.GetObject("tool_exit.Image"), System.Drawing.Image)
        Me.tool_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_exit.Name = "tool_exit"
        Me.tool_exit.Size = New System.Drawing.Size(36, 36)
        Me.tool_exit.Text = "Programma afsluiten"
        Me.tool_exit.ToolTipText = "Programma afsluiten"
        '
        'tool_info
        '
        Me.tool_info.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_info.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_info.Image = CType(resources.GetObject("tool_info.Image"), System.Drawing.Image)
        Me.tool_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_info.Name = "tool_info"
        Me.tool_info.Size = New System.Drawing.Size(36, 36)
        Me.tool_info.Text = "Over dit programma"
        Me.tool_info.ToolTipText = "Over dit programma"
        '
        'tool_settings
        '
        Me.tool_settings.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_settings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_settings.Image = CType(resources.GetObject("tool_settings.Image"), System.Drawing.Image)
        Me.tool_settings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_settings.Name = "tool_settings"
        Me.tool_settings.Size = New System.Drawing.Size(36, 36)
        Me.tool_settings.Text = "Instellingen"
        Me.tool_settings.ToolTipText = "Instellingen"
        '
        'tool_main_workflowall
        '
        Me.tool_main_workflowall.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_main_workflowall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_main_workflowall.Image = CType(resources.GetObject("tool_main_workflowall.Image"), System.Drawing.Image)
        Me.tool_main_workflowall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_main_workflowall.Name = "tool_main_workflowall"
        Me.tool_main_workflowall.Size = New System.Drawing.Size(36, 36)
        Me.tool_main_workflowall.Text = "ToolStripButton1"
        Me.tool_main_workflowall.ToolTipText = "Toon volledige workflow"
        '
        'tool_ToonAlleVelden
        '
        Me.tool_ToonAlleVelden.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_ToonAlleVelden.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_ToonAlleVelden.Image = CType(resources.GetObject("tool_ToonAlleVelden.Image"), System.Drawing.Image)
        Me.tool_ToonAlleVelden.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_ToonAlleVelden.Name = "tool_ToonAlleVelden"
        Me.tool_ToonAlleVelden.Size = New System.Drawing.Size(36, 36)
        Me.tool_ToonAlleVelden.Text = "ToolStripButton1"
        Me.tool_ToonAlleVelden.ToolTipText = "Alle kolommen tonen"
        '
        'tool_VerborgenVelden
        '
        Me.tool_VerborgenVelden.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_VerborgenVelden.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_VerborgenVelden.Image = CType(resources.GetObject("tool_VerborgenVelden.Image"), System.Drawing.Image)
        Me.tool_VerborgenVelden.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_VerborgenVelden.Name = "tool_VerborgenVelden"
        Me.tool_VerborgenVelden.Size = New System.Drawing.Size(36, 36)
        Me.tool_VerborgenVelden.Text = "ToolStripButton1"
        Me.tool_VerborgenVelden.ToolTipText = "Getoonde verborgen kolommen verbergen"
        Me.tool_VerborgenVelden.Visible = False
        '
        'tool_zoom_Producten
        '
        Me.tool_zoom_Producten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_zoom_Producten.Image = CType(resources.GetObject("tool_zoom_Producten.Image"), System.Drawing.Image)
        Me.tool_zoom_Producten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_zoom_Producten.Name = "tool_zoom_Producten"
        Me.tool_zoom_Producten.Size = New System.Drawing.Size(36, 36)
        Me.tool_zoom_Producten.Text = "Zoom producten"
        '
        'tool_Zoom_Producten_Nutrienten
        '
        Me.tool_Zoom_Producten_Nutrienten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Producten_Nutrienten.Image = CType(resources.GetObject("tool_Zoom_Producten_Nutrienten.Image"), System.Drawing.Image)
        Me.tool_Zoom_Producten_Nutrienten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Producten_Nutrienten.Name = "tool_Zoom_Producten_Nutrienten"
        Me.tool_Zoom_Producten_Nutrienten.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Producten_Nutrienten.Text = "Zoom Producten en Nutrienten"
        Me.tool_Zoom_Producten_Nutrienten.ToolTipText = "Zoom producten en nutriënten"
        '
        'tool_Product_AddToSamenstelling
        '
        Me.tool_Product_AddToSamenstelling.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Product_AddToSamenstelling.Image = CType(resources.GetObject("tool_Product_AddToSamenstelling.Image"), System.Drawing.Image)
        Me.tool_Product_AddToSamenstelling.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Product_AddToSamenstelling.Name = "tool_Product_AddToSamenstelling"
        Me.tool_Product_AddToSamenstelling.Size = New System.Drawing.Size(36, 36)
        Me.tool_Product_AddToSamenstelling.Text = "ToolStripButton2"
        Me.tool_Product_AddToSamenstelling.ToolTipText = "Voeg product toe aan samenstelling"
        '
        'tool_Reset
        '
        Me.tool_Reset.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Reset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Reset.Image = CType(resources.GetObject("tool_Reset.Image"), System.Drawing.Image)
        Me.tool_Reset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Reset.Name = "tool_Reset"
        Me.tool_Reset.Size = New System.Drawing.Size(36, 36)
        Me.tool_Reset.Text = "Zoekfilter uitzetten"
        Me.tool_Reset.ToolTipText = "Zoekfilter uitzetten"
        '
        'tool_Search
        '
        Me.tool_Search.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Search.Image = CType(resources.GetObject("tool_Search.Image"), System.Drawing.Image)
        Me.tool_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Search.Name = "tool_Search"
        Me.tool_Search.Size = New System.Drawing.Size(36, 36)
        Me.tool_Search.Text = "Stel zoekfilter in"
        Me.tool_Search.ToolTipText = "Stel zoekfilter in"
        '
        'tool_Zoom_Samenstelling
        '
        Me.tool_Zoom_Samenstelling.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Samenstelling.Image = CType(resources.GetObject("tool_Zoom_Samenstelling.Image"), System.Drawing.Image)
        Me.tool_Zoom_Samenstelling.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Samenstelling.Name = "tool_Zoom_Samenstelling"
        Me.tool_Zoom_Samenstelling.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Samenstelling.Text = "Zoom Samenstelling"
        Me.tool_Zoom_Samenstelling.ToolTipText = "Zoom samenstelling"
        '
        'tool_Zoom_Samenstelling_Rekenregels
        '
        Me.tool_Zoom_Samenstelling_Rekenregels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Samenstelling_Rekenregels.Image = CType(resources.GetObject("tool_Zoom_Samenstelling_Rekenregels.Image"), System.Drawing.Image)
        Me.tool_Zoom_Samenstelling_Rekenregels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Samenstelling_Rekenregels.Name = "tool_Zoom_Samenstelling_Rekenregels"
        Me.tool_Zoom_Samenstelling_Rekenregels.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Samenstelling_Rekenregels.Text = "Zoom samenstelling en macronutriënten"
        Me.tool_Zoom_Samenstelling_Rekenregels.ToolTipText = "Zoom samenstelling en macronutriënten"
        '
        'tool_Samenstelling_Wijzigen
        '
        Me.tool_Samenstelling_Wijzigen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Samenstelling_Wijzigen.Image = CType(resources.GetObject("tool_Samenstelling_Wijzigen.Image"), System.Drawing.Image)
        Me.tool_Samenstelling_Wijzigen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Samenstelling_Wijzigen.Name = "tool_Samenstelling_Wijzigen"
        Me.tool_Samenstelling_Wijzigen.Size = New System.Drawing.Size(36, 36)
        Me.tool_Samenstelling_Wijzigen.Text = "W"
        Me.tool_Samenstelling_Wijzigen.ToolTipText = "Wijzig regel (Enter)"
        '
        'tool_recalc_minmax
        '
        Me.tool_recalc_minmax.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_recalc_minmax.Image = CType(resources.GetObject("tool_recalc_minmax.Image"), System.Drawing.Image)
        Me.tool_recalc_minmax.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_recalc_minmax.Name = "tool_recalc_minmax"
        Me.tool_recalc_minmax.Size = New System.Drawing.Size(36, 36)
        Me.tool_recalc_minmax.Text = "Invoer kolommen berekenen"
        '
        'tool_Printen_Samenstelling
        '
        Me.tool_Printen_Samenstelling.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Printen_Samenstelling.Image = CType(resources.GetObject("tool_Printen_Samenstelling.Image"), System.Drawing.Image)
        Me.tool_Printen_Samenstelling.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Printen_Samenstelling.Name = "tool_Printen_Samenstelling"
        Me.tool_Printen_Samenstelling.Size = New System.Drawing.Size(36, 36)
        Me.tool_Printen_Samenstelling.Text = "Samenstelling afdrukken"
        '
        'tool_Samenstelling_Verwijderen
        '
        Me.tool_Samenstelling_Verwijderen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Samenstelling_Verwijderen.Image = CType(resources.GetObject("tool_Samenstelling_Verwijderen.Image"), System.Drawing.Image)
        Me.tool_Samenstelling_Verwijderen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Samenstelling_Verwijderen.Name = "tool_Samenstelling_Verwijderen"
        Me.tool_Samenstelling_Verwijderen.Size = New System.Drawing.Size(36, 36)
        Me.tool_Samenstelling_Verwijderen.Text = "X"
        Me.tool_Samenstelling_Verwijderen.ToolTipText = "Selectie verwijderen"
        '
        'tool_Samenstelling_SelecteerAlles
        '
        Me.tool_Samenstelling_SelecteerAlles.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Samenstelling_SelecteerAlles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Samenstelling_SelecteerAlles.Image = CType(resources.GetObject("tool_Samenstelling_SelecteerAlles.Image"), System.Drawing.Image)
        Me.tool_Samenstelling_SelecteerAlles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Samenstelling_SelecteerAlles.Name = "tool_Samenstelling_SelecteerAlles"
        Me.tool_Samenstelling_SelecteerAlles.Size = New System.Drawing.Size(36, 36)
        Me.tool_Samenstelling_SelecteerAlles.Text = "A"
        Me.tool_Samenstelling_SelecteerAlles.ToolTipText = "Alles selecteren"
        '
        'tool_samenstelling_movedn
        '
        Me.tool_samenstelling_movedn.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_samenstelling_movedn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_samenstelling_movedn.Image = CType(resources.GetObject("tool_samenstelling_movedn.Image"), System.Drawing.Image)
        Me.tool_samenstelling_movedn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_samenstelling_movedn.Name = "tool_samenstelling_movedn"
        Me.tool_samenstelling_movedn.Size = New System.Drawing.Size(36, 36)
        Me.tool_samenstelling_movedn.Text = "Regel omlaag verplaatsen"
        Me.tool_samenstelling_movedn.ToolTipText = "Regel omlaag verplaatsen"
        '
        'tool_samenstelling_moveup
        '
        Me.tool_samenstelling_moveup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_samenstelling_moveup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_samenstelling_moveup.Image = CType(resources.GetObject("tool_samenstelling_moveup.Image"), System.Drawing.Image)
        Me.tool_samenstelling_moveup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_samenstelling_moveup.Name = "tool_samenstelling_moveup"
        Me.tool_samenstelling_moveup.Size = New System.Drawing.Size(36, 36)
        Me.tool_samenstelling_moveup.Text = "Regel omhoog verplaatsen"
        Me.tool_samenstelling_moveup.ToolTipText = "Regel omhoog verplaatsen"
        '
        'tool_lay
        '
        Me.tool_lay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_lay.Image = CType(resources.GetObject("tool_lay.Image"), System.Drawing.Image)
        Me.tool_lay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_lay.Name = "tool_lay"
        Me.tool_lay.Size = New System.Drawing.Size(36, 36)
        Me.tool_lay.Text = "ToolStripButton1"
        Me.tool_lay.Visible = False
        '
        'tool_RecalChangeMode
        '
        Me.tool_RecalChangeMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_RecalChangeMode.Image = CType(resources.GetObject("tool_RecalChangeMode.Image"), System.Drawing.Image)
        Me.tool_RecalChangeMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_RecalChangeMode.Name = "tool_RecalChangeMode"
        Me.tool_RecalChangeMode.Size = New System.Drawing.Size(36, 36)
        Me.tool_RecalChangeMode.Text = "ToolStripButton1"
        Me.tool_RecalChangeMode.Visible = False
        '
        'tool_Zoom_Rekenregels
        '
        Me.tool_Zoom_Rekenregels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Rekenregels.Image = CType(resources.GetObject("tool_Zoom_Rekenregels.Image"), System.Drawing.Image)
        Me.tool_Zoom_Rekenregels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Rekenregels.Name = "tool_Zoom_Rekenregels"
        Me.tool_Zoom_Rekenregels.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Rekenregels.Text = "Zoom macronutriënten"
        Me.tool_Zoom_Rekenregels.ToolTipText = "Zoom macronutriënten"
        '
        'tool_Zoom_Samenstelling_Rekenregels1
        '
        Me.tool_Zoom_Samenstelling_Rekenregels1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Samenstelling_Rekenregels1.Image = CType(resources.GetObject("tool_Zoom_Samenstelling_Rekenregels1.Image"), System.Drawing.Image)
        Me.tool_Zoom_Samenstelling_Rekenregels1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Samenstelling_Rekenregels1.Name = "tool_Zoom_Samenstelling_Rekenregels1"
        Me.tool_Zoom_Samenstelling_Rekenregels1.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Samenstelling_Rekenregels1.Text = "Zoom macronutriënten en Samenstelling"
        Me.tool_Zoom_Samenstelling_Rekenregels1.ToolTipText = "Zoom macronutriënten en samenstelling"
        '
        'tool_Optimalisatie_Wijzigen
        '
        Me.tool_Optimalisatie_Wijzigen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Optimalisatie_Wijzigen.Image = CType(resources.GetObject("tool_Optimalisatie_Wijzigen.Image"), System.Drawing.Image)
        Me.tool_Optimalisatie_Wijzigen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Optimalisatie_Wijzigen.Name = "tool_Optimalisatie_Wijzigen"
        Me.tool_Optimalisatie_Wijzigen.Size = New System.Drawing.Size(36, 36)
        Me.tool_Optimalisatie_Wijzigen.Text = "WIjzig regel (Spatie)"
        Me.tool_Optimalisatie_Wijzigen.ToolTipText = "WIjzig regel (Enter)"
        '
        'tool_Printen_Rekenregels
        '
        Me.tool_Printen_Rekenregels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Printen_Rekenregels.Image = CType(resources.GetObject("tool_Printen_Rekenregels.Image"), System.Drawing.Image)
        Me.tool_Printen_Rekenregels.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Printen_Rekenregels.Name = "tool_Printen_Rekenregels"
        Me.tool_Printen_Rekenregels.Size = New System.Drawing.Size(36, 36)
        Me.tool_Printen_Rekenregels.Text = "Macronutriënten afdrukken"
        '
        'tool_Optimalisatie_Verwijderen
        '
        Me.tool_Optimalisatie_Verwijderen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Optimalisatie_Verwijderen.Image = CType(resources.GetObject("tool_Optimalisatie_Verwijderen.Image"), System.Drawing.Image)
        Me.tool_Optimalisatie_Verwijderen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Optimalisatie_Verwijderen.Name = "tool_Optimalisatie_Verwijderen"
        Me.tool_Optimalisatie_Verwijderen.Size = New System.Drawing.Size(36, 36)
        Me.tool_Optimalisatie_Verwijderen.Text = "X"
        Me.tool_Optimalisatie_Verwijderen.ToolTipText = "Selectie verwijderen"
        '
        'tool_Optimalisatie_Selecteer_Alles
        '
        Me.tool_Optimalisatie_Selecteer_Alles.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Optimalisatie_Selecteer_Alles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Optimalisatie_Selecteer_Alles.Image = CType(resources.GetObject("tool_Optimalisatie_Selecteer_Alles.Image"), System.Drawing.Image)
        Me.tool_Optimalisatie_Selecteer_Alles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Optimalisatie_Selecteer_Alles.Name = "tool_Optimalisatie_Selecteer_Alles"
        Me.tool_Optimalisatie_Selecteer_Alles.Size = New System.Drawing.Size(36, 36)
        Me.tool_Optimalisatie_Selecteer_Alles.Text = "Alles selecteren"
        Me.tool_Optimalisatie_Selecteer_Alles.ToolTipText = "Alles selecteren"
        '
        'tool_down_movedn
        '
        Me.tool_down_movedn.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_down_movedn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_down_movedn.Image = CType(resources.GetObject("tool_down_movedn.Image"), System.Drawing.Image)
        Me.tool_down_movedn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_down_movedn.Name = "tool_down_movedn"
        Me.tool_down_movedn.Size = New System.Drawing.Size(36, 36)
        Me.tool_down_movedn.Text = "Regel omlaag verplaatsen"
        Me.tool_down_movedn.ToolTipText = "Regel omlaag verplaatsen"
        '
        'tool_regels_moveup
        '
        Me.tool_regels_moveup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_regels_moveup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_regels_moveup.Image = CType(resources.GetObject("tool_regels_moveup.Image"), System.Drawing.Image)
        Me.tool_regels_moveup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_regels_moveup.Name = "tool_regels_moveup"
        Me.tool_regels_moveup.Size = New System.Drawing.Size(36, 36)
        Me.tool_regels_moveup.Text = "Regel omhoog verplaatsen"
        Me.tool_regels_moveup.ToolTipText = "Regel omhoog verplaatsen"
        '
        'tool_Optimalisatie_OptimizeMin
        '
        Me.tool_Optimalisatie_OptimizeMin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Optimalisatie_OptimizeMin.Image = CType(resources.GetObject("tool_Optimalisatie_OptimizeMin.Image"), System.Drawing.Image)
        Me.tool_Optimalisatie_OptimizeMin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Optimalisatie_OptimizeMin.Name = "tool_Optimalisatie_OptimizeMin"
        Me.tool_Optimalisatie_OptimizeMin.Size = New System.Drawing.Size(36, 36)
        Me.tool_Optimalisatie_OptimizeMin.Text = "Optimaliseren naar minimum"
        Me.tool_Optimalisatie_OptimizeMin.ToolTipText = "Optimaliseren naar minimum"
        '
        'tool_Optimalisatie_OptimizeMax
        '
        Me.tool_Optimalisatie_OptimizeMax.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Optimalisatie_OptimizeMax.Image = CType(resources.GetObject("tool_Optimalisatie_OptimizeMax.Image"), System.Drawing.Image)
        Me.tool_Optimalisatie_OptimizeMax.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Optimalisatie_OptimizeMax.Name = "tool_Optimalisatie_OptimizeMax"
        Me.tool_Optimalisatie_OptimizeMax.Size = New System.Drawing.Size(36, 36)
        Me.tool_Optimalisatie_OptimizeMax.Text = "Optimaliseren naar maximum"
        Me.tool_Optimalisatie_OptimizeMax.ToolTipText = "Optimaliseren naar maximum"
        '
        'tool_Zoom_Nutrienten
        '
        Me.tool_Zoom_Nutrienten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Nutrienten.Image = CType(resources.GetObject("tool_Zoom_Nutrienten.Image"), System.Drawing.Image)
        Me.tool_Zoom_Nutrienten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Nutrienten.Name = "tool_Zoom_Nutrienten"
        Me.tool_Zoom_Nutrienten.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Nutrienten.Text = "ToolStripButton1"
        Me.tool_Zoom_Nutrienten.ToolTipText = "Zoom nutriënten"
        '
        'tool_Zoom_Producten_Nutrienten1
        '
        Me.tool_Zoom_Producten_Nutrienten1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Zoom_Producten_Nutrienten1.Image = CType(resources.GetObject("tool_Zoom_Producten_Nutrienten1.Image"), System.Drawing.Image)
        Me.tool_Zoom_Producten_Nutrienten1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Zoom_Producten_Nutrienten1.Name = "tool_Zoom_Producten_Nutrienten1"
        Me.tool_Zoom_Producten_Nutrienten1.Size = New System.Drawing.Size(36, 36)
        Me.tool_Zoom_Producten_Nutrienten1.Text = "Zoom Nutrienten en Producten"
        Me.tool_Zoom_Producten_Nutrienten1.ToolTipText = "Zoom nutriënten en producten"
        '
        'tool_Regels_Add_Nutrient
        '
        Me.tool_Regels_Add_Nutrient.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Regels_Add_Nutrient.Image = CType(resources.GetObject("tool_Regels_Add_Nutrient.Image"), System.Drawing.Image)
        Me.tool_Regels_Add_Nutrient.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Regels_Add_Nutrient.Name = "tool_Regels_Add_Nutrient"
        Me.tool_Regels_Add_Nutrient.Size = New System.Drawing.Size(36, 36)
        Me.tool_Regels_Add_Nutrient.Text = "ToolStripButton3"
        Me.tool_Regels_Add_Nutrient.ToolTipText = "Voeg nutriënt toe aan macronutriënten"
        '
        'tool_Nutrienten_Search_Reset
        '
        Me.tool_Nutrienten_Search_Reset.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Nutrienten_Search_Reset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Nutrienten_Search_Reset.Image = CType(resources.GetObject("tool_Nutrienten_Search_Reset.Image"), System.Drawing.Image)
        Me.tool_Nutrienten_Search_Reset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Nutrienten_Search_Reset.Name = "tool_Nutrienten_Search_Reset"
        Me.tool_Nutrienten_Search_Reset.Size = New System.Drawing.Size(36, 36)
        Me.tool_Nutrienten_Search_Reset.Text = "Zoekfilter uitzetten"
        Me.tool_Nutrienten_Search_Reset.ToolTipText = "Zoekfilter uitzetten"
        '
        'tool_Nutrienten_Search
        '
        Me.tool_Nutrienten_Search.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tool_Nutrienten_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tool_Nutrienten_Search.Image = CType(resources.GetObject("tool_Nutrienten_Search.Image"), System.Drawing.Image)
        Me.tool_Nutrienten_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tool_Nutrienten_Search.Name = "tool_Nutrienten_Search"
        Me.tool_Nutrienten_Search.Size = New System.Drawing.Size(36, 36)
        Me.tool_Nutrienten_Search.Text = "Stel zoekfilter in"
        Me.tool_Nutrienten_Search.ToolTipText = "Stel zoekfilter in"
        '
        'VensterModesToolStripMenuItem
        '
        Me.VensterModesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmi_Workflow_Volledig, Me.cmi_Workflow_Raadplegen, Me.cmi_Workflow_Samenstelling, Me.tool_PB_Standaard, Me.tool_PB_Boven, Me.tool_PB_Onder, Me.tool_PB_Links, Me.tool_PB_Rechts, Me.SchemaOplsaanToolStripMenuItem, Me.cmi_ToonAlleKolommen, Me.tool_TerugzettenAlleKolommen})
        Me.VensterModesToolStripMenuItem.Image = My.Resources.Resources.workflow
        Me.VensterModesToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.VensterModesToolStripMenuItem.Name = "VensterModesToolStripMenuItem"
        Me.VensterModesToolStripMenuItem.Size = New System.Drawing.Size(260, 38)
        Me.VensterModesToolStripMenuItem.Text = "Workflow"
        '
        'cmi_Workflow_Volledig
        '
        Me.cmi_Workflow_Volledig.Image = CType(resources.GetObject("cmi_Workflow_Volledig.Image"), System.Drawing.Image)
        Me.cmi_Workflow_Volledig.Name = "cmi_Workflow_Volledig"
        Me.cmi_Workflow_Volledig.Size = New System.Drawing.Size(246, 38)
        Me.cmi_Workflow_Volledig.Text = "Workflow: Volledig"
        '
        'cmi_Workflow_Raadplegen
        '
        Me.cmi_Workflow_Raadplegen.Image = CType(resources.GetObject("cmi_Workflow_Raadplegen.Image"), System.Drawing.Image)
        Me.cmi_Workflow_Raadplegen.Name = "cmi_Workflow_Raadplegen"
        Me.cmi_Workflow_Raadplegen.Size = New System.Drawing.Size(246, 38)
        Me.cmi_Workflow_Raadplegen.Text = "Workflow: Raadplegen"
        '
        'cmi_Workflow_Samenstelling
        '
        Me.cmi_Workflow_Samenstelling.Image = CType(resources.GetObject("cmi_Workflow_Samenstelling.Image"), System.Drawing.Image)
        Me.cmi_Workflow_Samenstelling.Name = "cmi_Workflow_Samenstelling"
        Me.cmi_Workflow_Samenstelling.Size = New System.Drawing.Size(246, 38)
        Me.cmi_Workflow_Samenstelling.Text = "Workflow: Samenstelling"
        '
        'tool_PB_Standaard
        '
        Me.tool_PB_Standaard.Image = My.Resources.Resources.refresh_screen
        Me.tool_PB_Standaard.Name = "tool_PB_Standaard"
        Me.tool_PB_Standaard.Size = New System.Drawing.Size(246, 38)
        Me.tool_PB_Standaard.Text = "Splitters: resetten"
        Me.tool_PB_Standaard.Visible = False
        '
        'tool_PB_Boven
        '
        Me.tool_PB_Boven.Image = My.Resources.Resources.Boven
        Me.tool_PB_Boven.ImageTransparentColor = System.Drawing.Color.White
        Me.tool_PB_Boven.Name = "tool_PB_Boven"
        Me.tool_PB_Boven.Size = New System.Drawing.Size(246, 38)
        Me.tool_PB_Boven.Text = "Spliiter: Boven"
        '
        'tool_PB_Onder
        '
        Me.tool_PB_Onder.Image = My.Resources.Resources.Onder
        Me.tool_PB_Onder.Name = "tool_PB_Onder"
        Me.tool_PB_Onder.Size = New System.Drawing.Size(246, 38)
        Me.tool_PB_Onder.Text = "Splitter: Onder"
        '
        'tool_PB_Links
        '
        Me.tool_PB_Links.Image = CType(resources.GetObject("tool_PB_Links.Image"), System.Drawing.Image)
        Me.tool_PB_Links.ImageTransparentColor = System.Drawing.Color.White
        Me.tool_PB_Links.Name = "tool_PB_Links"
        Me.tool_PB_Links.Size = New System.Drawing.Size(246, 38)
        Me.tool_PB_Links.Text = "Splitter: Links"
        '
        'tool_PB_Rechts
        '
        Me.tool_PB_Rechts.Image = My.Resources.Resources.Rechts
        Me.tool_PB_Rechts.Name = "tool_PB_Rechts"
        Me.tool_PB_Rechts.Size = New System.Drawing.Size(246, 38)
        Me.tool_PB_Rechts.Text = "Splitter: Rechts"
        '
        'SchemaOplsaanToolStripMenuItem
        '
        Me.SchemaOplsaanToolStripMenuItem.Name = "SchemaOplsaanToolStripMenuItem"
        Me.SchemaOplsaanToolStripMenuItem.Size = New System.Drawing.Size(246, 38)
        Me.SchemaOplsaanToolStripMenuItem.Text = "Schema oplsaan"
        Me.SchemaOplsaanToolStripMenuItem.Visible = False
        '
        'cmi_ToonAlleKolommen
        '
        Me.cmi_ToonAlleKolommen.Image = CType(resources.GetObject("cmi_ToonAlleKolommen.Image"), System.Drawing.Image)
        Me.cmi_ToonAlleKolommen.Name = "cmi_ToonAlleKolommen"
        Me.cmi_ToonAlleKolommen.Size = New System.Drawing.Size(246, 38)
        Me.cmi_ToonAlleKolommen.Text = "Toon alle kolommen"
        '
        'tool_TerugzettenAlleKolommen
        '
        Me.tool_TerugzettenAlleKolommen.Image = CType(resources.GetObject("tool_TerugzettenAlleKolommen.Image"), System.Drawing.Image)
        Me.tool_TerugzettenAlleKolommen.Name = "tool_TerugzettenAlleKolommen"
        Me.tool_TerugzettenAlleKolommen.Size = New System.Drawing.Size(246, 38)
        Me.tool_TerugzettenAlleKolommen.Text = "Terugzetten kolommen"
        Me.tool_TerugzettenAlleKolommen.Visible = False
        '
        'cmi_Database
        '
        Me.cmi_Database.Image = CType(resources.GetObject("cmi_Database.Image"), System.Drawing.Image)
        Me.cmi_Database.Name = "cmi_Database"
        Me.cmi_Database.Size = New System.Drawing.Size(260, 38)
        Me.cmi_Database.Text = "Openen database"
        '
        'cmi_Configuratie
        '
        Me.cmi_Configuratie.Image = CType(resources.GetObject("cmi_Configuratie.Image"), System.Drawing.Image)
        Me.cmi_Configuratie.Name = "cmi_Configuratie"
        Me.cmi_Configuratie.Size = New System.Drawing.Size(260, 38)
        Me.cmi_Configuratie.Text = "Configuratie"
        '
        'cmi_Updaten
        '
        Me.cmi_Updaten.Image = CType(resources.GetObject("cmi_Updaten.Image"), System.Drawing.Image)
        Me.cmi_Updaten.Name = "cmi_Updaten"
        Me.cmi_Updaten.Size = New System.Drawing.Size(260, 38)
        Me.cmi_Updaten.Text = "Updaten"
        Me.cmi_Updaten.Visible = False
        '
        'cmi_ModulesAankopen
        '
        Me.cmi_ModulesAankopen.Image = CType(resources.GetObject("cmi_ModulesAankopen.Image"), System.Drawing.Image)
        Me.cmi_ModulesAankopen.Name = "cmi_ModulesAankopen"
        Me.cmi_ModulesAankopen.Size = New System.Drawing.Size(260, 38)
        Me.cmi_ModulesAankopen.Text = "Licenties en modules"
        Me.cmi_ModulesAankopen.Visible = False
        '
        'cmi_bevestigingscode_invoeren
        '
        Me.cmi_bevestigingscode_invoeren.Image = CType(resources.GetObject("cmi_bevestigingscode_invoeren.Image"), System.Drawing.Image)
        Me.cmi_bevestigingscode_invoeren.Name = "cmi_bevestigingscode_invoeren"
        Me.cmi_bevestigingscode_invoeren.Size = New System.Drawing.Size(260, 38)
        Me.cmi_bevestigingscode_invoeren.Text = "Bevestigingscode invoeren"
        Me.cmi_bevestigingscode_invoeren.Visible = False
        '
        'cmi_LicentiesleutelInvoeren
        '
        Me.cmi_LicentiesleutelInvoeren.Image = CType(resources.GetObject("cmi_LicentiesleutelInvoeren.Image"), System.Drawing.Image)
        Me.cmi_LicentiesleutelInvoeren.ImageTransparentColor = System.Drawing.Color.White
        Me.cmi_LicentiesleutelInvoeren.Name = "cmi_LicentiesleutelInvoeren"
        Me.cmi_LicentiesleutelInvoeren.Size = New System.Drawing.Size(260, 38)
        Me.cmi_LicentiesleutelInvoeren.Text = "Licentiesleutel invoeren"
        Me.cmi_LicentiesleutelInvoeren.Visible = False
        '
        'cmi_OverDitProgramma
        '
        Me.cmi_OverDitProgramma.Image = CType(resources.GetObject("cmi_OverDitProgramma.Image"), System.Drawing.Image)
        Me.cmi_OverDitProgramma.Name = "cmi_OverDitProgramma"
        Me.cmi_OverDitProgramma.Size = New System.Drawing.Size(260, 38)
        Me.cmi_OverDitProgramma.Text = "Over dit programma"
        '
        'cmi_Aflsuiten
        '
        Me.cmi_Aflsuiten.Image = CType(resources.GetObject("cmi_Aflsuiten.Image"), System.Drawing.Image)
        Me.cmi_Aflsuiten.Name = "cmi_Aflsuiten"
        Me.cmi_Aflsuiten.Size = New System.Drawing.Size(260, 38)
        Me.cmi_Aflsuiten.Text = "Afsluiten"
        '
        'frm_Start
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1774, 714)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pic_Logo)
        Me.Controls.Add(Me.tool_mainmenu)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Start"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prireza's Nutriënten Rekenaar"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.tool_Producten.ResumeLayout(False)
        Me.tool_Producten.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.Panel2.PerformLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.tool_Samenstelling.ResumeLayout(False)
        Me.tool_Samenstelling.PerformLayout()
        Me.tool_regels.ResumeLayout(False)
        Me.tool_regels.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.tool_nutrienten.ResumeLayout(False)
        Me.tool_nutrienten.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tool_mainmenu.ResumeLayout(False)
        Me.tool_mainmenu.PerformLayout()
        Me.cmStrip.ResumeLayout(False)
        Me.cm_copyToMenu.ResumeLayout(False)
        CType(Me.pic_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
