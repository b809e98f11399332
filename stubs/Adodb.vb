' Stand-in for the ADODB COM library's Connection, which DbMaintenance opens on a Jet database to
' hand it to an ADOX.Catalog. It opens the SQLite file named by the connection string's
' "Data Source=", as the Jet stand-in (stubs/Jet) does.
Namespace Global.ADODB

    Public Class Connection

        Friend Sqlite As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub Open(ByVal ConnectionString As String)
            Sqlite = New Global.Mono.Data.Sqlite.SqliteConnection(Global.System.Data.OleDb.OleDbConnection.SqliteConnectionString(ConnectionString))
            Sqlite.Open()
        End Sub

    End Class

End Namespace
