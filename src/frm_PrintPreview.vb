''' <summary>
''' Builds one of three reports into a cls_ReportPrinter, previews it and prints it. The caller sets
''' the report number before the form is shown. Load hides both preview controls, and Shown sets
''' their column count and calls RenderDocument. RenderDocument configures Rpt from config.ini,
''' binds it to print_preview_pre and starts a timer. The timer's tick binds Rpt to both controls,
''' hides print_preview_pre and docks Print_Preview over the form. Rpt is the state shared by every
''' handler, and the properties handler can replace it, so each print path prints whatever Rpt holds
''' at that moment.
''' </summary>
Public Class frm_PrintPreview

    ''' <summary>
    ''' Only the values 1, 2 and 3 are handled. With any other value RenderDocument does nothing,
    ''' the timer never starts and both controls stay hidden from Load.
    ''' </summary>
    Private _ReportNumber As Integer

    ''' <summary>
    ''' The one report document used by both previews and by every print path.
    ''' tool_werkblad_properties_Click swaps it for a new instance.
    ''' </summary>
    Dim Rpt As New cls_ReportPrinter

    ''' <summary>
    ''' The Shown handler calls RenderDocument with this value, so it has to be set before the form
    ''' is shown.
    ''' </summary>
    Public Sub SetReportNumber(ByVal intReportNumber As Integer)
        '1='samenstelling
        '2='R3 & R4
        '3='R7 & R8)
        _ReportNumber = intReportNumber

    End Sub

    Private Sub frm_PrintPreview_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")
        ' PreviewPanel is the value that tool_1Page and tool_2Pages write, so the last column
        ' choice carries over to the next preview. A missing key gives 1. Both controls get the
        ' same count, so the layout does not change when the second one takes over.
        print_preview_pre.Columns = IniFile.GetInteger("Printing", "PreviewPanel", 1)
        Print_Preview.Columns = IniFile.GetInteger("Printing", "PreviewPanel", 1)

        ' This runs in Shown rather than Load, so Me.Width and Me.Height already hold the restored
        ' window size when the controls are sized.
        RenderDocument()
    End Sub

    Public Sub RenderDocument()
        Select Case _ReportNumber
            Case 1
                Me.Text = "Samenstelling document maken..."
                'maak vooraf een 1 pagina tonen document aan, saneer de renderdelay
                Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")
                ' Each setting falls back to the report's current value when the key is missing,
                ' which leaves the cls_ReportPrinter defaults in place.
                Rpt.HeaderMargin = IniFile.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
                Rpt.LeftMargin = IniFile.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
                Rpt.FooterMargin = IniFile.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
                Rpt.MaxPrintWidth = IniFile.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
                Rpt.MaxDetailRows = IniFile.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

                Rpt.SetReport_Samenstelling()

                Me.PrintDialogCommon.ShowNetwork = True
                ' Only the exact string "Ja" opens the dialog. If the dialog is cancelled, Rpt
                ' keeps the printer settings it already had.
                If IniFile.GetString("Printing", "ShowDialogBeforePreview", "Nee") = "Ja" Then
                    If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
                    End If
                End If


                ' Both controls are made visible, but only print_preview_pre gets the document in
                ' this pass. Print_Preview stays empty until the timer tick.
                print_preview_pre.Visible = True
                Print_Preview.Visible = True


                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                ' The second binding is left to a later timer tick, so the quick first preview is
                ' painted before the full one is built.
                Me.tmr_2nd_Render_Pass.Enabled = True
            Case 2
                Me.Text = "Macronutriënten document maken..."
                'maak vooraf een 1 pagina tonen document aan, saneer de renderdelay
                Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")
                Rpt.HeaderMargin = IniFile.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
                Rpt.LeftMargin = IniFile.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
                Rpt.FooterMargin = IniFile.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
                Rpt.MaxPrintWidth = IniFile.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
                Rpt.MaxDetailRows = IniFile.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

                Rpt.SetReport_Rekenregels()

                Me.PrintDialogCommon.ShowNetwork = True
                If IniFile.GetString("Printing", "ShowDialogBeforePreview", "Nee") = "Ja" Then
                    If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
                    End If
                End If


                print_preview_pre.Visible = True
                Print_Preview.Visible = True


                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                Me.tmr_2nd_Render_Pass.Enabled = True
            Case 3

                Me.Text = "Werkblad document maken..."
                'maak vooraf een 1 pagina tonen document aan, saneer de renderdelay
                Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")
                Rpt.HeaderMargin = IniFile.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
                Rpt.LeftMargin = IniFile.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
                Rpt.FooterMargin = IniFile.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
                Rpt.MaxPrintWidth = IniFile.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
                Rpt.MaxDetailRows = IniFile.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

                Rpt.SetReport_All()

                Me.PrintDialogCommon.ShowNetwork = True
                If IniFile.GetString("Printing", "ShowDialogBeforePreview", "Nee") = "Ja" Then
                    If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
                    End If
                End If

                print_preview_pre.Visible = True
                Print_Preview.Visible = True


                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                Me.tmr_2nd_Render_Pass.Enabled = True

        End Select

       
    End Sub

    Private Sub tmr_2nd_Render_Pass_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmr_2nd_Render_Pass.Tick
        ' The timer is switched off first, so each RenderDocument call leads to exactly one second
        ' pass.
        Me.tmr_2nd_Render_Pass.Enabled = False
        ' Mono's preview control leaves its own controller on the document and keeps its pages when given a document;
        ' each preview and print needs a fresh controller, a new document fresh pages.
        Rpt.PrintController = New Printing.StandardPrintController
        ' Any pages Print_Preview still holds are discarded before it is given the document.
        Print_Preview.InvalidatePreview()
        
        Select Case _ReportNumber
            Case 1
                Me.Text = "Samenstelling voorbeeld"
                ' The three cases differ only in the window title. print_preview_pre is bound
                ' again and then hidden, and Print_Preview takes its place.
                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                Print_Preview.StartPage = 0
                Print_Preview.Document = Rpt
                Print_Preview.Size = New Drawing.Size(Me.Width, Me.Height)
                Print_Preview.Show()

                print_preview_pre.Visible = False
                ' Fill docking overrides the Size set a few lines above, so the preview keeps
                ' following the form's size.
                Print_Preview.Dock = DockStyle.Fill
            Case 2
                Me.Text = "Macronutriënten voorbeeld"
                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                Print_Preview.StartPage = 0
                Print_Preview.Document = Rpt
                Print_Preview.Size = New Drawing.Size(Me.Width, Me.Height)
                Print_Preview.Show()

                print_preview_pre.Visible = False
                Print_Preview.Dock = DockStyle.Fill
            Case 3
                Me.Text = "Werkblad voorbeeld"
                print_preview_pre.StartPage = 0
                print_preview_pre.Document = Rpt
                print_preview_pre.Size = New Drawing.Size(Me.Width, Me.Height)
                print_preview_pre.Show()

                Print_Preview.StartPage = 0
                Print_Preview.Document = Rpt
                Print_Preview.Size = New Drawing.Size(Me.Width, Me.Height)
                Print_Preview.Show()

                print_preview_pre.Visible = False
                Print_Preview.Dock = DockStyle.Fill
        End Select
    End Sub

    Private Sub tool_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_close.Click
        ' Closing raises the Closed handler, which stores the window position.
        Me.Close()
    End Sub

    Private Sub tool_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_print.Click
        ' This prints straight to Rpt's current PrinterSettings with no dialog: either the
        ' defaults or those picked before the preview. The form then closes.
        Rpt.PrintController = New Printing.StandardPrintController
        Rpt.Print()
        Me.Close()
    End Sub

    Private Sub frm_PrintPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'get the window positions from the ini file
        LoadWinPosFromIni(Me, "PrintPreview")
        ' Both controls stay hidden until RenderDocument shows them with a document.
        print_preview_pre.Visible = False
        Print_Preview.Visible = False

    End Sub

    Private Sub frm_PrintPreview_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' The window is set back to Normal so the position saved below comes from a normal-state
        ' window and not a maximized one. DoEvents lets the state change be processed before
        ' saving.
        If Me.WindowState <> FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Normal

            Application.DoEvents()

        End If

        'save the window positions in the ini file
        SaveWinPosToIni(Me, "PrintPreview")
    End Sub

    Private Sub frm_PrintPreview_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Esc, character 27, closes the form without printing.
        If e.KeyChar = Chr(27) Then
            e.Handled = True

            Me.Close()
        End If

        'toets enter
        If e.KeyChar = Chr(13) Then
            ' Enter, character 13, works like the print button: it prints with the current
            ' settings and closes.
            e.Handled = True
            Rpt.PrintController = New Printing.StandardPrintController
            Rpt.Print()
            Me.Close()
        End If
    End Sub

    Private Sub tool_SelecteerPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_SelecteerPrinter.Click
        'Show Print Dialog
        Me.BeginInvoke(New MethodInvoker(Sub()
                         If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                             Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
                             Rpt.PrintController = New Printing.StandardPrintController
                             Rpt.Print()
                             Me.Close()
                         End If

                     End Sub))

    End Sub

    Private Sub tool_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Next.Click
        ' Turns the page as PageDown does in the preview control (Mono's control takes no keys); the
        ' control keeps StartPage within the pages.
        Print_Preview.StartPage += 1
    End Sub

    Private Sub tool_Vorige_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_Vorige.Click
        ' The lower bound is checked here. The upper bound is left to the control, as noted for
        ' tool_Next.
        If Print_Preview.StartPage > 0 Then Print_Preview.StartPage -= 1
    End Sub

    Private Sub tool_2Pages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_2Pages.Click
        Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")

        ' Both controls are changed together. The value 2 is stored so the next Shown opens with
        ' two pages side by side.
        print_preview_pre.Columns = 2
        Print_Preview.Columns = 2
        IniFile.WriteInteger("Printing", "PreviewPanel", 2)
    End Sub

    Private Sub tool_1Page_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_1Page.Click
        Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")

        ' Same as the two-page handler, but stores 1 for a single column.
        print_preview_pre.Columns = 1
        Print_Preview.Columns = 1
        IniFile.WriteInteger("Printing", "PreviewPanel", 1)
    End Sub

    Private Sub tool_werkblad_properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tool_werkblad_properties.Click
        ' The dialog may change the ini settings, so a new report is built from them. Rpt2 takes
        ' Rpt's printer and becomes Rpt, so Enter and the print buttons print what is previewed.
        My.Forms.frm_WerkbladProperties.ShowDialog(Me)

        ' The dialog result is not checked, so the report is rebuilt whether the dialog was
        ' confirmed or cancelled.
        Dim Rpt2 As New cls_ReportPrinter

        Dim IniFile As New IniFile(GetIniFolderName() & "config.ini")
        Rpt2.HeaderMargin = IniFile.GetInteger("Printing", "HeaderMargin", Rpt2.HeaderMargin)
        Rpt2.LeftMargin = IniFile.GetInteger("Printing", "LeftMargin", Rpt2.LeftMargin)
        Rpt2.FooterMargin = IniFile.GetInteger("Printing", "FooterMargin", Rpt2.FooterMargin)
        Rpt2.MaxPrintWidth = IniFile.GetInteger("Printing", "MaxPrintWidth", Rpt2.MaxPrintWidth)
        Rpt2.MaxDetailRows = IniFile.GetInteger("Printing", "MaxDetailRows", Rpt2.MaxDetailRows)

        ' If the report number is not 1, 2 or 3, Rpt2 gets its margins but no report content.
        Select Case _ReportNumber
            Case 1
                Rpt2.SetReport_Samenstelling()
            Case 2
                Rpt2.SetReport_Rekenregels()
            Case 3
                Rpt2.SetReport_All()
        End Select

        ' This keeps a printer chosen earlier in the dialog, whether before the preview or through
        ' tool_SelecteerPrinter.
        Rpt2.PrinterSettings = Rpt.PrinterSettings
        Rpt = Rpt2
        ' Only Print_Preview is bound again. print_preview_pre stays hidden and still points at
        ' the old document. The print paths give Rpt a fresh StandardPrintController before
        ' printing, so Rpt2 needs none here.
        Print_Preview.StartPage = 0
        Print_Preview.Document = Rpt2
        Print_Preview.InvalidatePreview()
        Print_Preview.Size = New Drawing.Size(Me.Width, Me.Height)
        Print_Preview.Show()
    End Sub

End Class
