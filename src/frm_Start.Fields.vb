' Declares the form's fields (two context menus with three items each, wired through WithEvents,
' plus a few state values and a column-width table) and a constructor that runs
' InitializeComponent to build the designer controls.
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in this partial class attach to these menus and items, which
    ''' are created when the form is constructed.
    ''' </summary>
    Private WithEvents cm_lv_Samenstelling_ContextMenu As New System.Windows.Forms.ContextMenu
    Private WithEvents cmi_Samenstelling_Ja As New System.Windows.Forms.MenuItem
    Private WithEvents cmi_Samenstelling_Nee As New System.Windows.Forms.MenuItem
    Private WithEvents cmi_Samenstelling_PasteProductCode As New System.Windows.Forms.MenuItem

    Private WithEvents cm_lv_Rekenregels_ContextMenu As New System.Windows.Forms.ContextMenu
    Private WithEvents cmi_Rekenregels_Ja As New System.Windows.Forms.MenuItem
    Private WithEvents cmi_Rekenregels_Nee As New System.Windows.Forms.MenuItem
    Private WithEvents cmi_Rekenregels_PasteProductCode As New System.Windows.Forms.MenuItem

    Private Split2Hidden As Boolean = False
    Private Split8Hidden As Boolean = False

    Private DatabaseLeesMode As Integer = 0

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 5 by 101 integers, indexed 0 to 4 and 0 to 100.
    ''' </summary>
    Private ColWidths(4, 100) As Integer

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
