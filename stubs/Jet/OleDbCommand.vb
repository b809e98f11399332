' Stand-in for the Microsoft Jet OLE DB provider behind System.Data.OleDb (see OleDbConnection.vb).
' This file: the command, its positional "?" parameters, and the rewriting of the Jet SQL forms
' the program uses into SQLite's.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits Common.DbCommand

        Private _commandText As String
        Private _connection As OleDbConnection
        Private _transaction As Common.DbTransaction
        Private _commandTimeout As Integer = 30
        Private _commandType As CommandType = CommandType.Text
        Private _updatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Private _designTimeVisible As Boolean = True
        Private ReadOnly _parameters As New OleDbParameterCollection()

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _commandText = cmdText
            _connection = connection
        End Sub

        Public Shadows ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Public Overrides Property CommandText() As String
            Get
                Return _commandText
            End Get
            Set(ByVal value As String)
                _commandText = value
            End Set
        End Property

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return _commandTimeout
            End Get
            Set(ByVal value As Integer)
                _commandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType() As CommandType
            Get
                Return _commandType
            End Get
            Set(ByVal value As CommandType)
                _commandType = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                Return _updatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                _updatedRowSource = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible() As Boolean
            Get
                Return _designTimeVisible
            End Get
            Set(ByVal value As Boolean)
                _designTimeVisible = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As Common.DbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As Common.DbConnection)
                _connection = CType(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction() As Common.DbTransaction
            Get
                Return _transaction
            End Get
            Set(ByVal value As Common.DbTransaction)
                _transaction = value
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As Common.DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As Common.DbParameter
            Return New OleDbParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = SqliteCommand()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = SqliteCommand()
                Return command.ExecuteScalar()
            End Using
        End Function

        ' Mono.Data.Sqlite's reader already gives Yes/No columns as Boolean and date columns as Date,
        ' taken from the declared column types.
        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As Common.DbDataReader
            Return SqliteCommand().ExecuteReader(behavior)
        End Function

        Public Overrides Sub Prepare()
        End Sub

        ' Each statement runs to its end on the calling thread, so there is nothing to cancel.
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' The SQLite command on the same open file, so that last_insert_rowid() answers for this
        ''' connection's last insert. Parameters are bound in order; their names play no part. SQLite
        ''' stores each value by its own type, so a parameter's OleDbType is not needed.
        ''' </summary>
        Private Function SqliteCommand() As Global.Mono.Data.Sqlite.SqliteCommand
            Dim command As Global.Mono.Data.Sqlite.SqliteCommand = _connection.Sqlite.CreateCommand()
            command.CommandText = JetSql.ToSqlite(_commandText)
            command.CommandTimeout = _commandTimeout
            command.Transaction = CType(_transaction, Global.Mono.Data.Sqlite.SqliteTransaction)
            For Each parameter As OleDbParameter In _parameters
                command.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter() With {.Value = parameter.Value})
            Next
            Return command
        End Function

    End Class

    ''' <summary>
    ''' Rewrites the Jet-only parts of a statement; text in quotes and brackets is left as it is.
    ''' </summary>
    Friend NotInheritable Class JetSql

        Private Shared ReadOnly TokenPattern As New Text.RegularExpressions.Regex( _
            "'(?:[^']|'')*'|\[[^\]]*\]|@@\w+|\w+|\s+|.", Text.RegularExpressions.RegexOptions.Singleline)

        Private Shared ReadOnly ChainEnds As New Collections.Generic.HashSet(Of String)( _
            New String() {",", "=", "<", ">", "AND", "OR", "NOT", "AS", "SELECT", "FROM", "WHERE", "ON", _
                          "BY", "HAVING", "LIKE", "IS", "IN", "BETWEEN", "WHEN", "THEN", "ELSE", "END"}, _
            StringComparer.OrdinalIgnoreCase)

        Friend Shared Function ToSqlite(ByVal jetSql As String) As String
            If jetSql Is Nothing Then Return Nothing
            Dim tokens As New Collections.Generic.List(Of String)()
            For Each match As Text.RegularExpressions.Match In TokenPattern.Matches(jetSql)
                tokens.Add(match.Value)
            Next

            Dim first As Integer = NextToken(tokens, -1)
            Dim second As Integer = NextToken(tokens, first)
            If second >= 0 Then
                ' SELECT DISTINCTROW: the whole rows are distinct already, as each has its key.
                If IsWord(tokens(first), "SELECT") AndAlso IsWord(tokens(second), "DISTINCTROW") Then tokens(second) = ""
                ' DELETE * FROM
                If IsWord(tokens(first), "DELETE") AndAlso tokens(second) = "*" Then tokens(second) = ""
            End If

            For i As Integer = 0 To tokens.Count - 1
                If IsWord(tokens(i), "@@IDENTITY") Then
                    tokens(i) = "last_insert_rowid()"
                ElseIf IsWord(tokens(i), "LEN") AndAlso IsCall(tokens, i) Then
                    tokens(i) = "length"
                ElseIf tokens(i) = "+" AndAlso IsTextChain(tokens, i) Then
                    tokens(i) = "||"
                End If
            Next
            Return String.Concat(tokens)
        End Function

        ''' <summary>
        ''' Jet's "+" joins text when its operands are text. A run of operands joined by "+" at one
        ''' level of brackets counts as text when one of them is a quoted string or a TRIM/STR call.
        ''' </summary>
        Private Shared Function IsTextChain(ByVal tokens As Collections.Generic.List(Of String), ByVal plus As Integer) As Boolean
            For direction As Integer = -1 To 1 Step 2
                Dim depth As Integer = 0
                Dim i As Integer = plus + direction
                Do While i >= 0 AndAlso i < tokens.Count
                    Dim token As String = tokens(i)
                    If token = "(" OrElse token = ")" Then
                        If (token = "(") = (direction > 0) Then
                            depth += 1
                        ElseIf depth = 0 Then
                            Exit Do
                        Else
                            depth -= 1
                        End If
                    ElseIf depth = 0 Then
                        If ChainEnds.Contains(token) Then Exit Do
                        If token.StartsWith("'") Then Return True
                        If (IsWord(token, "TRIM") OrElse IsWord(token, "STR")) AndAlso IsCall(tokens, i) Then Return True
                    End If
                    i += direction
                Loop
            Next
            Return False
        End Function

        Private Shared Function IsCall(ByVal tokens As Collections.Generic.List(Of String), ByVal name As Integer) As Boolean
            Dim following As Integer = NextToken(tokens, name)
            Return following >= 0 AndAlso tokens(following) = "("
        End Function

        Private Shared Function NextToken(ByVal tokens As Collections.Generic.List(Of String), ByVal after As Integer) As Integer
            For i As Integer = after + 1 To tokens.Count - 1
                If tokens(i).Trim().Length > 0 Then Return i
            Next
            Return -1
        End Function

        Private Shared Function IsWord(ByVal token As String, ByVal word As String) As Boolean
            Return String.Equals(token, word, StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

    ''' <summary>
    ''' Jet's STR(n): the number as text, with a leading space when it is not negative. Mono.Data.Sqlite
    ''' registers every SqliteFunction class of the program on each connection it opens.
    ''' </summary>
    <Global.Mono.Data.Sqlite.SqliteFunction(Name:="STR", Arguments:=1, FuncType:=Global.Mono.Data.Sqlite.FunctionType.Scalar)> _
    Friend NotInheritable Class JetStrFunction
        Inherits Global.Mono.Data.Sqlite.SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is DBNull.Value Then Return DBNull.Value
            Return Global.Microsoft.VisualBasic.Conversion.Str(args(0))
        End Function

    End Class

End Namespace
