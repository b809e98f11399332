' Stand-in for the ADOX COM library (Catalog, Table, Column, Index), with which DbMaintenance adds
' tables, fields and indexes to a Jet database. It changes the SQLite file that an ADODB.Connection
' (stubs/Adodb.vb) has open: CREATE TABLE, ALTER TABLE ... ADD COLUMN and CREATE INDEX.
Namespace Global.ADOX

    Public Enum DataTypeEnum
        adEmpty = 0
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adCurrency = 6
        adDate = 7
        adBSTR = 8
        adIDispatch = 9
        adError = 10
        adBoolean = 11
        adVariant = 12
        adIUnknown = 13
        adDecimal = 14
        adTinyInt = 16
        adUnsignedTinyInt = 17
        adUnsignedSmallInt = 18
        adUnsignedInt = 19
        adBigInt = 20
        adUnsignedBigInt = 21
        adFileTime = 64
        adGUID = 72
        adBinary = 128
        adChar = 129
        adWChar = 130
        adNumeric = 131
        adUserDefined = 132
        adDBDate = 133
        adDBTime = 134
        adDBTimeStamp = 135
        adChapter = 136
        adPropVariant = 138
        adVarNumeric = 139
        adVarChar = 200
        adLongVarChar = 201
        adVarWChar = 202
        adLongVarWChar = 203
        adVarBinary = 204
        adLongVarBinary = 205
    End Enum

    Public Enum ColumnAttributesEnum
        adColNullable = 2
    End Enum

    Public Enum AllowNullsEnum
        adIndexNullsIgnore = 2
    End Enum

    Public Enum SortOrderEnum
        adSortAscending = 1
        adSortDescending = 2
    End Enum

    Public Class Catalog

        Private _connection As ADODB.Connection
        Private _tables As Tables

        Public Property ActiveConnection() As ADODB.Connection
            Get
                Return _connection
            End Get
            Set(ByVal value As ADODB.Connection)
                _connection = value
                _tables = New Tables(Me)
            End Set
        End Property

        Public ReadOnly Property Tables() As Tables
            Get
                Return _tables
            End Get
        End Property

        Friend Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Using command As Global.Mono.Data.Sqlite.SqliteCommand = _connection.Sqlite.CreateCommand()
                command.CommandText = sql
                For Each value As Object In values
                    command.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter() With {.Value = value})
                Next
                Return command.ExecuteScalar()
            End Using
        End Function

    End Class

    Public Class Tables

        Private ReadOnly _catalog As Catalog
        Private ReadOnly _known As New Global.System.Collections.Generic.Dictionary(Of String, Table)(Global.System.StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal catalog As Catalog)
            _catalog = catalog
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Table
            Get
                Dim name As String = CStr(Index)
                Dim found As Table = Nothing
                If Not _known.TryGetValue(name, found) Then
                    If Not Exists(name) Then Throw New Global.System.ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                    found = New Table()
                    found.Name = name
                    found.ParentCatalog = _catalog
                    found.Created = True
                    _known(name) = found
                End If
                Return found
            End Get
        End Property

        ''' <summary>
        ''' SQLite makes a table together with its first column, so the table is created by the
        ''' first Columns.Append. A linked table (a table of another file shown in this one) has no
        ''' SQLite counterpart.
        ''' </summary>
        Public Sub Append(ByVal Item As Object)
            Dim table As Table = CType(Item, Table)
            If table.Properties.IsTrue("Jet OLEDB:Create Link") Then
                Throw New Global.System.NotSupportedException("Linked tables are not supported by the SQLite database.")
            End If
            If _known.ContainsKey(table.Name) OrElse Exists(table.Name) Then
                Throw New Global.System.ArgumentException("Object '" & table.Name & "' already exists.")
            End If
            table.ParentCatalog = _catalog
            _known(table.Name) = table
        End Sub

        Public Sub Delete(ByVal Item As Object)
            Dim name As String = CStr(Item)
            _catalog.Execute("DROP TABLE [" & name & "]")
            _known.Remove(name)
        End Sub

        Private Function Exists(ByVal name As String) As Boolean
            Return CLng(_catalog.Execute("SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = ? COLLATE NOCASE", name)) > 0
        End Function

    End Class

    Public Class Table

        Public Property Name() As String
        Public Property ParentCatalog() As Catalog
        Public ReadOnly Property Properties() As New Properties()
        Public ReadOnly Property Columns() As Columns
        Public ReadOnly Property Indexes() As Indexes

        ' True once the table is in the database file.
        Friend Created As Boolean

        Public Sub New()
            Columns = New Columns(Me)
            Indexes = New Indexes(Me)
        End Sub

        ''' <summary>
        ''' SQLite keeps no creation date for a table.
        ''' </summary>
        Public ReadOnly Property DateCreated() As Object
            Get
                Return Global.System.DBNull.Value
            End Get
        End Property

    End Class

    Public Class Columns

        ' The table whose columns these are; Nothing for the key columns of an index.
        Private ReadOnly _table As Table
        Friend ReadOnly Items As New Global.System.Collections.Generic.List(Of Column)()

        Friend Sub New(ByVal table As Table)
            _table = table
        End Sub

        ''' <summary>
        ''' A required (not nullable) column can only be made with its table: SQLite adds a column to
        ''' an existing table only when Null, or a default, can stand in its existing rows.
        ''' </summary>
        Public Sub Append(ByVal Item As Object)
            Dim column As Column = CType(Item, Column)
            If _table IsNot Nothing Then
                Dim definition As String = "[" & column.Name & "] " & column.DeclaredType()
                If column.Properties.IsTrue("AutoIncrement") Then
                    definition &= " PRIMARY KEY AUTOINCREMENT"
                ElseIf Not _table.Created AndAlso (column.Attributes And ColumnAttributesEnum.adColNullable) = 0 Then
                    definition &= " NOT NULL"
                End If
                If _table.Created Then
                    _table.ParentCatalog.Execute("ALTER TABLE [" & _table.Name & "] ADD COLUMN " & definition)
                Else
                    _table.ParentCatalog.Execute("CREATE TABLE [" & _table.Name & "] (" & definition & ")")
                    _table.Created = True
                End If
            End If
            Items.Add(column)
        End Sub

    End Class

    Public Class Column

        Public Property Name() As String
        Public Property [Type]() As DataTypeEnum = DataTypeEnum.adVarWChar
        Public Property DefinedSize() As Integer
        Public Property Attributes() As ColumnAttributesEnum
        Public Property SortOrder() As SortOrderEnum = SortOrderEnum.adSortAscending
        Public Property ParentCatalog() As Catalog
        Public ReadOnly Property Properties() As New Properties()

        ''' <summary>
        ''' The SQLite type that makes the Jet stand-in read the column as the Jet type would be
        ''' read. A Yes/No column is never Null: a Null stored in it becomes No.
        ''' </summary>
        Friend Function DeclaredType() As String
            Select Case [Type]
                Case DataTypeEnum.adBigInt, DataTypeEnum.adUnsignedBigInt
                    Return "BIGINT"
                Case DataTypeEnum.adInteger, DataTypeEnum.adUnsignedInt
                    Return "INTEGER"
                Case DataTypeEnum.adSmallInt, DataTypeEnum.adUnsignedSmallInt
                    Return "SMALLINT"
                Case DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt
                    Return "TINYINT"
                Case DataTypeEnum.adBoolean
                    Return "YESNO NOT NULL ON CONFLICT REPLACE DEFAULT 0"
                Case DataTypeEnum.adSingle
                    Return "REAL"
                Case DataTypeEnum.adDouble
                    Return "DOUBLE"
                Case DataTypeEnum.adCurrency
                    Return "CURRENCY"
                Case DataTypeEnum.adDecimal, DataTypeEnum.adNumeric, DataTypeEnum.adVarNumeric
                    Return "DECIMAL"
                Case DataTypeEnum.adDate, DataTypeEnum.adDBDate, DataTypeEnum.adDBTime, DataTypeEnum.adDBTimeStamp, DataTypeEnum.adFileTime
                    Return "DATETIME"
                Case DataTypeEnum.adGUID
                    Return "GUID"
                Case DataTypeEnum.adBinary, DataTypeEnum.adVarBinary, DataTypeEnum.adLongVarBinary
                    Return "BLOB"
                Case DataTypeEnum.adChar, DataTypeEnum.adWChar, DataTypeEnum.adVarChar, DataTypeEnum.adVarWChar, DataTypeEnum.adBSTR
                    If DefinedSize > 0 Then Return "VARCHAR(" & DefinedSize & ") COLLATE NOCASE"
                    Return "TEXT COLLATE NOCASE"
                Case DataTypeEnum.adLongVarChar, DataTypeEnum.adLongVarWChar
                    Return "TEXT COLLATE NOCASE"
                Case Else
                    Throw New Global.System.ArgumentException("Type is invalid.")
            End Select
        End Function

    End Class

    Public Class Indexes

        Private ReadOnly _table As Table

        Friend Sub New(ByVal table As Table)
            _table = table
        End Sub

        ''' <summary>
        ''' A primary key becomes a unique index. SQLite index names are shared by all tables, so
        ''' the table's name goes before the index's. Any number of rows may have a Null key in a
        ''' SQLite index, so IndexNulls needs nothing.
        ''' </summary>
        Public Sub Append(ByVal Item As Object)
            Dim index As Index = CType(Item, Index)
            Dim keys As New Global.System.Collections.Generic.List(Of String)()
            For Each column As Column In index.Columns.Items
                keys.Add("[" & column.Name & "]" & If(column.SortOrder = SortOrderEnum.adSortDescending, " DESC", ""))
            Next
            _table.ParentCatalog.Execute("CREATE " & If(index.PrimaryKey, "UNIQUE ", "") & "INDEX [" & _table.Name & "_" & index.Name & _
                                         "] ON [" & _table.Name & "] (" & String.Join(", ", keys) & ")")
        End Sub

    End Class

    Public Class Index

        Public Property Name() As String
        Public Property PrimaryKey() As Boolean
        Public Property IndexNulls() As AllowNullsEnum
        Public ReadOnly Property Columns() As New Columns(Nothing)

    End Class

    Public Class Properties

        Private ReadOnly _items As New Global.System.Collections.Generic.Dictionary(Of String, [Property])(Global.System.StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                Dim name As String = CStr(Index)
                If Not _items.ContainsKey(name) Then _items(name) = New [Property]()
                Return _items(name)
            End Get
        End Property

        Friend Function IsTrue(ByVal name As String) As Boolean
            Return _items.ContainsKey(name) AndAlso CBool(_items(name).Value)
        End Function

    End Class

    Public Class [Property]

        Public Property Value() As Object

    End Class

End Namespace
