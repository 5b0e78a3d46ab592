<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SamenstellingKolommenBerekenen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SamenstellingKolommenBerekenen))
        Me.tabc_math = New System.Windows.Forms.TabControl()
        Me.tab_Gewicht = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnUitvoerenVerh = New System.Windows.Forms.Button()
        Me.txtEindGewicht = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tab_procentueel = New System.Windows.Forms.TabPage()
        Me.btnUitvoerenPerc = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPercentage = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tab_GewichtDelenVerm = New System.Windows.Forms.TabPage()
        Me.chkStukGewicht = New System.Windows.Forms.CheckBox()
        Me.btn_Gew_Delen_Verm = New System.Windows.Forms.Button()
        Me.lstGewichtDelenVerm = New System.Windows.Forms.ListBox()
        Me.txtDelenVerm = New System.Windows.Forms.TextBox()
        Me.tab_AantalDelenVerm = New System.Windows.Forms.TabPage()
        Me.btn_Aantal_Delen_Verm = New System.Windows.Forms.Button()
        Me.lstAantalDelenVerm = New System.Windows.Forms.ListBox()
        Me.txtAantal = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkMin = New System.Windows.Forms.CheckBox()
        Me.chkMax = New System.Windows.Forms.CheckBox()
        Me.chkUsr = New System.Windows.Forms.CheckBox()
        Me.btnDoorvoeren = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkUsrIn = New System.Windows.Forms.CheckBox()
        Me.chkMaxIn = New System.Windows.Forms.CheckBox()
        Me.chkMinIn = New System.Windows.Forms.CheckBox()
        Me.tabc_sel_in_uit = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chkHvOpt = New System.Windows.Forms.CheckBox()
        Me.chkHvOptIn = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkSelCurrent = New System.Windows.Forms.CheckBox()
        Me.chkSelAll = New System.Windows.Forms.CheckBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lblTotaalGewicht = New System.Windows.Forms.Label()
        Me.lblTotaalBerekend = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.uctl_lv_results = New TORVIBEX.cls_ListViewEditable()
        Me.tabc_math.SuspendLayout()
        Me.tab_Gewicht.SuspendLayout()
        Me.tab_procentueel.SuspendLayout()
        Me.tab_GewichtDelenVerm.SuspendLayout()
        Me.tab_AantalDelenVerm.SuspendLayout()
        Me.tabc_sel_in_uit.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabc_math
        '
        Me.tabc_math.Controls.Add(Me.tab_Gewicht)
        Me.tabc_math.Controls.Add(Me.tab_procentueel)
        Me.tabc_math.Controls.Add(Me.tab_GewichtDelenVerm)
        Me.tabc_math.Controls.Add(Me.tab_AantalDelenVerm)
        Me.tabc_math.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabc_math.Location = New System.Drawing.Point(453, 13)
        Me.tabc_math.Name = "tabc_math"
        Me.tabc_math.SelectedIndex = 0
        Me.tabc_math.Size = New System.Drawing.Size(480, 127)
        Me.tabc_math.TabIndex = 14
        '
        'tab_Gewicht
        '
        Me.tab_Gewicht.Controls.Add(Me.Label4)
        Me.tab_Gewicht.Controls.Add(Me.btnUitvoerenVerh)
        Me.tab_Gewicht.Controls.Add(Me.txtEindGewicht)
        Me.tab_Gewicht.Controls.Add(Me.Label3)
        Me.tab_Gewicht.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_Gewicht.Location = New System.Drawing.Point(4, 27)
        Me.tab_Gewicht.Name = "tab_Gewicht"
        Me.tab_Gewicht.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Gewicht.Size = New System.Drawing.Size(472, 96)
        Me.tab_Gewicht.TabIndex = 0
        Me.tab_Gewicht.Text = "Eindgewicht"
        Me.tab_Gewicht.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(222, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 18)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "g"
        '
        'btnUitvoerenVerh
        '
        Me.btnUitvoerenVerh.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUitvoerenVerh.Location = New System.Drawing.Point(244, 16)
        Me.btnUitvoerenVerh.Name = "btnUitvoerenVerh"
        Me.btnUitvoerenVerh.Size = New System.Drawing.Size(100, 31)
        Me.btnUitvoerenVerh.TabIndex = 2
        Me.btnUitvoerenVerh.Text = "Berekenen"
        Me.btnUitvoerenVerh.UseVisualStyleBackColor = True
        '
        'txtEindGewicht
        '
        Me.txtEindGewicht.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEindGewicht.Location = New System.Drawing.Point(115, 16)
        Me.txtEindGewicht.Name = "txtEindGewicht"
        Me.txtEindGewicht.Size = New System.Drawing.Size(100, 26)
        Me.txtEindGewicht.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 18)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Eindgewicht:"
        '
        'tab_procentueel
        '
        Me.tab_procentueel.Controls.Add(Me.btnUitvoerenPerc)
        Me.tab_procentueel.Controls.Add(Me.Label6)
        Me.tab_procentueel.Controls.Add(Me.txtPercentage)
        Me.tab_procentueel.Controls.Add(Me.Label5)
        Me.tab_procentueel.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_procentueel.Location = New System.Drawing.Point(4, 27)
        Me.tab_procentueel.Name = "tab_procentueel"
        Me.tab_procentueel.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_procentueel.Size = New System.Drawing.Size(472, 96)
        Me.tab_procentueel.TabIndex = 1
        Me.tab_procentueel.Text = "Eindgewicht procentueel"
        Me.tab_procentueel.UseVisualStyleBackColor = True
        '
        'btnUitvoerenPerc
        '
        Me.btnUitvoerenPerc.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUitvoerenPerc.Location = New System.Drawing.Point(244, 16)
        Me.btnUitvoerenPerc.Name = "btnUitvoerenPerc"
        Me.btnUitvoerenPerc.Size = New System.Drawing.Size(100, 31)
        Me.btnUitvoerenPerc.TabIndex = 4
        Me.btnUitvoerenPerc.Text = "Berekenen"
        Me.btnUitvoerenPerc.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(222, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 18)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "%"
        '
        'txtPercentage
        '
        Me.txtPercentage.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentage.Location = New System.Drawing.Point(115, 16)
        Me.txtPercentage.Name = "txtPercentage"
        Me.txtPercentage.Size = New System.Drawing.Size(100, 26)
        Me.txtPercentage.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(19, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 18)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Percentage:"
        '
        'tab_GewichtDelenVerm
        '
        Me.tab_GewichtDelenVerm.Controls.Add(Me.chkStukGewicht)
        Me.tab_GewichtDelenVerm.Controls.Add(Me.btn_Gew_Delen_Verm)
        Me.tab_GewichtDelenVerm.Controls.Add(Me.lstGewichtDelenVerm)
        Me.tab_GewichtDelenVerm.Controls.Add(Me.txtDelenVerm)
        Me.tab_GewichtDelenVerm.Location = New System.Drawing.Point(4, 27)
        Me.tab_GewichtDelenVerm.Name = "tab_GewichtDelenVerm"
        Me.tab_GewichtDelenVerm.Size = New System.Drawing.Size(472, 96)
        Me.tab_GewichtDelenVerm.TabIndex = 2
        Me.tab_GewichtDelenVerm.Text = "Gewicht"
        Me.tab_GewichtDelenVerm.UseVisualStyleBackColor = True
        '
        'chkStukGewicht
        '
        Me.chkStukGewicht.AutoSize = True
        Me.chkStukGewicht.Location = New System.Drawing.Point(219, 54)
        Me.chkStukGewicht.Name = "chkStukGewicht"
        Me.chkStukGewicht.Size = New System.Drawing.Size(191, 22)
        Me.chkStukGewicht.TabIndex = 14
        Me.chkStukGewicht.Text = "Toepassen op stukgewicht"
        Me.chkStukGewicht.UseVisualStyleBackColor = True
        '
        'btn_Gew_Delen_Verm
        '
        Me.btn_Gew_Delen_Verm.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Gew_Delen_Verm.Location = New System.Drawing.Point(309, 14)
        Me.btn_Gew_Delen_Verm.Name = "btn_Gew_Delen_Verm"
        Me.btn_Gew_Delen_Verm.Size = New System.Drawing.Size(100, 31)
        Me.btn_Gew_Delen_Verm.TabIndex = 13
        Me.btn_Gew_Delen_Verm.Text = "Berekenen"
        Me.btn_Gew_Delen_Verm.UseVisualStyleBackColor = True
        '
        'lstGewichtDelenVerm
        '
        Me.lstGewichtDelenVerm.FormattingEnabled = True
        Me.lstGewichtDelenVerm.ItemHeight = 18
        Me.lstGewichtDelenVerm.Items.AddRange(New Object() {"Vermeerderen met", "Verminderen met", "Delen door", "Vermenigvuldigen met"})
        Me.lstGewichtDelenVerm.Location = New System.Drawing.Point(3, 15)
        Me.lstGewichtDelenVerm.Name = "lstGewichtDelenVerm"
        Me.lstGewichtDelenVerm.Size = New System.Drawing.Size(194, 76)
        Me.lstGewichtDelenVerm.TabIndex = 12
        '
        'txtDelenVerm
        '
        Me.txtDelenVerm.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelenVerm.Location = New System.Drawing.Point(203, 15)
        Me.txtDelenVerm.Name = "txtDelenVerm"
        Me.txtDelenVerm.Size = New System.Drawing.Size(100, 26)
        Me.txtDelenVerm.TabIndex = 11
        '
        'tab_AantalDelenVerm
        '
        Me.tab_AantalDelenVerm.Controls.Add(Me.btn_Aantal_Delen_Verm)
        Me.tab_AantalDelenVerm.Controls.Add(Me.lstAantalDelenVerm)
        Me.tab_AantalDelenVerm.Controls.Add(Me.txtAantal)
        Me.tab_AantalDelenVerm.Location = New System.Drawing.Point(4, 27)
        Me.tab_AantalDelenVerm.Name = "tab_AantalDelenVerm"
        Me.tab_AantalDelenVerm.Size = New System.Drawing.Size(472, 96)
        Me.tab_AantalDelenVerm.TabIndex = 4
        Me.tab_AantalDelenVerm.Text = "Aantal"
        Me.tab_AantalDelenVerm.UseVisualStyleBackColor = True
        '
        'btn_Aantal_Delen_Verm
        '
        Me.btn_Aantal_Delen_Verm.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Aantal_Delen_Verm.Location = New System.Drawing.Point(309, 14)
        Me.btn_Aantal_Delen_Verm.Name = "btn_Aantal_Delen_Verm"
        Me.btn_Aantal_Delen_Verm.Size = New System.Drawing.Size(100, 31)
        Me.btn_Aantal_Delen_Verm.TabIndex = 10
        Me.btn_Aantal_Delen_Verm.Text = "Berekenen"
        Me.btn_Aantal_Delen_Verm.UseVisualStyleBackColor = True
        '
        'lstAantalDelenVerm
        '
        Me.lstAantalDelenVerm.FormattingEnabled = True
        Me.lstAantalDelenVerm.ItemHeight = 18
        Me.lstAantalDelenVerm.Items.AddRange(New Object() {"Vermeerderen met", "Verminderen met", "Delen door", "Vermenigvuldigen met"})
        Me.lstAantalDelenVerm.Location = New System.Drawing.Point(3, 15)
        Me.lstAantalDelenVerm.Name = "lstAantalDelenVerm"
        Me.lstAantalDelenVerm.Size = New System.Drawing.Size(194, 76)
        Me.lstAantalDelenVerm.TabIndex = 9
        '
        'txtAantal
        '
        Me.txtAantal.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAantal.Location = New System.Drawing.Point(203, 15)
        Me.txtAantal.Name = "txtAantal"
        Me.txtAantal.Size = New System.Drawing.Size(100, 26)
        Me.txtAantal.TabIndex = 8
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(831, 482)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(103, 31)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Sluiten"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 18)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Uitvoer:"
        '
        'chkMin
        '
        Me.chkMin.AutoSize = True
        Me.chkMin.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMin.Location = New System.Drawing.Point(133, 54)
        Me.chkMin.Name = "chkMin"
        Me.chkMin.Size = New System.Drawing.Size(51, 22)
        Me.chkMin.TabIndex = 9
        Me.chkMin.Text = "Min"
        Me.chkMin.UseVisualStyleBackColor = True
        '
        'chkMax
        '
        Me.chkMax.AutoSize = True
        Me.chkMax.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMax.Location = New System.Drawing.Point(190, 54)
        Me.chkMax.Name = "chkMax"
        Me.chkMax.Size = New System.Drawing.Size(55, 22)
        Me.chkMax.TabIndex = 10
        Me.chkMax.Text = "Max"
        Me.chkMax.UseVisualStyleBackColor = True
        '
        'chkUsr
        '
        Me.chkUsr.AutoSize = True
        Me.chkUsr.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsr.Location = New System.Drawing.Point(66, 54)
        Me.chkUsr.Name = "chkUsr"
        Me.chkUsr.Size = New System.Drawing.Size(65, 22)
        Me.chkUsr.TabIndex = 8
        Me.chkUsr.Text = "HvUsr"
        Me.chkUsr.UseVisualStyleBackColor = True
        '
        'btnDoorvoeren
        '
        Me.btnDoorvoeren.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDoorvoeren.Location = New System.Drawing.Point(13, 482)
        Me.btnDoorvoeren.Name = "btnDoorvoeren"
        Me.btnDoorvoeren.Size = New System.Drawing.Size(103, 31)
        Me.btnDoorvoeren.TabIndex = 0
        Me.btnDoorvoeren.Text = "Toepassen"
        Me.btnDoorvoeren.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 18)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Invoer:"
        '
        'chkUsrIn
        '
        Me.chkUsrIn.AutoSize = True
        Me.chkUsrIn.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsrIn.Location = New System.Drawing.Point(66, 21)
        Me.chkUsrIn.Name = "chkUsrIn"
        Me.chkUsrIn.Size = New System.Drawing.Size(65, 22)
        Me.chkUsrIn.TabIndex = 4
        Me.chkUsrIn.Text = "HvUsr"
        Me.chkUsrIn.UseVisualStyleBackColor = True
        '
        'chkMaxIn
        '
        Me.chkMaxIn.AutoSize = True
        Me.chkMaxIn.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMaxIn.Location = New System.Drawing.Point(190, 21)
        Me.chkMaxIn.Name = "chkMaxIn"
        Me.chkMaxIn.Size = New System.Drawing.Size(55, 22)
        Me.chkMaxIn.TabIndex = 6
        Me.chkMaxIn.Text = "Max"
        Me.chkMaxIn.UseVisualStyleBackColor = True
        '
        'chkMinIn
        '
        Me.chkMinIn.AutoSize = True
        Me.chkMinIn.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMinIn.Location = New System.Drawing.Point(133, 21)
        Me.chkMinIn.Name = "chkMinIn"
        Me.chkMinIn.Size = New System.Drawing.Size(51, 22)
        Me.chkMinIn.TabIndex = 5
        Me.chkMinIn.Text = "Min"
        Me.chkMinIn.UseVisualStyleBackColor = True
        '
        'tabc_sel_in_uit
        '
        Me.tabc_sel_in_uit.Controls.Add(Me.TabPage3)
        Me.tabc_sel_in_uit.Controls.Add(Me.TabPage4)
        Me.tabc_sel_in_uit.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabc_sel_in_uit.Location = New System.Drawing.Point(13, 13)
        Me.tabc_sel_in_uit.Name = "tabc_sel_in_uit"
        Me.tabc_sel_in_uit.SelectedIndex = 0
        Me.tabc_sel_in_uit.Size = New System.Drawing.Size(389, 127)
        Me.tabc_sel_in_uit.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chkHvOpt)
        Me.TabPage3.Controls.Add(Me.chkHvOptIn)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.chkUsrIn)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.chkMaxIn)
        Me.TabPage3.Controls.Add(Me.chkMin)
        Me.TabPage3.Controls.Add(Me.chkMinIn)
        Me.TabPage3.Controls.Add(Me.chkMax)
        Me.TabPage3.Controls.Add(Me.chkUsr)
        Me.TabPage3.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(381, 96)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "In / Uit"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkHvOpt
        '
        Me.chkHvOpt.AutoSize = True
        Me.chkHvOpt.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHvOpt.Location = New System.Drawing.Point(251, 54)
        Me.chkHvOpt.Name = "chkHvOpt"
        Me.chkHvOpt.Size = New System.Drawing.Size(67, 22)
        Me.chkHvOpt.TabIndex = 11
        Me.chkHvOpt.Text = "HvOpt"
        Me.chkHvOpt.UseVisualStyleBackColor = True
        '
        'chkHvOptIn
        '
        Me.chkHvOptIn.AutoSize = True
        Me.chkHvOptIn.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHvOptIn.Location = New System.Drawing.Point(251, 21)
        Me.chkHvOptIn.Name = "chkHvOptIn"
        Me.chkHvOptIn.Size = New System.Drawing.Size(67, 22)
        Me.chkHvOptIn.TabIndex = 7
        Me.chkHvOptIn.Text = "HvOpt"
        Me.chkHvOptIn.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkSelCurrent)
        Me.TabPage4.Controls.Add(Me.chkSelAll)
        Me.TabPage4.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage4.Location = New System.Drawing.Point(4, 27)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(381, 96)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Selectie"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'chkSelCurrent
        '
        Me.chkSelCurrent.AutoSize = True
        Me.chkSelCurrent.Location = New System.Drawing.Point(19, 24)
        Me.chkSelCurrent.Name = "chkSelCurrent"
        Me.chkSelCurrent.Size = New System.Drawing.Size(192, 22)
        Me.chkSelCurrent.TabIndex = 12
        Me.chkSelCurrent.Text = "Huidige selectie gebruiken"
        Me.chkSelCurrent.UseVisualStyleBackColor = True
        '
        'chkSelAll
        '
        Me.chkSelAll.AutoSize = True
        Me.chkSelAll.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelAll.Location = New System.Drawing.Point(19, 50)
        Me.chkSelAll.Name = "chkSelAll"
        Me.chkSelAll.Size = New System.Drawing.Size(220, 22)
        Me.chkSelAll.TabIndex = 13
        Me.chkSelAll.Text = "Alle producten in samenstelling"
        Me.chkSelAll.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Location = New System.Drawing.Point(122, 482)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(155, 31)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Opniew instellen"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lblTotaalGewicht
        '
        Me.lblTotaalGewicht.AutoSize = True
        Me.lblTotaalGewicht.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaalGewicht.ForeColor = System.Drawing.Color.White
        Me.lblTotaalGewicht.Location = New System.Drawing.Point(436, 482)
        Me.lblTotaalGewicht.Name = "lblTotaalGewicht"
        Me.lblTotaalGewicht.Size = New System.Drawing.Size(28, 18)
        Me.lblTotaalGewicht.TabIndex = 18
        Me.lblTotaalGewicht.Text = "0,0"
        '
        'lblTotaalBerekend
        '
        Me.lblTotaalBerekend.AutoSize = True
        Me.lblTotaalBerekend.BackColor = System.Drawing.Color.Transparent
        Me.lblTotaalBerekend.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaalBerekend.ForeColor = System.Drawing.Color.White
        Me.lblTotaalBerekend.Location = New System.Drawing.Point(645, 482)
        Me.lblTotaalBerekend.Name = "lblTotaalBerekend"
        Me.lblTotaalBerekend.Size = New System.Drawing.Size(28, 18)
        Me.lblTotaalBerekend.TabIndex = 19
        Me.lblTotaalBerekend.Text = "0,0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(330, 482)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 18)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Totaal selectie:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(527, 482)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 18)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Totaal berekend:"
        '
        'uctl_lv_results
        '
        Me.uctl_lv_results.CellForeColorOption1 = System.Drawing.Color.Gray
        Me.uctl_lv_results.CellForeColorOption2 = System.Drawing.Color.Gray
        Me.uctl_lv_results.CellForeColorOption3 = System.Drawing.Color.Gray
        Me.uctl_lv_results.EditedCellBackColor = System.Drawing.Color.White
        Me.uctl_lv_results.EditedCellForeColor = System.Drawing.Color.Black
        Me.uctl_lv_results.EnterDirection = TORVIBEX.cls_ListViewEditable.EnterDirectionOption.EnterToLeft
        Me.uctl_lv_results.Font = New System.Drawing.Font("Candara", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.uctl_lv_results.FullRowSelect = True
        Me.uctl_lv_results.GridColor = System.Drawing.Color.Black
        Me.uctl_lv_results.HideSelection = False
        Me.uctl_lv_results.Location = New System.Drawing.Point(13, 146)
        Me.uctl_lv_results.LockedBackColor = System.Drawing.Color.Silver
        Me.uctl_lv_results.LockedForeColor = System.Drawing.Color.Gray
        Me.uctl_lv_results.LockedSelectionBackColor = System.Drawing.Color.Silver
        Me.uctl_lv_results.LockedSelectionCellBackColor = System.Drawing.Color.Silver
        Me.uctl_lv_results.LockedSelectionCellForeColor = System.Drawing.Color.Gray
        Me.uctl_lv_results.LockedSelectionForeColor = System.Drawing.Color.Gray
        Me.uctl_lv_results.Name = "uctl_lv_results"
        Me.uctl_lv_results.NoEdit = New Boolean(1024) {}
        Me.uctl_lv_results.OwnerDraw = True
        Me.uctl_lv_results.SelectionBackColor = System.Drawing.Color.DarkGray
        Me.uctl_lv_results.SelectionCellBackColor = System.Drawing.Color.Black
        Me.uctl_lv_results.SelectionCellForeColor = System.Drawing.Color.White
        Me.uctl_lv_results.SelectionForeColor = System.Drawing.Color.White
        Me.uctl_lv_results.ShowGrid = True
        Me.uctl_lv_results.Size = New System.Drawing.Size(921, 321)
        Me.uctl_lv_results.TabIndex = 10
        Me.uctl_lv_results.UseCompatibleStateImageBehavior = False
        Me.uctl_lv_results.View = System.Windows.Forms.View.Details
        '
        'frm_SamenstellingKolommenBerekenen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(945, 525)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblTotaalBerekend)
        Me.Controls.Add(Me.lblTotaalGewicht)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.tabc_sel_in_uit)
        Me.Controls.Add(Me.btnDoorvoeren)
        Me.Controls.Add(Me.uctl_lv_results)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabc_math)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_SamenstellingKolommenBerekenen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kolommen berekenen"
        Me.tabc_math.ResumeLayout(False)
        Me.tab_Gewicht.ResumeLayout(False)
        Me.tab_Gewicht.PerformLayout()
        Me.tab_procentueel.ResumeLayout(False)
        Me.tab_procentueel.PerformLayout()
        Me.tab_GewichtDelenVerm.ResumeLayout(False)
        Me.tab_GewichtDelenVerm.PerformLayout()
        Me.tab_AantalDelenVerm.ResumeLayout(False)
        Me.tab_AantalDelenVerm.PerformLayout()
        Me.tabc_sel_in_uit.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabc_math As System.Windows.Forms.TabControl
    Friend WithEvents tab_Gewicht As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnUitvoerenVerh As System.Windows.Forms.Button
    Friend WithEvents txtEindGewicht As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tab_procentueel As System.Windows.Forms.TabPage
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnUitvoerenPerc As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPercentage As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMin As System.Windows.Forms.CheckBox
    Friend WithEvents chkMax As System.Windows.Forms.CheckBox
    Friend WithEvents chkUsr As System.Windows.Forms.CheckBox
    Friend WithEvents uctl_lv_results As cls_ListViewEditable
    Friend WithEvents btnDoorvoeren As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkUsrIn As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxIn As System.Windows.Forms.CheckBox
    Friend WithEvents chkMinIn As System.Windows.Forms.CheckBox
    Friend WithEvents tabc_sel_in_uit As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents chkSelAll As System.Windows.Forms.CheckBox
    Friend WithEvents tab_GewichtDelenVerm As System.Windows.Forms.TabPage
    Friend WithEvents chkSelCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Gew_Delen_Verm As System.Windows.Forms.Button
    Friend WithEvents lstGewichtDelenVerm As System.Windows.Forms.ListBox
    Friend WithEvents txtDelenVerm As System.Windows.Forms.TextBox
    Friend WithEvents tab_AantalDelenVerm As System.Windows.Forms.TabPage
    Friend WithEvents btn_Aantal_Delen_Verm As System.Windows.Forms.Button
    Friend WithEvents lstAantalDelenVerm As System.Windows.Forms.ListBox
    Friend WithEvents txtAantal As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents chkHvOpt As System.Windows.Forms.CheckBox
    Friend WithEvents chkHvOptIn As System.Windows.Forms.CheckBox
    Friend WithEvents lblTotaalGewicht As System.Windows.Forms.Label
    Friend WithEvents lblTotaalBerekend As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkStukGewicht As System.Windows.Forms.CheckBox
End Class
