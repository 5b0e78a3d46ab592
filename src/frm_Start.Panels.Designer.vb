Partial Class frm_Start
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents tmr_Launch_Nutrienten_Repopulate As System.Windows.Forms.Timer
    Friend WithEvents uctl_lv_Samenstelling As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tmr_Nutrienten_Slow_Writer As System.Windows.Forms.Timer
    Friend WithEvents lbl_Slow_Writer_Stats As System.Windows.Forms.Label
    Friend WithEvents pic_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents tmr_logo As System.Windows.Forms.Timer
    Friend WithEvents uctl_lv_Rekenregels As TORVIBEX.cls_ListViewEditable
    Friend WithEvents tmr_Default_Dataset_Loader As System.Windows.Forms.Timer
    Friend WithEvents tool_Samenstelling As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_dbtext As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Samenstelling_Wijzigen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Samenstelling_SelecteerAlles As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Samenstelling_Verwijderen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Producten As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_nutrienten As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_regels As System.Windows.Forms.ToolStrip
    Friend WithEvents tool_Product_AddToSamenstelling As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Regels_Add_Nutrient As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_nuttext As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_producttext As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Optimalisatie_Wijzigen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_rekenmodeltext As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tool_Optimalisatie_OptimizeMax As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Optimalisatie_Selecteer_Alles As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_Optimalisatie_Verwijderen As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblLoader As System.Windows.Forms.Label
    Friend WithEvents tool_samenstelling_movedn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_samenstelling_moveup As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tmr_logo_hide As System.Windows.Forms.Timer
End Class
