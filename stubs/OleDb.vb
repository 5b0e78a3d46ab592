' Stand-in for System.Data.OleDb, which Mono lacks (its OleDb classes throw "not implemented").
' It hands the program's SQL to SQLite through Mono.Data.Sqlite: the Jet connection string
' "PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=<file>;" opens <file> as an SQLite database.
' Only the members the program calls are here. The names resolve before System.Data.OleDb because
' this project's root namespace is empty, so Namespace OleDb is a global namespace.
Imports Mono.Data.Sqlite

Namespace OleDb

    Public Class OleDbConnection

        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim jet As New Common.DbConnectionStringBuilder()
            jet.ConnectionString = connectionString
            Dim sqlite As New SqliteConnectionStringBuilder()
            If jet.ContainsKey("Data Source") Then sqlite.DataSource = CStr(jet("Data Source"))
            ' Like Jet, a missing file is an error rather than a new empty database.
            sqlite.FailIfMissing = True
            Connection = New SqliteConnection(sqlite.ConnectionString)
        End Sub

        ' Mono.Data.Sqlite runs a pragma while opening, so a file that is not a database fails here.
        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

    End Class

    Public Class OleDbCommand

        Friend ReadOnly Command As SqliteCommand
        Private ReadOnly m_Parameters As OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Command = New SqliteCommand(cmdText, connection?.Connection)
            m_Parameters = New OleDbParameterCollection(Command)
        End Sub

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

    End Class

    Public Class OleDbParameterCollection

        Private ReadOnly m_Command As SqliteCommand

        Friend Sub New(ByVal command As SqliteCommand)
            m_Command = command
        End Sub

        ' OleDb fills the ? marks in the order the parameters are added and ignores their names,
        ' so the parameter goes to SQLite unnamed.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            m_Command.Parameters.Add(New SqliteParameter(DbType.Object, value))
        End Sub

    End Class

    Public Class OleDbDataAdapter

        Private ReadOnly m_Adapter As SqliteDataAdapter

        Public Sub New(ByVal selectCommand As OleDbCommand)
            m_Adapter = New SqliteDataAdapter(selectCommand.Command)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return m_Adapter.Fill(dataSet, srcTable)
        End Function

    End Class

End Namespace
