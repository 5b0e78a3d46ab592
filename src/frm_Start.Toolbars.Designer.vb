Partial Class frm_Start
    Inherits System.Windows.Forms.Form

    Friend WithEvents tool_Zoom_Samenstelling As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Rekenregels As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_zoom_Producten As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Nutrienten As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Samenstelling_Rekenregels As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Producten_Nutrienten As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Samenstelling_Rekenregels1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Zoom_Producten_Nutrienten1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Printen_Samenstelling As System.Windows.Forms.ToolStripButton
    Friend WithEvents print_Preview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument_Samenstelling As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialogCommon As System.Windows.Forms.PrintDialog
    Friend WithEvents tool_Printen_Rekenregels As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CBCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CBPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_CBCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Werkblad_Properties As System.Windows.Forms.ToolStripButton
    Friend WithEvents VensterModesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Workflow_Volledig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Workflow_Raadplegen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Workflow_Samenstelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_PB_Standaard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_PB_Rechts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_PB_Links As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_PB_Onder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_PB_Boven As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchemaOplsaanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchemaLadenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stat_lbl_cache As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmi_ToonAlleKolommen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_main_workflowall As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_TerugzettenAlleKolommen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_ToonAlleVelden As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_VerborgenVelden As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_recalc_minmax As System.Windows.Forms.ToolStripButton
    Friend WithEvents cm_copyToMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cm_KopierenTabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_kopierenTabel_HTML_Alles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_HTML_zonder_Koppen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_CSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_CSV_Alles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_CSV_zonder_Koppen As System.Windows.Forms.ToolStripMenuItem
End Class
