' Test helper: runs the test code on one UI thread with a message loop, as the program runs, against the sample
' database in a working folder of its own; message boxes the program shows are noted and closed.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Private Host As Form
    Private ReadOnly Started As New Threading.ManualResetEvent(False)
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers a modal form other than a message box, at every tick it is open; the default closes it.</summary>
    Public DialogHandler As Action(Of Form)
    ''' <summary>The button text a message box is answered with, such as "Yes"; Nothing closes it.</summary>
    Public Answer As String
    Private HandlerFailure As Exception

    Public Sub Run(ByVal Action As Action)
        SyncLock Started
            If Host Is Nothing Then
                Dim t As New Threading.Thread(AddressOf MessageLoop)
                t.SetApartmentState(Threading.ApartmentState.STA)
                t.IsBackground = True
                t.Start()
                Started.WaitOne()
                Run(AddressOf StartProgram)
            End If
        End SyncLock
        Dim Failure As Exception = Nothing
        Dim Finished As New Threading.ManualResetEvent(False)
        Host.BeginInvoke(Sub() OutsideDoEvents(Sub()
                                                   Try
                                                       Action()
                                                   Catch ex As Exception
                                                       Failure = ex
                                                   End Try
                                                   Finished.Set()
                                               End Sub))
        ' A dialog left open would stop all tests: after a minute the open dialogs are closed and the test fails.
        Do Until Finished.WaitOne(60000)
            Host.BeginInvoke(Sub()
                                 Dim Open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                 HandlerFailure = New TimeoutException("Still open: " & String.Join(", ", Open.Select(Function(f) f.GetType.Name)))
                                 Open.ForEach(Sub(f) f.Close())
                             End Sub)
        Loop
        DialogHandler = Nothing
        Answer = Nothing
        If Failure Is Nothing Then Failure = HandlerFailure
        HandlerFailure = Nothing
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' Runs Action from the host's own loop, not inside the program's DoEvents (a nutrient refresh that the last test
    ''' left running): a dialog that closes there loses its modal loop, which then never ends.
    ''' </summary>
    Public Sub OutsideDoEvents(ByVal Action As Action)
        Dim InDoEvents = Function() New StackTrace().GetFrames().Any(Function(f) f.GetMethod.Name = "DoEvents")
        If Not InDoEvents() Then Action() : Return
        Dim Later As New Timer With {.Interval = 50}
        AddHandler Later.Tick, Sub()
                                   If InDoEvents() Then Return
                                   Later.Dispose()
                                   Action()
                               End Sub
        Later.Start()
    End Sub

    Private Sub MessageLoop()
        Host = New Form
        Dim h = Host.Handle
        Dim Watcher As New Timer With {.Interval = 100}
        AddHandler Watcher.Tick, AddressOf CloseDialogs
        Watcher.Start()
        Started.Set()
        Application.Run()
    End Sub

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        EndLoopOfDisposedDialog()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim Button As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = Answer)
                If Button IsNot Nothing Then Button.PerformClick() Else f.Close()
            ElseIf DialogHandler IsNot Nothing Then
                Try
                    DialogHandler(f)
                Catch ex As Exception
                    HandlerFailure = ex
                    f.Close()
                End Try
            Else
                f.Close()
            End If
        Next
    End Sub

    Private QuitPostedFor As Form

    ''' <summary>
    ''' Mono ends a modal loop only while its form has a handle. A dialog that disposes itself in its Closed handler
    ''' (frm_LayoutDesigner), closed from a timer tick, can lose the handle first; its loop then runs on with no form
    ''' left to close. A quit message, taken by the innermost loop, ends that loop alone.
    ''' </summary>
    Private Sub EndLoopOfDisposedDialog()
        Dim Forms As Assembly = GetType(Form).Assembly
        Dim Thread As Type = Forms.GetType("System.Windows.Forms.Application+MWFThread")
        Dim Innermost = CType(Thread.GetProperty("Context").GetValue(Thread.GetProperty("Current").GetValue(Nothing)), ApplicationContext)
        If Innermost Is Nothing OrElse Innermost.MainForm Is Nothing OrElse Not Innermost.MainForm.IsDisposed OrElse Innermost.MainForm Is QuitPostedFor Then Return
        QuitPostedFor = Innermost.MainForm
        Dim Msg As Type = Forms.GetType("System.Windows.Forms.Msg")
        Forms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic, Nothing, {GetType(IntPtr), Msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).
            Invoke(Nothing, {Host.Handle, [Enum].ToObject(Msg, &H12), IntPtr.Zero, IntPtr.Zero}) ' WM_QUIT
    End Sub

    ''' <summary>
    ''' Answers each modal form once with Answer, posted to the form's own message loop, so that the dialogs and
    ''' message boxes it opens are answered too; a failure closes the form and fails the test.
    ''' </summary>
    Public Sub AnswerEach(ByVal Answer As Action(Of Form))
        Dim Answered As New List(Of Form)
        DialogHandler = Sub(d)
                            If Answered.Contains(d) Then Return
                            Answered.Add(d)
                            d.BeginInvoke(Sub()
                                              Try
                                                  Answer(d)
                                              Catch ex As Exception
                                                  HandlerFailure = ex
                                                  d.Close()
                                              End Try
                                          End Sub)
                        End Sub
    End Sub

    ''' <summary>Lets the message loop run for a while (timers, queued paints).</summary>
    Public Sub Pump(Optional ByVal Milliseconds As Integer = 300)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Lets the message loop run until the condition holds, at most the given seconds.</summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 10)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Condition() OrElse Now > Until
            Pump(50)
        Loop
    End Sub

    ''' <summary>A file of the checkout this file was built from.</summary>
    Public Function SourceFile(ByVal RelativePath As String, <Runtime.CompilerServices.CallerFilePath> Optional ByVal ThisFile As String = "") As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(ThisFile)), RelativePath)
    End Function

    ''' <summary>Builds the database file from the sample's SQL, then runs the extra SQL with its parameters.</summary>
    Public Function BuildSampleDatabase(ByVal DbFile As String, ByVal ExtraSql As String, ByVal ParamArray Values() As Object) As String
        IO.File.Delete(DbFile)
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DbFile)
            con.Open()
            For Each Sql As String In {IO.File.ReadAllText(SourceFile("src/Data/nevo_sample.sql")), ExtraSql}.Where(Function(q) q <> "")
                Using cmd As New Mono.Data.Sqlite.SqliteCommand(Sql, con)
                    If Sql = ExtraSql Then Array.ForEach(Values, Sub(v) cmd.Parameters.AddWithValue(Nothing, v))
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return DbFile
    End Function

    ' The program reads config.ini from the current folder under Mono; the database is built from the sample's SQL.
    ' The main window's place is the one a closed earlier start left there.
    Private Sub StartProgram()
        Dim WorkFolder As String = IO.Path.Combine(IO.Path.GetTempPath, "torvibex-tests-" & Process.GetCurrentProcess.Id)
        IO.Directory.CreateDirectory(WorkFolder)
        Environment.CurrentDirectory = WorkFolder
        Dim DbFile As String = BuildSampleDatabase(IO.Path.Combine(WorkFolder, "nevo_sample.db"), "")
        IO.File.WriteAllLines("config.ini", {"[NEVODatabase]", "ConnectionString=PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & DbFile & ";", "[Start]", "001Top=40", "001Left=60"})
        TORVIBEX.My.MyProject.Forms.frm_Start.Show()
        Pump()
    End Sub
End Module

Public Module Jobs
    ''' <summary>Selects the product in the product list and adds it with the toolbar button.</summary>
    Public Sub AddProduct(ByVal ProductCode As String)
        Dim f = TORVIBEX.My.MyProject.Forms.frm_Start
        f.uctl_lv_producten.ItemSelectAndFocus(f.uctl_lv_producten.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = ProductCode).Index)
        f.tool_Product_AddToSamenstelling.PerformClick()
    End Sub

    ''' <summary>Opens the editor on the column of the selected row, types the text and presses Enter.</summary>
    Public Sub TypeInCell(ByVal lv As cls_ListViewEditable, ByVal col As Integer, ByVal Text As String)
        lv.ActivateEditMode(col)
        Dim Box As TextBox = lv.Controls.OfType(Of TextBox).First
        Box.Text = Text
        Press(Box, Keys.Enter)
    End Sub

    ''' <summary>Calls the control's own On... method, as the input the event stands for does.</summary>
    Public Sub Raise(ByVal c As Control, ByVal Method As String, ByVal e As EventArgs)
        c.GetType.GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Public Sub Press(ByVal c As Control, ByVal Key As Keys)
        Dim e As New KeyEventArgs(Key)
        Raise(c, "OnKeyDown", e)
        If Not e.SuppressKeyPress AndAlso Key = Keys.Enter Then Raise(c, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ''' <summary>Selects the rows as clicks with Ctrl do; the release of the click starts the nutrient refresh.</summary>
    Public Sub ClickRows(ByVal lv As ListView, ByVal ParamArray Rows() As Integer)
        For Each Row As Integer In Rows
            lv.Items(Row).Selected = True
        Next
        Raise(lv, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>Answers the program's file dialog with this file, as a user typing its name and pressing Open.</summary>
    Public Function PickFile(ByVal Path As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Path
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Waits until the nutrient list, refilled from its timers after a change, is written out.</summary>
    Public Sub NutrientsWritten()
        Dim Launch As Timer = TORVIBEX.My.MyProject.Forms.frm_Start.tmr_Launch_Nutrienten_Repopulate
        Ui.Pump(100)
        Ui.WaitFor(Function() Not Launch.Enabled AndAlso Nutrienten_slow_writer_Current >= Nutrienten_slow_writer_lastrecord)
    End Sub

    ''' <summary>Starts a new, empty worksheet without a save prompt.</summary>
    Public Sub NewWorksheet()
        Werkblad.Gewijzigd = False
        TORVIBEX.My.MyProject.Forms.frm_Start.tool_new.PerformClick()
    End Sub
End Module
