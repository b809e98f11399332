' Stand-in for the JRO COM library's JetEngine, with which Helpers.CompactAndRepairDatabase
' compacts a Jet database into a new file. It writes a compacted copy of the SQLite file named by
' the source connection string's "Data Source=" to the one the destination names (VACUUM INTO);
' like Jet, it fails when the destination file exists.
Namespace Global.JRO

    Public Class JetEngine

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Using source As New Global.Mono.Data.Sqlite.SqliteConnection(Global.System.Data.OleDb.OleDbConnection.SqliteConnectionString(SourceConnection))
                source.Open()
                Using command As Global.Mono.Data.Sqlite.SqliteCommand = source.CreateCommand()
                    command.CommandText = "VACUUM INTO ?"
                    command.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter() With {.Value = Global.System.Data.OleDb.OleDbConnection.DataSourcePath(Destconnection)})
                    command.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
