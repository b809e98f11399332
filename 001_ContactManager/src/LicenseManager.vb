' Runs the application's start-up and licensing checks, keeping their results in SharedState and
' AppSettings. LoadRegistryInfo must run first. It reads the paths and the provider from the
' config file, creates three OleDb connections, and fills the SystemParameters, AppMessage,
' Register, ProdCtrl and EvalDates tables that the later routines read. ValidateRegisteredProduct
' then copies the product details into AppSettings. If a Register row exists, it checks an
' encrypted registry key against that row and this machine; if not, it records today's evaluation
' date through RecordEvaluationDate. CheckDailyEvaluation repeats that recording when the day
' changes during a run, and IsAlreadyRunning uses a named mutex to detect a second instance.
Imports System.Configuration
Imports System.Text
Imports System.Security
Imports System.Security.Principal
Imports System.Security.Cryptography
Imports Microsoft.Win32

''' <summary>
''' Module members are shared state, so the connections, adapters and the single RSA provider live
''' for the whole process.
''' </summary>
Module LicenseManager

    ' Modular level variable to create one instance of a mutex
    Private Mutex As System.Threading.Mutex

    ''' <summary>
    ''' One provider is reused across calls; DecryptData loads the caller's key into it before each
    ''' decrypt, replacing the key pair generated here.
    ''' </summary>
    Private rsa As New RSACryptoServiceProvider()
    Private pubkey As RSAParameters = rsa.ExportParameters(False)
    ''' <summary>
    ''' ASCII decoding turns any byte above 127 into '?', so decrypted text is expected to be plain
    ''' ASCII.
    ''' </summary>
    Private encoder As New ASCIIEncoding
    ''' <summary>
    ''' Reads appSettings from the executable's config file; GetValue throws when a key is absent,
    ''' which the Try blocks in LoadRegistryInfo turn into defaults or a shutdown.
    ''' </summary>
    Private app As New AppSettingsReader
    Private sys As New StateStore

    ''' <summary>
    ''' Creates a mutex named after the product and waits 10 ms for it. The field keeps the mutex
    ''' reachable while this instance runs, and on success the function falls through to Boolean's
    ''' default, False.
    ''' </summary>
    Public Function IsAlreadyRunning() As Boolean

        ' check if another instance is already running
        Mutex = New System.Threading.Mutex(True, Application.ProductName)
        ' Trying to get a lock on the Mutex
        If Mutex.WaitOne(10, False) = False Then
            ' A failed wait means another process holds the mutex. Its window is brought forward
            ' by title, and any error from AppActivate, such as no matching window, is ignored.
            On Error Resume Next
            AppActivate(Application.ProductName)
            Return True

        End If
    End Function

    ''' <summary>
    ''' Requires ConversationTable to be filled by LoadRegistryInfo; only the first SystemParameters
    ''' row is used.
    ''' </summary>
    Public Sub LoadSystemParameters()

        'Gets the Last Image AutoNumber
        SharedState.LastUpdateTicks = SharedState.ConversationTable.Rows(0)("LastImageAutoFileNameCnt")

        ' Concatenating with "" turns a DBNull field into an empty string instead of raising a
        ' cast error.
        AppSettings.SmtpServer = "" & SharedState.ConversationTable.Rows(0)("SMTPAddress")

        AppSettings.SmtpEmailAddress = "" & SharedState.ConversationTable.Rows(0)("SMTPEmailAddress")

    End Sub

    ''' <summary>
    ''' Requires MainTable and SessionDataSet to be loaded. It also ends the process outright when
    ''' the registry check fails, so callers never see a failure return.
    ''' </summary>
    Friend Sub ValidateRegisteredProduct()

        'Get global variables:
        AppSettings.SettingText08 = SharedState.MainTable.Rows(0)("ProductSiteURL")
        AppSettings.SettingText09 = SharedState.MainTable.Rows(0)("DownloadURL")
        AppSettings.SettingText10 = SharedState.MainTable.Rows(0)("DownloadPath")
        AppSettings.SettingText01 = SharedState.MainTable.Rows(0)("ProductName")
        AppSettings.SettingText03 = SharedState.MainTable.Rows(0)("ProductEdition")
        AppSettings.SettingText04 = SharedState.MainTable.Rows(0)("ProductVersion")

        AppSettings.SettingText16 = SharedState.MainTable.Rows(0)("BuildDate")
        ' SettingText16 must hold text convertible to Date, or the conversion throws; the long
        ' date form is kept separately for display.
        AppSettings.SettingText15 = CType(AppSettings.SettingText16, Date).ToLongDateString

        AppSettings.SettingText11 = SharedState.MainTable.Rows(0)("SupportEmailAddress")
        AppSettings.SettingText12 = SharedState.MainTable.Rows(0)("CommentsEmailAddress")
        AppSettings.SettingText13 = SharedState.MainTable.Rows(0)("ErrorReportEmailAddress")


        ' SettingText02 must be set before RegistryCheck runs, because both the decryption
        ' password and the major-version comparison are cut from it.
        AppSettings.SettingText02 = "PE-1.2"
        AppSettings.SettingText14 = "1.20.00"
        AppSettings.SettingText05 = "Sam Rivers"
        AppSettings.SettingText06 = "1996"
        AppSettings.SettingText07 = Now.Year.ToString()

        ' Any Register row means the product is treated as registered. SettingText17 becomes the
        ' display name built from FirstName and LastName, and otherwise it is the evaluation
        ' label.
        If SharedState.SessionDataSet.Tables("Register").Rows.Count > 0 Then
            AppSettings.SettingText17 = AppSettings.SettingText17 & "" & SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName")
            If SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName") IsNot System.DBNull.Value Then
                AppSettings.SettingText17 = AppSettings.SettingText17 & " " & SharedState.SessionDataSet.Tables("Register").Rows(0)("LastName")
            End If
            ' RegistryCheck shows its own message before returning False, so only the shutdown
            ' notice is added here.
            If Not RegistryCheck() Then
                MsgBox(AppSettings.SettingText01 & " will now shut down.")
                End
            End If
        Else
            AppSettings.SettingText17 = "Unregistered Evaluation"
            ' Only unregistered runs record evaluation dates.
            RecordEvaluationDate()
        End If

    End Sub

    ' ####### CheckDailyEvaluation: records the evaluation date again
    ' ####### when the day has changed since the last check.
    Public Sub CheckDailyEvaluation()

        ' Only the day of the month is compared. A session started on the 5th and checked on the
        ' 6th records a new date, and StartedAt moves forward so the next check waits for another
        ' change.
        If SharedState.StartedAt.Day <> Now.Day Then
            SharedState.StartedAt = Now
            RecordEvaluationDate()
        End If

    End Sub


    ''' <summary>
    ''' Ensures EvalDates has a row for today, saves it to the database and stores its EvalDate_ID
    ''' in StartTicks. The row count chooses the case: zero rows ends the application, one row logs
    ''' message 950 and continues, 31 rows logs 951 and adds nothing, and any other count continues.
    ''' </summary>
    Public Sub RecordEvaluationDate()
        Dim rowOfDataGiven() As DataRow = New DataRow(0) {}
        Dim rowOfData As DataRow
        Dim dbException As DBConcurrencyException

        ' An empty table is treated as corruption because at least one row is expected to exist
        ' before the first run.
        If SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 0 Then

            MsgBox(AppSettings.SettingText01 & " database has been corrupted, " & AppSettings.SettingText01 & " will now shut-down.")
            End

        ElseIf SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 1 Then

            If SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 1 Then

                'This message logs the initial launch date and is done during setup
                Helpers.LogAppMessage(950)

            End If

        ElseIf SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 31 Then

            'This message logs the thirty-first launch event and is done by the application
            Helpers.LogAppMessage(951)
            ' Once the table holds exactly 31 rows, no further dates are added by this method.
            Exit Sub
        End If

        'Does row with_the date already exists?
        rowOfDataGiven = SharedState.HistoryDataSet.Tables("EvalDates").Select("EvalDate = '" & Now.ToShortDateString() & "'")
        ' Rows are matched on today's short date string, the same format written for new rows, so
        ' a second launch on the same day finds the row and skips the insert.
        If rowOfDataGiven.Length > 0 Then
            rowOfData = rowOfDataGiven(0)
        End If
        'If no row was selected earlier, then we need to create a new row.

        If rowOfData Is Nothing Then

            ' The new row is added to the local table first, so the adapter's Update sees it as an
            ' insert.
            rowOfData = SharedState.HistoryDataSet.Tables("EvalDates").NewRow
            rowOfData("EvalDate") = Now.ToShortDateString
            rowOfData("Context") = "EVAL_DATE"
            SharedState.HistoryDataSet.Tables("EvalDates").Rows.Add(rowOfData)


TRY_UPDATE_EVALDATES:
            Try

                ' The handler is attached just around this Update of EvalDates.
                AddHandler SharedState.HistoryAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                'update the DataAdapter: the adapter maps parameters to fields in the column metadata
                SharedState.HistoryAdapter.Update(SharedState.HistoryDataSet, "EvalDates")
                SharedState.HistoryDataSet.AcceptChanges()
                ' EvalDate_ID is read after Update and AcceptChanges, so StartTicks takes whatever
                ' value the row holds once the update has run.
                SharedState.StartTicks = CType(rowOfData("EvalDate_ID"), Long)
                RemoveHandler SharedState.HistoryAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                ' Reloads EvalDates from MainConnection after the insert.
                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.HistoryAdapter, SharedState.HistoryCommandBuilder, SharedState.HistoryDataSet, "EvalDates", "", Nothing, "EvalDate_ID", True)

            Catch dbException

                MsgBox("Contact Update Failed:" & vbCrLf & dbException.Message)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Validates the encrypted KeyData value under HKLM against the first Register row and this
    ''' machine. It returns True only when the key decrypts, has six usable '|' fields, matches the
    ''' major version, names this machine and matches all four customer fields. A missing key or an
    ''' empty decryption ends the process instead of returning.
    ''' </summary>
    Private Function RegistryCheck() As Boolean

        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regKeyValue As String

        Dim regKeyValueVariables() As String
        Dim decryptedRegKey As String
        Dim regVersion As String
        Dim applVersion As String

        Dim incRegKeyData(0) As Char
        incRegKeyData(0) = "|"c


        'Check to see if there are any customers in the db:
        If SharedState.SessionDataSet.Tables("Register").Rows.Count > 0 Then

            regKey = Registry.LocalMachine
            ' OpenSubKey without a writable flag opens the key read-only and returns Nothing when
            ' it does not exist.
            regKey = regKey.OpenSubKey("SOFTWARE\\321-Contact.Net")
            If regKey IsNot Nothing Then


                regKeyValue = regKey.GetValue("KeyData")

            Else
                MsgBox("The Registry Key is missing or corrupted for this version of " & AppSettings.SettingText01 & vbCrLf & "Please un-install and re-install this product or obtain a new Unlock Key.")
                End

            End If

            ''''''#####Decrypts the Key
            decryptedRegKey = StringCipher.Decrypt(regKeyValue, SharedState.ProductGuid & Left(AppSettings.SettingText02, AppSettings.SettingText02.IndexOf(".")) & "12252003")

            ' The decryption password joins ProductGuid, the text before the first dot of
            ' SettingText02 ("PE-1" for "PE-1.2") and a fixed suffix. A key made for another major
            ' version therefore decrypts to something unusable here.
            If Len(decryptedRegKey) = 0 Then
                MsgBox("The Registry Key is corrupted or incorrect for this version of " & AppSettings.SettingText01 & vbCrLf & "Please un-install and re-install this product or obtain a new Unlock Key.")
                End
            End If

            If Len(decryptedRegKey) = 0 Then
                MsgBox("The Registry Key is damaged. Please un-install and re-install " & AppSettings.SettingText01)
                Return False
            End If

            ' The plaintext is split on '|'. For "F|L|C|E|PE-1.0|WS01", fields 0 to 3 are first
            ' name, last name, company and email, field 4 is the version and field 5 is the
            ' machine name.
            regKeyValueVariables = decryptedRegKey.Split(incRegKeyData)

            Try
                ' Fewer than five fields, or a field 4 with no dot, throws here (IndexOf gives -1
                ' and Left rejects a negative length); both are reported as a damaged key. For
                ' field 4 "PE-1.0" and SettingText02 "PE-1.2", both sides cut to "PE-1" and match.
                regVersion = Left(regKeyValueVariables(4), regKeyValueVariables(4).IndexOf("."))
                applVersion = Left(AppSettings.SettingText02, AppSettings.SettingText02.IndexOf("."))
            Catch ex As Exception
                MsgBox("The Registry Key is damaged. Please un-install and re-install " & AppSettings.SettingText01)
                Return False
            End Try

            ''''##### Check the current application's major version to be sure it matches the version the order was for
            ''''##### If they are not the same, the Registration information is wrong.
            If Not regVersion = applVersion Then
                MsgBox("Wrong Version of " & AppSettings.SettingText01 & ", Please obtain the correct key for the version you are trying to use by contacting " & AppSettings.SettingText01 & " Registration Services.")
                Return False
            End If

            ' The machine name must equal field 5 exactly, which ties each key to one workstation.
            If Not System.Environment.MachineName = regKeyValueVariables(5) Then
                MsgBox("You must obtain a seperate license for each workstation you want to run " & AppSettings.SettingText01 & " on." & vbCrLf & "Please obtain a registration key by contacting " & AppSettings.SettingText01 & " Registration Services.")
                Return False
            End If

            ' All four customer fields in the Register row must equal fields 0 to 3; any single
            ' mismatch fails the check.
            If Not SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName") = regKeyValueVariables(0) Or _
            Not SharedState.SessionDataSet.Tables("Register").Rows(0)("LastName") = regKeyValueVariables(1) Or _
            Not SharedState.SessionDataSet.Tables("Register").Rows(0)("CompanyName") = regKeyValueVariables(2) Or _
            Not SharedState.SessionDataSet.Tables("Register").Rows(0)("EmailAddress") = regKeyValueVariables(3) Then

                MsgBox("The registration information is incorrect or has been corrupted." & vbCrLf & "Please re-install the software or contact " & AppSettings.SettingText01 & " support at:" & vbCrLf & AppSettings.SettingText11)
                Return False
            End If

            'This seems unneccessary to continue this way, but it could be this is the easiest way (at this time) to handle the check against what is in the DB 
            Return True
        End If

    End Function

    'This function decrypts RSA-encrypted data with the key given as an XML string.
    Private Function DecryptData(ByVal RawData() As Byte, ByVal strKey As String) As String
        ' Nothing or an empty array returns an empty string without touching the provider.
        If RawData Is Nothing Then Return ""
        If RawData.Length = 0 Then Return ""

        Dim strReturn As String

        Try
            ' If the XML key cannot be parsed, the error is ignored and the provider keeps its
            ' previous key.
            rsa.FromXmlString(strKey)
        Catch Ex As Exception
        End Try

        Try
            ' False selects PKCS#1 v1.5 padding rather than OAEP. If decryption fails, strReturn
            ' is never assigned and the function returns Nothing.
            Dim bytPlain() As Byte = rsa.Decrypt(RawData, False)
            strReturn = encoder.GetString(bytPlain)
        Catch Ex As Exception
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Reads the config file, builds the three database connections, and fills the datasets that
    ''' the rest of this module and SharedState users depend on. Login values fall back to empty
    ''' strings, the provider falls back to JET 4.0, and any missing path or database name shuts the
    ''' application down.
    ''' </summary>
    Friend Sub LoadRegistryInfo()

TRY_LOGIN_USR:
        Try
            SharedState.LoginUserName = app.GetValue("LoginUserName", GetType(String))
        Catch
            SharedState.LoginUserName = ""
        End Try
TRY_LOGIN_PASS:
        Try
            SharedState.LoginPassword = app.GetValue("LoginPassword", GetType(String))
        Catch
            SharedState.LoginPassword = ""
        End Try

TRY_READ_PROVIDER:
        Try
            AppSettings.DbProvider = app.GetValue("DbProvider", GetType(String))
        Catch
            AppSettings.DbProvider = "Microsoft.JET.OLEDB.4.0"
        End Try

TRY_READ_XML_CONNECT:
        Try

            ' These seven keys are read in one Try, so a single missing key aborts the whole set
            ' and ends the process.
            AppSettings.ResourcePath = app.GetValue("AppResourcePath", GetType(String))
            AppSettings.ResourceDb = app.GetValue("AppResourceDB", GetType(String))
            AppSettings.UserPreferencesPath = app.GetValue("AppUserPreferencesPath", GetType(String))
            AppSettings.UserPreferencesDb = app.GetValue("AppUserPreferencesDB", GetType(String))
            AppSettings.UserDataPath = app.GetValue("AppUserDataPath", GetType(String))
            AppSettings.UserDataDb = app.GetValue("AppUserDataDB", GetType(String))
            AppSettings.PicturesPath = app.GetValue("AppPicturesPath", GetType(String))

        Catch Ex As Exception

            MsgBox("One or more critical parameters are missing from" & AppSettings.SettingText01 & ".exe.config" & vbCrLf & "The application will shut down. Please contact Technical Support at:" & vbCrLf & AppSettings.SettingText11)
            End

        End Try

        ' Path and file name are joined directly. For provider "Microsoft.JET.OLEDB.4.0", path
        ' "C:\Data\" and file "x.mdb" this gives "Provider=Microsoft.JET.OLEDB.4.0;Data
        ' Source=C:\Data\x.mdb", so each configured path must end with a separator.
        AppSettings.DbConnectionString = "Provider=" & AppSettings.DbProvider & ";" & "Data Source=" & AppSettings.ResourcePath & AppSettings.ResourceDb

        ' Suffixes and options are appended as-is, so each must supply its own leading semicolon.
        If SharedState.ResourceConnectionSuffix IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.ResourceConnectionSuffix
        End If
        If SharedState.ResourceConnectionOptions IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.ResourceConnectionOptions
        End If


' Constructing the connection does not open it, so this catch only sees a malformed connection
' string; an unreachable file surfaces at the first Fill, which opens and closes the connection
' itself.
TRY_DB1_CONNECT:
        Try
            'Connect to database
            SharedState.BackupConnection = New OleDb.OleDbConnection(AppSettings.DbConnectionString)
        Catch DbErr As Exception
            Helpers.LogExceptionDetails(1, "MainInit", "AppInitialize", "CRITICAL", DbErr.Message.ToString)
            MsgBox("Could not create a connection to database: " & AppSettings.ResourcePath & AppSettings.ResourceDb)
            MsgBox(AppSettings.SettingText01 & " will now close.")
            End
        End Try

        ' DbConnectionString is reused for each database, so after this method it holds the
        ' user-data connection string.
        AppSettings.DbConnectionString = "Provider=" & AppSettings.DbProvider & ";" & "Data Source=" & AppSettings.UserPreferencesPath & AppSettings.UserPreferencesDb


        If SharedState.UserPreferencesConnectionSuffix IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.UserPreferencesConnectionSuffix
        End If
        If SharedState.UserPreferencesConnectionOptions IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.UserPreferencesConnectionOptions
        End If
TRY_DB2_CONNECT:

        Try
            'Connect to database
            SharedState.RepairConnection = New OleDb.OleDbConnection(AppSettings.DbConnectionString)
        Catch DbErr As Exception
            Helpers.LogExceptionDetails(1, "MainInit", "AppInitialize", "CRITICAL", DbErr.Message.ToString)
            MsgBox("Could not create a connection to database: " & AppSettings.UserPreferencesPath & AppSettings.UserPreferencesDb)
            MsgBox(AppSettings.SettingText01 & " will now close.")
            End
        End Try


        AppSettings.DbConnectionString = "Provider=" & AppSettings.DbProvider & ";" & "Data Source=" & AppSettings.UserDataPath & AppSettings.UserDataDb


        If SharedState.UserDataConnectionSuffix IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.UserDataConnectionSuffix
        End If
        If SharedState.UserDataConnectionOptions IsNot Nothing Then
            AppSettings.DbConnectionString = AppSettings.DbConnectionString & SharedState.UserDataConnectionOptions
        End If

TRY_DB3_CONNECT:

        Try
            'Connect to database
            SharedState.MainConnection = New OleDb.OleDbConnection(AppSettings.DbConnectionString)
        Catch DbErr As Exception
            MsgBox("Could not create a connection to database: " & AppSettings.UserDataPath & AppSettings.UserDataDb)
            MsgBox(AppSettings.SettingText01 & " will now close.")
            End
        End Try

        Dim SqlSysParms As String

        SqlSysParms = "SELECT * FROM SystemParameters"
        ' SystemParameters, AppMessage and Register are all read through RepairConnection, the
        ' user-preferences database.
        SharedState.ConversationAdapter = New OleDb.OleDbDataAdapter(SqlSysParms, SharedState.RepairConnection)
        SharedState.ConversationCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.ConversationAdapter)
        SharedState.ConversationAdapter.UpdateCommand = SharedState.ConversationCommandBuilder.GetUpdateCommand

        SharedState.ConversationDataSet = New DataSet()
        SharedState.ConversationAdapter.Fill(SharedState.ConversationDataSet, "SystemParameters")

        ' A primary key on the local table lets Rows.Find locate parameters by SystemParameter_ID.
        SharedState.ConversationDataSet.Tables("SystemParameters").PrimaryKey = New DataColumn() {SharedState.ConversationDataSet.Tables("SystemParameters").Columns("SystemParameter_ID")}

        SharedState.ConversationTable = SharedState.ConversationDataSet.Tables("SystemParameters")

        Dim SqlAppMsg As String

        SqlAppMsg = "SELECT * FROM AppMessage"
        SharedState.TagAdapter = New OleDb.OleDbDataAdapter(SqlAppMsg, SharedState.RepairConnection)
        SharedState.TagCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.TagAdapter)
        ' The command builder derives these commands from the SELECT, which needs a key column in
        ' AppMessage for updates and deletes.
        SharedState.TagAdapter.UpdateCommand = SharedState.TagCommandBuilder.GetUpdateCommand
        SharedState.TagAdapter.DeleteCommand = SharedState.TagCommandBuilder.GetDeleteCommand
        SharedState.TagAdapter.InsertCommand = SharedState.TagCommandBuilder.GetInsertCommand

        'Create a dataset for the Table
        SharedState.TagDataSet = New DataSet()

        ''''''##### Load the AppMessage Table into the Dataset
        SharedState.TagAdapter.Fill(SharedState.TagDataSet, "AppMessage")

        SharedState.TagDataSet.Tables("AppMessage").PrimaryKey = New DataColumn() {SharedState.TagDataSet.Tables("AppMessage").Columns("AppMessage_ID")}

        SharedState.TagTable = SharedState.TagDataSet.Tables("AppMessage")

        Dim SqlReg As String

        SqlReg = "SELECT * FROM Register"
        SharedState.SessionAdapter = New OleDb.OleDbDataAdapter(SqlReg, SharedState.RepairConnection)
        SharedState.SessionCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.SessionAdapter)
        SharedState.SessionAdapter.UpdateCommand = SharedState.SessionCommandBuilder.GetUpdateCommand
        SharedState.SessionAdapter.DeleteCommand = SharedState.SessionCommandBuilder.GetDeleteCommand
        SharedState.SessionAdapter.InsertCommand = SharedState.SessionCommandBuilder.GetInsertCommand

        'Create a dataset for the Table
        SharedState.SessionDataSet = New DataSet()

        'Load the Register Table into the Dataset
        SharedState.SessionAdapter.Fill(SharedState.SessionDataSet, "Register")
        ' AutoIncrement gives rows added locally a temporary Register_ID before they reach the
        ' database.
        SharedState.SessionDataSet.Tables("Register").Columns("Register_ID").AutoIncrement = True
        SharedState.SessionDataSet.Tables("Register").PrimaryKey = New DataColumn() {SharedState.SessionDataSet.Tables("Register").Columns("Register_ID")}

        Dim SqlNewReg As String

        SqlNewReg = "SELECT * FROM ProdCtrl"
        ' ProdCtrl comes from the resource database through BackupConnection and only gets an
        ' update command.
        SharedState.MainAdapter = New OleDb.OleDbDataAdapter(SqlNewReg, SharedState.BackupConnection)
        SharedState.MainCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.MainAdapter)
        SharedState.MainAdapter.UpdateCommand = SharedState.MainCommandBuilder.GetUpdateCommand


        'Create a dataset for the Table
        SharedState.MainDataSet = New DataSet()

        'Load the ProdCtrl Table into the Dataset
        SharedState.MainAdapter.Fill(SharedState.MainDataSet, "ProdCtrl")
        SharedState.MainTable = SharedState.MainDataSet.Tables("ProdCtrl")

        Dim SqlEval As String

        SqlEval = "SELECT * FROM EvalDates"
        ' EvalDates lives in the user-data database on MainConnection, the same connection
        ' RecordEvaluationDate uses to reload it.
        SharedState.HistoryAdapter = New OleDb.OleDbDataAdapter(SqlEval, SharedState.MainConnection)
        SharedState.HistoryCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.HistoryAdapter)
        SharedState.HistoryAdapter.UpdateCommand = SharedState.HistoryCommandBuilder.GetUpdateCommand
        SharedState.HistoryAdapter.DeleteCommand = SharedState.HistoryCommandBuilder.GetDeleteCommand
        SharedState.HistoryAdapter.InsertCommand = SharedState.HistoryCommandBuilder.GetInsertCommand

        'Create a dataset for the Table
        SharedState.HistoryDataSet = New DataSet()

        ''''''##### Load the EvalDates Table into the Dataset
        SharedState.HistoryAdapter.Fill(SharedState.HistoryDataSet, "EvalDates")
        ' New evaluation rows get a local EvalDate_ID from AutoIncrement until the adapter's
        ' update runs.
        SharedState.HistoryDataSet.Tables("EvalDates").Columns("EvalDate_ID").AutoIncrement = True
        SharedState.HistoryDataSet.Tables("EvalDates").PrimaryKey = New DataColumn() {SharedState.HistoryDataSet.Tables("EvalDates").Columns("EvalDate_ID")}

    End Sub

End Module

''' <summary>
''' The type of LicenseManager's state field, which holds no members.
''' </summary>
Public Class StateStore
End Class
