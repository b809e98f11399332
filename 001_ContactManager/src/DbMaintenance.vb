''' <summary>
''' Maintains the Jet database's schema and lookup tables. It links a table from one Access file
''' into another, applies table, column and index changes described in an XML file, and moves table
''' contents between the database and XML files. ImportPendingXmlFiles is the entry point for
''' pending files in UserDataPath. It applies DbMods.xml through ApplyDbModifications before
''' refilling the three type tables through ImportTableFromXml, so added tables and columns exist
''' before rows arrive. The import and export routines share SharedState.MainConnection, and
''' ImportTableFromXml opens and closes that connection itself, so it must be closed when the
''' routine is called. Failures are logged through Helpers.LogExceptionDetails with a different
''' number at each call site, and several of them end the whole application.
''' </summary>
Module DbMaintenance
    '---------------------------------------------------------------------------------------
    ' Procedure : CreateLinkedTable
    ' DateTime  : 12/02/2004 15:02
    ' Purpose   : Creates a link accesss table from Main DB
    '---------------------------------------------------------------------------------------
    Public Sub CreateLinkedTable(ByVal strDBLinkFrom As String, _
                  ByVal strDBLinkTo As String, _
                  ByVal strLinkTbl As String, _
                  ByVal strLinkTblAs As String)
        ' The connection and catalog point at strDBLinkTo, the file that receives the link. The
        ' table created there is named strLinkTblAs and only refers to strLinkTbl inside
        ' strDBLinkFrom.
        Dim cnnDBLinkTo As ADODB.Connection
        Dim tblDBLinkTo As ADOX.Table
        Dim catDBLinkTo As ADOX.Catalog
        '-------------------------------------------------------------
        Dim objException As System.Exception
        Dim strExceptionType As String
        Dim strExceptionMessage As String
        '-------------------------------------------------------------
        'create and open connection to the external database catalog
        cnnDBLinkTo = New ADODB.Connection
        ' strDBLinkTo must be an existing Jet 4.0 database file. This Open sits outside the Try
        ' below, so any failure here leaves the procedure as an exception.
        cnnDBLinkTo.Open("Provider='Microsoft.Jet.OLEDB.4.0';Data Source= '" & _
                         strDBLinkTo & "';")
        catDBLinkTo = New ADOX.Catalog
        ' ADOX works through this open ADO connection, so every later Tables call acts on the
        ' strDBLinkTo file.
        catDBLinkTo.ActiveConnection = cnnDBLinkTo
        '-------------------------------------------------------------
        'create new linked table for the external database catalog
        tblDBLinkTo = New ADOX.Table
        With tblDBLinkTo
            .Name = strLinkTblAs
            ' ParentCatalog is set before the Jet properties are touched because a new ADOX Table
            ' only exposes provider-specific Properties once it knows its catalog.
            .ParentCatalog = catDBLinkTo
            ' Together these three properties make the table a link: Create Link marks it as
            ' linked, Link Datasource names the source file and Remote Table Name names the table
            ' inside that file.
            .Properties("Jet OLEDB:Create Link").Value = True
            .Properties("Jet OLEDB:Link Datasource").Value = strDBLinkFrom
            .Properties("Jet OLEDB:Remote Table Name").Value = strLinkTbl
        End With
        '-------------------------------------------------------------
        'add create linked table to the database
        Try
            ' Nothing is written to the database file until this Append, which is what creates the
            ' link.
            catDBLinkTo.Tables.Append(tblDBLinkTo)
        Catch objException
            ' Every caught failure gets the CRITICAL tag, but only the Case Else branch passes it
            ' to the log.
            strExceptionType = "CRITICAL"
            strExceptionMessage = objException.Message.ToString
            ' The error is classified by its exact message text, so any differently worded message
            ' falls through to the logging branch.
            Select Case strExceptionMessage
                ' For example, with strLinkTbl = Clients the match is the message Object 'Clients'
                ' already exists. The table of that name is then dropped and the same table object
                ' appended again, and any exception from this retry is not caught here.
                Case "Object '" & strLinkTbl & "' already exists."
                    catDBLinkTo.Tables.Delete(strLinkTbl)
                    catDBLinkTo.Tables.Append(tblDBLinkTo)
                ' Any other failure is logged and the procedure still returns normally, with no
                ' link added.
                Case Else
                    '--error reporting        
                    Helpers.LogExceptionDetails(1, "AppDbMaint", "CreateLinkedAccessTable", strExceptionType, strExceptionMessage)
            End Select
        End Try
        '-------------------------------------------------------------
        'close catalog
        catDBLinkTo = Nothing
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ImportPendingXmlFiles
    ' DateTime  : 12/07/2006 09:48
    ' Purpose   : one time run compatible table import tools
    '---------------------------------------------------------------------------------------
    Public Sub ImportPendingXmlFiles()
        '----------------------------------------------------------------
        Dim appReader As New System.Configuration.AppSettingsReader
        ' The read below swallows its exception, so a missing or unreadable key leaves this
        ' Nothing. Len(Nothing) is 0, so a missing key lets the imports run.
        Dim strCtrl As String
        '----------------------------------------------------------------
        'check if control setting indicates the routine has already run
        Try
            strCtrl = appReader.GetValue("ExportTableToXML", GetType(System.String))
        Catch objException As System.Exception
        End Try
        ' Any non-empty ExportTableToXML setting skips every import below, not only one of them.
        If Len(strCtrl) > 0 Then Exit Sub
        '----------------------------------------------------------------
        'run the table export to XML module for now obsolete datamodels
        If Len(Dir(AppSettings.UserDataPath & "\DbMods.xml")) > 0 Then
            ' DbMods.xml is handled first so the tables, columns and indexes it adds exist before
            ' the type tables are refilled.
            ApplyDbModifications()
            ' The file is deleted once processed so the next start does not apply it again. If
            ' ApplyDbModifications could not read it, the application has already ended and the
            ' file stays.
            Kill(AppSettings.UserDataPath & "DbMods.xml")
        End If
        If Len(Dir(AppSettings.UserDataPath & "\TreatmentTypes.xml")) > 0 Then
            ' Each type table is emptied and refilled from its file. The table name passed must
            ' match the table element inside the XML, because ImportTableFromXml looks the
            ' imported rows up under that name.
            ImportTableFromXml(AppSettings.UserDataPath & "TreatmentTypes.xml", "TreatmentTypes")
            Kill(AppSettings.UserDataPath & "TreatmentTypes.xml")
        End If
        ' A missing file just skips its table; the files are checked and imported one after
        ' another in this fixed order.
        If Len(Dir(AppSettings.UserDataPath & "\ConditionTypes.xml")) > 0 Then
            ImportTableFromXml(AppSettings.UserDataPath & "ConditionTypes.xml", "ConditionTypes")
            Kill(AppSettings.UserDataPath & "ConditionTypes.xml")
        End If
        If Len(Dir(AppSettings.UserDataPath & "\RootConditionTypes.xml")) > 0 Then
            ImportTableFromXml(AppSettings.UserDataPath & "RootConditionTypes.xml", "RootConditionTypes")
            Kill(AppSettings.UserDataPath & "RootConditionTypes.xml")
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ImportTableFromXml
    ' DateTime  : 12/05/2006 11:40
    ' Purpose   : xml to table
    '---------------------------------------------------------------------------------------
    Public Sub ImportTableFromXml(ByVal strXmlFile As String, _
                  ByVal strTargetTable As String)
        '----------------------------------------------------------------
        Dim dsAppData As New DataSet
        Dim cnnAppData As System.Data.OleDb.OleDbConnection
        Dim daAppData As System.Data.OleDb.OleDbDataAdapter
        Dim dcbAppData As System.Data.OleDb.OleDbCommandBuilder
        Dim rowAppData As DataRow
        ' This is the DataSet table that mirrors the database table. The XML is read into a second
        ' table of the same DataSet, named after strTargetTable, and its rows are copied into this
        ' one.
        Dim strTable As String = "DS_TargetTable"
        Dim strSQL As String
        Dim lngRow As Long
        Dim trnAppData As System.Data.Common.DbTransaction
        '----------------------------------------------------------------
        'Open a connection to the database
        cnnAppData = New System.Data.OleDb.OleDbConnection(AppSettings.DbConnectionString)
        '----------------------------------------------------------------
        'Open a Table Commandtype for the dataadapter
        strSQL = "SELECT * FROM " & strTargetTable
        ' The adapter runs on the shared SharedState.MainConnection. Fill opens and closes a
        ' closed connection by itself, which matters because the connection is opened explicitly
        ' further down.
        daAppData = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
        ' The command builder derives the INSERT, UPDATE and DELETE statements from the SELECT.
        ' Deriving the UPDATE and DELETE forms needs a primary key or unique column on the target
        ' table, or these calls throw.
        dcbAppData = New System.Data.OleDb.OleDbCommandBuilder(daAppData)
        daAppData.InsertCommand = dcbAppData.GetInsertCommand()
        daAppData.UpdateCommand = dcbAppData.GetUpdateCommand()
        daAppData.DeleteCommand = dcbAppData.GetDeleteCommand()
        '----------------------------------------------------------------
        'Open internal data set tables
        Try
            ' This loads the current rows so they can be marked deleted. A failure is logged and
            ' shown, but the procedure carries on.
            daAppData.Fill(dsAppData, strTable)
        Catch objException As System.Exception
            Helpers.LogExceptionDetails(2, "AppDbMaint", "ImportFromXML", "RESUMABLE", objException.Message.ToString)
            MsgBox(objException.ToString)
        End Try
        '----------------------------------------------------------------
        'the old rows are deleted and the new ones added in one transaction
        SharedState.MainConnection.Open()
        trnAppData = SharedState.MainConnection.BeginTransaction()
        ' OleDb requires commands run on a connection with a pending transaction to be enlisted in
        ' it, so the insert and delete commands used by the Update calls get it here.
        daAppData.InsertCommand.Transaction = trnAppData
        daAppData.DeleteCommand.Transaction = trnAppData
        '----------------------------------------------------------------
        'initialize the target table to empty state
        If dsAppData.Tables(strTable).Rows.Count > 0 Then
            ' Delete on a row loaded by Fill only marks it Deleted and keeps it in the collection.
            ' Rows.Count therefore does not shrink, and index lngRow - 1 stays valid: with 3 rows
            ' the loop marks indexes 0, 1 and 2.
            For lngRow = 1 To dsAppData.Tables(strTable).Rows.Count
                dsAppData.Tables(strTable).Rows(lngRow - 1).Delete()
            Next
            Try
                ' The deletes are sent here, before the XML file is read, and are rolled back
                ' with the transaction if the read or the insert below then fails.
                daAppData.Update(dsAppData, strTable)
            Catch objException As System.Exception
                ' A failed delete is only logged and shown; the import continues inside the
                ' still-open transaction.
                Helpers.LogExceptionDetails(3, "AppDbMaint", "ImportFromXML", "RESUMABLE", objException.Message.ToString)
                MsgBox(objException.ToString)
            End Try
        End If
        '----------------------------------------------------------------
        'Open the Type Table data set to the xml file data source table
        Try
            ' XmlReadMode.Auto uses the file's inline schema, or infers one, and adds the file's
            ' table to dsAppData beside DS_TargetTable.
            dsAppData.ReadXml(strXmlFile, XmlReadMode.Auto)
        Catch objException As System.Exception
            Helpers.LogExceptionDetails(4, "AppDbMaint", "ImportFromXML", "CRITICAL", objException.Message.ToString)
            ' For an unreadable file the pending deletes are undone and End stops the whole
            ' application, so nothing after this runs.
            trnAppData.Rollback()
            MsgBox("Could not read XML Table Import file: " & strXmlFile)
            MsgBox(AppSettings.SettingText01 & " will now close.")
            End
        End Try
        '----------------------------------------------------------------
        'transfer new system Types to the database
        For lngRow = 1 To dsAppData.Tables(strTargetTable).Rows.Count
            rowAppData = dsAppData.Tables(strTargetTable).Rows(lngRow - 1)
            ' ImportRow copies each row with its values and row state into DS_TargetTable, so the
            ' next Update sends it through the adapter built for the database table.
            dsAppData.Tables(strTable).ImportRow(rowAppData)
        Next
        '----------------------------------------------------------------
        'Update the Type Table
        Try
            ' A failure here is logged and shown, and the table keeps its old rows.
            daAppData.Update(dsAppData, strTable)
            ' Commit is reached only after a successful Update, and it makes the earlier deletes
            ' permanent together with the inserts.
            trnAppData.Commit()
        Catch objException As System.Exception
            Helpers.LogExceptionDetails(5, "AppDbMaint", "ImportFromXML", "RESUMABLE", objException.Message.ToString)
            trnAppData.Rollback()
            MsgBox(objException.ToString)
        End Try
        ' Closing on every path that reaches here returns the shared connection to the closed
        ' state the next call expects.
        SharedState.MainConnection.Close()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ExportTableToXml
    ' DateTime  : 12/02/2006 12:42
    ' Purpose   : export the dbo object
    '---------------------------------------------------------------------------------------
    Public Sub ExportTableToXml(ByVal strTargetXmlFile As String, _
                  ByVal strSourceTable As String, _
                  ByVal strOrderIndex As String)
        '----------------------------------------------------------------
        Dim appReader As New System.Configuration.AppSettingsReader
        Dim dsAppData As New DataSet
        Dim cnnAppData As System.Data.OleDb.OleDbConnection
        Dim daAppData As System.Data.OleDb.OleDbDataAdapter
        Dim strTable As String = "DS_TargetTable"
        Dim strSQL As String
        Dim strSchemaSetting As String
        '----------------------------------------------------------------
        'Open a connection to the database
        cnnAppData = New System.Data.OleDb.OleDbConnection(AppSettings.DbConnectionString)
        '----------------------------------------------------------------
        'Open a table type command for the data adapter
        If Len(strOrderIndex) > 0 Then
            strSQL = "SELECT * FROM " & strSourceTable & " ORDER BY " & strOrderIndex
        Else
            strSQL = "SELECT * FROM " & strSourceTable
        End If
        daAppData = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
        '----------------------------------------------------------------
        'Open internal data set tables
        Try
            ' The DataSet table is named after the source table, so that name becomes the row
            ' element name in the written XML. ImportTableFromXml later looks rows up under the
            ' same name.
            daAppData.Fill(dsAppData, strSourceTable)
        Catch objException As System.Exception
            Helpers.LogExceptionDetails(6, "AppDbMaint", "ExportToXML", "RESUMABLE", objException.Message.ToString)
            ' A failed read shows both messages and then ends the application.
            MsgBox("Can't Export Table: " & strSourceTable)
            MsgBox(objException.ToString)
            End
        End Try
        '----------------------------------------------------------------
        'copy records from the system table to the database
        If dsAppData.Tables(strSourceTable).Rows.Count > 0 Then
            Try
                ' ExportSchemaType chooses the XML layout; a missing key leaves strSchemaSetting
                ' empty.
                strSchemaSetting = appReader.GetValue("ExportSchemaType", GetType(System.String))
            Catch objException As System.Exception
            End Try
            Try
                ' Only IgnoreSchema, WriteSchema and DiffGram are recognised. Any other non-empty
                ' value matches no branch, writes no file and still reaches the success message.
                ' An empty value defaults to WriteSchema, which embeds the schema so a later
                ' ReadXml can rebuild the column types.
                If Len(strSchemaSetting) > 0 Then
                    If strSchemaSetting = "IgnoreSchema" Then
                        dsAppData.WriteXml(strTargetXmlFile, XmlWriteMode.IgnoreSchema)
                    ElseIf strSchemaSetting = "WriteSchema" Then
                        dsAppData.WriteXml(strTargetXmlFile, XmlWriteMode.WriteSchema)
                    ElseIf strSchemaSetting = "DiffGram" Then
                        dsAppData.WriteXml(strTargetXmlFile, XmlWriteMode.DiffGram)
                    End If
                Else
                    dsAppData.WriteXml(strTargetXmlFile, XmlWriteMode.WriteSchema)
                End If
                ' After the message End terminates the application, so this procedure never
                ' returns to its caller once the write succeeds.
                MsgBox("Exported Table: " & strSourceTable & vbCrLf & "To: " & strTargetXmlFile)
                End
            Catch objException As System.Exception
                Helpers.LogExceptionDetails(7, "AppDbMaint", "ExportToXML", "RESUMABLE", objException.Message.ToString)
                MsgBox(objException.ToString)
            End Try
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ApplyDbModifications
    ' DateTime  : 12/03/2006 15:19
    ' Purpose   : performs table modifications against the database
    '---------------------------------------------------------------------------------------
    Public Sub ApplyDbModifications()
        '----------------------------------------------------------------------------
        Dim dsDbMods As New DataSet   'the dbmods data set
        Dim cnnDBTarget As ADODB.Connection      'target connection
        Dim cgsDBTarget As ADOX.Catalog         'target catalog
        Dim fldDBtarget As ADOX.Column  'target field
        Dim fldDBLocal As ADOX.Column       'local index field
        Dim idsDBTarget As ADOX.Index
        Dim rowDBConfig As System.Data.DataRow
        Dim lngMods As Long
        Dim strException As String
        ' This is the table that DbMods.xml must contain. Each of its rows describes a table, a
        ' field and an index change, any of which may be left empty.
        Dim strTable As String = "DbMods"
        ' UserDataPath is joined to the file name with no separator, so it must end in a
        ' backslash.
        Dim strXMLFile As String = AppSettings.UserDataPath & "DbMods.xml"
        '----------------------------------------------------------------------------
        '-load XML defined DataModifications 
        '-into dataset
        Try
            ' An unreadable modification file is logged as CRITICAL and ends the application
            ' before the schema is touched.
            dsDbMods.ReadXml(strXMLFile, XmlReadMode.Auto)
        Catch objException As System.Exception
            Helpers.LogExceptionDetails(8, "AppDbMaint", "DbMods", "CRITICAL", objException.Message.ToString)
            MsgBox("Could not read XML Table Modifications file: " & strXMLFile)
            MsgBox(AppSettings.SettingText01 & " will now close.")
            End
        End Try
        '----------------------------------------------------------------------------
        'open a connection to the target database
        cnnDBTarget = New ADODB.Connection
        cgsDBTarget = New ADOX.Catalog
        ' The data source is UserDataPath followed by UserDataDb. Engine Type 5 selects the
        ' Jet 4.0 database format.
        cnnDBTarget.Open("Provider='Microsoft.Jet.OLEDB.4.0';Data Source= '" & _
                         AppSettings.UserDataPath & AppSettings.UserDataDb & _
                         "';Jet OLEDB:Engine Type=5;")
        cgsDBTarget.ActiveConnection = cnnDBTarget
        '----------------------------------------------------------------------------
        'Load the Data Changes Table from the DataSet
        For lngMods = 1 To dsDbMods.Tables(strTable).Rows.Count
            rowDBConfig = dsDbMods.Tables(strTable).Rows(lngMods - 1)
            dsDbMods.Tables(strTable).ImportRow(rowDBConfig)
            '-add the table if does not exist
            If rowDBConfig.Item("TableName") IsNot System.DBNull.Value Then
                Try
                    ' Looking up a table name that the ADOX Tables collection lacks throws. The
                    ' DBNull test has no effect of its own; the exception is what sends a missing
                    ' table to the Catch block that creates it.
                    If cgsDBTarget.Tables(rowDBConfig.Item("TableName")).DateCreated IsNot _
                           System.DBNull.Value Then
                        '-table already exists so nothing to do
                    End If
                Catch objException As System.Exception
                    Dim tblMods As ADOX.Table
                    tblMods = New ADOX.Table
                    ' The new table is appended with only a name; its columns come from this row
                    ' or later rows of the file.
                    tblMods.Name = rowDBConfig.Item("TableName")
                    cgsDBTarget.Tables.Append(tblMods)
                End Try
            End If
            '-add the field if it does not exist
            If rowDBConfig.Item("FieldName") IsNot System.DBNull.Value AndAlso _
               Len(rowDBConfig.Item("FieldName")) > 0 Then
                ' A row with a FieldName builds one column. If the FieldType text matches no case
                ' below, the column keeps the type ADOX gives a new Column.
                fldDBtarget = New ADOX.Column
                ' ParentCatalog is set before any provider-specific property is used, because the
                ' AutoIncrement property exists in the column's Properties only once the column
                ' knows its catalog.
                fldDBtarget.ParentCatalog = cgsDBTarget
                fldDBtarget.Name = rowDBConfig.Item("FieldName")
                ' Each FieldType string is an ADOX.DataTypeEnum member name without its ad prefix.
                ' Wchar is accepted as a second spelling of WChar.
                Select Case rowDBConfig.Item("FieldType")
                    Case "BigInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adBigInt
                    Case "Binary"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adBinary
                    Case "Boolean"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adBoolean
                    Case "BSTR"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adBSTR
                    Case "Chapter"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adChapter
                    Case "Char"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adChar
                    Case "Currency"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adCurrency
                    Case "Date"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDate
                    Case "DBDate"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDBDate
                    Case "DBTime"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDBTime
                    Case "DBTimeStamp"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDBTimeStamp
                    Case "Decimal"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDecimal
                    Case "Double"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adDouble
                    Case "Empty"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adEmpty
                    Case "Error"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adError
                    Case "FileTime"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adFileTime
                    Case "GUID"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adGUID
                    Case "IDispatch"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adIDispatch
                    Case "Integer"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adInteger
                    Case "IUnknown"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adIUnknown
                    Case "LongVarBinary"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adLongVarBinary
                    Case "LongVarChar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adLongVarChar
                    Case "LongVarWChar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adLongVarWChar
                    Case "Numeric"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adNumeric
                    Case "PropVariant"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adPropVariant
                    Case "Single"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adSingle
                    Case "SmallInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adSmallInt
                    Case "TinyInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adTinyInt
                    Case "UnsignedBigInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adUnsignedBigInt
                    Case "UnsignedInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adUnsignedInt
                    Case "UnsignedSmallInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adUnsignedSmallInt
                    Case "UnsignedTinyInt"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adUnsignedTinyInt
                    Case "UserDefined"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adUserDefined
                    Case "VarBinary"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adVarBinary
                    Case "VarChar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adVarChar
                    Case "Variant"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adVariant
                    Case "VarNumeric"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adVarNumeric
                    Case "VarWChar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adVarWChar
                    Case "WChar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adWChar
                    Case "Wchar"
                        fldDBtarget.Type = ADOX.DataTypeEnum.adWChar
                End Select
                ' FieldSize is applied only when it is present and positive, so 0 or a negative
                ' value keeps the default size.
                If rowDBConfig.Item("FieldSize") IsNot System.DBNull.Value Then
                    If rowDBConfig.Item("FieldSize") > 0 Then
                        fldDBtarget.DefinedSize = rowDBConfig.Item("FieldSize")
                    End If
                End If
                If rowDBConfig.Item("Nullable") IsNot System.DBNull.Value Then
                    ' The Nullable attribute is assigned rather than combined, and it is the only
                    ' attribute set here. A false or missing value leaves Attributes as ADOX
                    ' created them.
                    If CBool(rowDBConfig.Item("Nullable")) Then
                        fldDBtarget.Attributes = ADOX.ColumnAttributesEnum.adColNullable
                    End If
                End If
                ' AutoIncrement has no DBNull check, so every field row must give it a Boolean
                ' value.
                If rowDBConfig.Item("AutoIncrement") Then
                    fldDBtarget.Properties("AutoIncrement").Value = True
                End If
                ' Only Append adds the column. A field row with any other Action builds the column
                ' object and then drops it.
                Select Case rowDBConfig.Item("Action")
                    Case "Append"
                        Try
                            ' Appending a column name that already exists, or appending to a
                            ' missing table, fails. The failure is logged with code 9 and the row
                            ' carries on to its index part.
                            cgsDBTarget.Tables(rowDBConfig.Item("TableName")).Columns.Append(fldDBtarget)
                        Catch objException As System.Exception
                            strException = "Could not add Field: " & rowDBConfig.Item("FieldName") & _
                                           " to Table: " & rowDBConfig.Item("TableName") & vbCrLf & _
                                           objException.Message.ToString
                            Helpers.LogExceptionDetails(9, "AppDbMaint", "DbMods", "RESUMABLE", strException)
                        End Try
                End Select
            End If
            '-add the index if not exists
            If rowDBConfig.Item("IndexName") IsNot System.DBNull.Value AndAlso _
               Len(rowDBConfig.Item("IndexName")) > 0 Then
                idsDBTarget = New ADOX.Index
                idsDBTarget.Name = rowDBConfig.Item("IndexName")
                ' IsPrimaryKey has no DBNull check, so every index row must give it a Boolean
                ' value.
                idsDBTarget.PrimaryKey = rowDBConfig.Item("IsPrimaryKey")
                If rowDBConfig.Item("Nullable") IsNot System.DBNull.Value Then
                    If CBool(rowDBConfig.Item("Nullable")) Then
                        ' The same Nullable flag that governs the field also makes the index skip
                        ' rows whose key is Null.
                        idsDBTarget.IndexNulls = ADOX.AllowNullsEnum.adIndexNullsIgnore
                    End If
                End If
                If rowDBConfig.Item("IndexFld1") IsNot System.DBNull.Value AndAlso _
                   Len(rowDBConfig.Item("IndexFld1")) > 0 Then
                    ' Up to five key columns are added, IndexFld1 to IndexFld5, and their slot
                    ' order sets their order in the key. An empty or missing slot is skipped
                    ' without affecting later slots.
                    fldDBLocal = New ADOX.Column
                    fldDBLocal.Name = rowDBConfig.Item("IndexFld1")
                    idsDBTarget.Columns.Append(fldDBLocal)
                    ' Each key column starts ascending. An IndexOrd value whose first four
                    ' characters are Desc, such as Descending, switches it to descending.
                    fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortAscending
                    If rowDBConfig.Item("IndexOrd1") IsNot System.DBNull.Value Then
                        If Left(rowDBConfig.Item("IndexOrd1"), 4) = "Desc" Then
                            fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortDescending
                        End If
                    End If
                End If
                If rowDBConfig.Item("IndexFld2") IsNot System.DBNull.Value AndAlso _
                   Len(rowDBConfig.Item("IndexFld2")) > 0 Then
                    fldDBLocal = New ADOX.Column
                    fldDBLocal.Name = rowDBConfig.Item("IndexFld2")
                    idsDBTarget.Columns.Append(fldDBLocal)
                    fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortAscending
                    If rowDBConfig.Item("IndexOrd2") IsNot System.DBNull.Value Then
                        If Left(rowDBConfig.Item("IndexOrd2"), 4) = "Desc" Then
                            fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortDescending
                        End If
                    End If
                End If
                If rowDBConfig.Item("IndexFld3") IsNot System.DBNull.Value AndAlso _
                   Len(rowDBConfig.Item("IndexFld3")) > 0 Then
                    fldDBLocal = New ADOX.Column
                    fldDBLocal.Name = rowDBConfig.Item("IndexFld3")
                    idsDBTarget.Columns.Append(fldDBLocal)
                    fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortAscending
                    If rowDBConfig.Item("IndexOrd3") IsNot System.DBNull.Value Then
                        If Left(rowDBConfig.Item("IndexOrd3"), 4) = "Desc" Then
                            fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortDescending
                        End If
                    End If
                End If
                If rowDBConfig.Item("IndexFld4") IsNot System.DBNull.Value AndAlso _
                   Len(rowDBConfig.Item("IndexFld4")) > 0 Then
                    fldDBLocal = New ADOX.Column
                    fldDBLocal.Name = rowDBConfig.Item("IndexFld4")
                    idsDBTarget.Columns.Append(fldDBLocal)
                    fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortAscending
                    If rowDBConfig.Item("IndexOrd4") IsNot System.DBNull.Value Then
                        If Left(rowDBConfig.Item("IndexOrd4"), 4) = "Desc" Then
                            fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortDescending
                        End If
                    End If
                End If
                If rowDBConfig.Item("IndexFld5") IsNot System.DBNull.Value AndAlso _
                   Len(rowDBConfig.Item("IndexFld5")) > 0 Then
                    fldDBLocal = New ADOX.Column
                    fldDBLocal.Name = rowDBConfig.Item("IndexFld5")
                    idsDBTarget.Columns.Append(fldDBLocal)
                    fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortAscending
                    If rowDBConfig.Item("IndexOrd5") IsNot System.DBNull.Value Then
                        If Left(rowDBConfig.Item("IndexOrd5"), 4) = "Desc" Then
                            fldDBLocal.SortOrder = ADOX.SortOrderEnum.adSortDescending
                        End If
                    End If
                End If
                Try
                    ' The index goes on the table named in the same row. If that table or a named
                    ' column is missing, or the index already exists, the error is logged with
                    ' code 10 and the loop continues.
                    cgsDBTarget.Tables(rowDBConfig.Item("TableName")).Indexes.Append(idsDBTarget)
                Catch objException As System.Exception
                    strException = "Could not add Index: " & rowDBConfig.Item("IndexName") & _
                                   " to Table: " & rowDBConfig.Item("TableName") & vbCrLf & _
                                   objException.Message.ToString
                    Helpers.LogExceptionDetails(10, "AppDbMaint", "DbMods", "RESUMABLE", strException)
                End Try
            End If
        Next
        '----------------------------------------------------------------------------
        'release catalog
        cgsDBTarget = Nothing
        '----------------------------------------------------------------------------
    End Sub

End Module
