' Stand-in for the Microsoft Jet OLE DB provider behind System.Data.OleDb, which Mono does not
' implement. Compiled into the program, these classes take the place of System.Data's OleDb ones
' and hand the work on to Mono.Data.Sqlite: each ".mdb" named by a connection string is a SQLite
' file. This file: the connection, which opens the file named by "Data Source=" (a "\" in the path
' becomes "/"); Provider, User ID and "Jet OLEDB:..." parts are accepted and ignored.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits Common.DbConnection

        Private _connectionString As String
        Friend Sqlite As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' The SQLite connection string for a Jet one: the file must exist, as Jet would not
        ''' create it.
        ''' </summary>
        Friend Shared Function SqliteConnectionString(ByVal jetConnectionString As String) As String
            Dim sqliteBuilder As New Global.Mono.Data.Sqlite.SqliteConnectionStringBuilder()
            sqliteBuilder.DataSource = DataSourcePath(jetConnectionString)
            sqliteBuilder.FailIfMissing = True
            Return sqliteBuilder.ConnectionString
        End Function

        Friend Shared Function DataSourcePath(ByVal jetConnectionString As String) As String
            Dim jetBuilder As New Common.DbConnectionStringBuilder()
            jetBuilder.ConnectionString = jetConnectionString
            Return CStr(jetBuilder("Data Source")).Replace("\"c, "/"c)
        End Function

        Public Overrides Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
                Sqlite = New Global.Mono.Data.Sqlite.SqliteConnection(SqliteConnectionString(value))
            End Set
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return Sqlite.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return Sqlite.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return Sqlite.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Overrides Sub Open()
            Sqlite.Open()
        End Sub

        Public Overrides Sub Close()
            Sqlite.Close()
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Sqlite.ChangeDatabase(databaseName)
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As Common.DbTransaction
            Return Sqlite.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As Common.DbCommand
            Return New OleDbCommand(Nothing, Me)
        End Function

    End Class

End Namespace
