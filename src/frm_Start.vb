' Declares state for a Windows Forms start window: an integer logo position, six Boolean mode
' flags, four integers for sizes and splitter positions, a component container, and WithEvents
' context-menu items and toolbar buttons. No method is declared here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

    Private bLogoPos As Integer


    ''' <summary>
    ''' Each flag is independent and starts as False; nothing here keeps them mutually exclusive.
    ''' </summary>
    Private bool_Zoom_Producten_Mode As Boolean
    Private bool_Zoom_Samenstelling_Mode As Boolean
    Private bool_Zoom_Rekenregels_Mode As Boolean
    Private bool_Zoom_Nutrienten_Mode As Boolean
    Private bool_Zoom_Samenstelling_Rekenregels_Mode As Boolean
    Private bool_Zoom_Producten_Nutrienten_Mode As Boolean

    ''' <summary>
    ''' All four start at 0 until assigned.
    ''' </summary>
    Private RestoreSplitter1 As Integer
    Private RestoreSplitter2 As Integer
    Private RestoreWidth As Integer
    Private RestoreSplitterWidth As Integer

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these items; assigning a new object to a field moves
    ''' those handlers to it.
    ''' </summary>
    Friend WithEvents cm_KopierenTabel_HTML_Layout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_Kopieren_CSV_Aangepast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_Tekst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_Tekst_Alles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_Tekst_zonder_Koppen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cm_KopierenTabel_Tekst_Layout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool_lay As System.Windows.Forms.ToolStripButton
    Friend WithEvents tool_RecalChangeMode As System.Windows.Forms.ToolStripButton
End Class
