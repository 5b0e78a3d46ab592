Partial Class frm_Start
    Inherits System.Windows.Forms.Form

    Friend WithEvents uctl_lv_producten As TORVIBEX.cls_ListViewEditable
    Friend WithEvents uctl_Lv_Nutrienten As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tool_Reset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtProductSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Optimalisatie_OptimizeMin As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_down_movedn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_regels_moveup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblDatumTijdOptimalisatie As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatLoader As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tool_mainmenu As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_open_worksheet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_save_worksheet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_info As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_exit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_settings As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblAbout As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_save_as As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblBestandNaam As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtNutrientSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tool_Nutrienten_Search_Reset As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Nutrienten_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tmr_WaitStateOFF As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLicence As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmi_OverDitProgramma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Updaten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_LicentiesleutelInvoeren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_ModulesAankopen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Aflsuiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_bevestigingscode_invoeren As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Configuratie As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmi_Database As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSendAHome As System.Windows.Forms.Timer
End Class
