' Test helper: runs the test code on one UI thread with a message loop, as the program runs, against the sample
' database in a working folder of its own; message boxes the program shows are noted and closed.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Private Host As Form
    Private ReadOnly Started As New Threading.ManualResetEvent(False)
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers a modal form other than a message box; the default closes it.</summary>
    Public DialogHandler As Action(Of Form)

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
        Host.Invoke(Sub()
                        Try
                            Action()
                        Catch ex As Exception
                            Failure = ex
                        End Try
                    End Sub)
        DialogHandler = Nothing
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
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
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf DialogHandler IsNot Nothing Then
                DialogHandler(f)
            Else
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Lets the message loop run for a while (timers, queued paints).</summary>
    Public Sub Pump(Optional ByVal Milliseconds As Integer = 300)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>A file of the checkout this file was built from.</summary>
    Public Function SourceFile(ByVal RelativePath As String, <Runtime.CompilerServices.CallerFilePath> Optional ByVal ThisFile As String = "") As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetDirectoryName(ThisFile)), RelativePath)
    End Function

    ''' <summary>Builds the database file from the sample's SQL, then runs the extra SQL with its parameters.</summary>
    Public Function BuildSampleDatabase(ByVal DbFile As String, ByVal ExtraSql As String, ByVal ParamArray Values() As Object) As String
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
    Private Sub StartProgram()
        Dim WorkFolder As String = IO.Path.Combine(IO.Path.GetTempPath, "torvibex-tests-" & Process.GetCurrentProcess.Id)
        IO.Directory.CreateDirectory(WorkFolder)
        Environment.CurrentDirectory = WorkFolder
        Dim DbFile As String = BuildSampleDatabase(IO.Path.Combine(WorkFolder, "nevo_sample.db"), "")
        IO.File.WriteAllLines("config.ini", {"[NEVODatabase]", "ConnectionString=PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=" & DbFile & ";"})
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

    Public Sub Press(ByVal c As Control, ByVal Key As Keys)
        Dim e As New KeyEventArgs(Key)
        c.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        If Not e.SuppressKeyPress AndAlso Key = Keys.Enter Then
            c.GetType.GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ChrW(13))})
        End If
    End Sub

    ''' <summary>Answers the program's file dialog with this file, as a user typing its name and pressing Open.</summary>
    Public Function PickFile(ByVal Path As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Path
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Starts a new, empty worksheet without a save prompt.</summary>
    Public Sub NewWorksheet()
        Werkblad.Gewijzigd = False
        TORVIBEX.My.MyProject.Forms.frm_Start.tool_new.PerformClick()
    End Sub
End Module
