' Each of the three print routines builds a fresh cls_ReportPrinter, copies margin and row limits
' from the "Printing" section of config.ini onto it, and picks which content to print. It then
' shows the form's shared PrintDialogCommon and, only on OK, hands the chosen printer settings to
' the report before showing the form's shared print_Preview modally, maximized. Both dialogs are
' form members reused between calls, so each routine overwrites the preview's document, title and
' size every time. The report is fully set up before any dialog opens.
Partial Public Class frm_Start
    Inherits System.Windows.Forms.Form

#Region "****************** PRINT *****************************"
    Private Sub PrintDialog_SR()
        Dim Rpt As New cls_ReportPrinter
        ' The folder name is joined to "config.ini" with no separator added, so that value has to
        ' carry its own trailing one.
        Dim ini As New IniFile(GetIniFolderName & "config.ini")
        ' Each read is given the report's existing value as its last argument, so the report's own
        ' setting is the fallback for that key.
        Rpt.HeaderMargin = ini.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
        Rpt.LeftMargin = ini.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
        Rpt.FooterMargin = ini.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
        Rpt.MaxPrintWidth = ini.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
        Rpt.MaxDetailRows = ini.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

        ' The content is chosen before the dialog, so a cancelled dialog still costs one report
        ' set-up that is then dropped.
        Rpt.SetReport_Samenstelling(False, "")
        ' ShowNetwork lets the dialog list network printers as well as local ones.
        Me.PrintDialogCommon.ShowNetwork = True
        ' On Cancel or any other result, nothing is shown and Rpt simply goes out of scope.
        If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The settings go onto the report before it reaches the preview, so the preview lays
            ' out pages for the printer the user picked.
            Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
            Me.print_Preview.Document = Rpt
            Me.print_Preview.Icon = Me.Icon
            Me.print_Preview.Text = "Samenstelling"
            ' The size is set to match this form before maximizing, so restoring the window
            ' returns it to that size.
            Me.print_Preview.Size = New System.Drawing.Size(Me.Width, Me.Height)
            Me.print_Preview.WindowState = FormWindowState.Maximized
            ' Shown modally with this form as owner, so the routine waits here until the preview
            ' closes.
            Me.print_Preview.ShowDialog(Me)
            Exit Sub
        End If

    End Sub
    Private Sub PrintDialog_Oplossing_SR()
        Dim Rpt As New cls_ReportPrinter
        Dim ini As New IniFile(GetIniFolderName & "config.ini")
        Rpt.HeaderMargin = ini.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
        Rpt.LeftMargin = ini.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
        Rpt.FooterMargin = ini.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
        Rpt.MaxPrintWidth = ini.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
        Rpt.MaxDetailRows = ini.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

        ' The flow is the same as PrintDialog_SR; only the content selected here differs.
        Rpt.SetReport_Rekenregels(False, "")
        Me.PrintDialogCommon.ShowNetwork = True
        If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
            Me.print_Preview.Document = Rpt
            Me.print_Preview.Icon = Me.Icon
            Me.print_Preview.Text = "Samenstelling"
            Me.print_Preview.Size = New System.Drawing.Size(Me.Width, Me.Height)
            Me.print_Preview.WindowState = FormWindowState.Maximized
            Me.print_Preview.ShowDialog(Me)
            Exit Sub
        End If
    End Sub
    Private Sub PrintDialog_Werkblad_SR()
        Dim Rpt As New cls_ReportPrinter
        Dim ini As New IniFile(GetIniFolderName & "config.ini")
        Rpt.HeaderMargin = ini.GetInteger("Printing", "HeaderMargin", Rpt.HeaderMargin)
        Rpt.LeftMargin = ini.GetInteger("Printing", "LeftMargin", Rpt.LeftMargin)
        Rpt.FooterMargin = ini.GetInteger("Printing", "FooterMargin", Rpt.FooterMargin)
        Rpt.MaxPrintWidth = ini.GetInteger("Printing", "MaxPrintWidth", Rpt.MaxPrintWidth)
        Rpt.MaxDetailRows = ini.GetInteger("Printing", "MaxDetailRows", Rpt.MaxDetailRows)

        ' SetReport_All takes no arguments, unlike the other two selections.
        Rpt.SetReport_All()
        Me.PrintDialogCommon.ShowNetwork = True
        If Me.PrintDialogCommon.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Rpt.PrinterSettings = Me.PrintDialogCommon.PrinterSettings
            Me.print_Preview.Document = Rpt
            Me.print_Preview.Icon = Me.Icon
            Me.print_Preview.Text = "Werkblad"
            Me.print_Preview.Size = New System.Drawing.Size(Me.Width, Me.Height)
            Me.print_Preview.WindowState = FormWindowState.Maximized
            Me.print_Preview.ShowDialog(Me)
            Exit Sub
        End If

    End Sub

#End Region '****************** PRINT *****************************

End Class
