' Holds application-wide state that other code reads and writes directly. This includes the call
' timer's elapsed time, the connection suffix and option strings for the three databases, counters
' and tick values, and edit-mode and changed flags. It also keeps one set of OleDb adapter,
' command builder and dataset, often with a table and row, per kind of record. As Module members
' they have one copy per process and are reachable without qualification from anywhere in the
' project. Initializers run once when the module is first used, which fixes StartedAt and
' LogicalDrives at that moment.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Module SharedState
    ''' <summary>
    ''' A field rather than a property, so the form's timer handlers can assign Elapsed.Minutes and
    ''' Elapsed.Hours in place. Through a property the structure would come back as a copy, and
    ''' those assignments would not compile.
    ''' </summary>
    Public Elapsed As ElapsedTime 'Timer Structure
    ''' <summary>
    ''' A public field rather than a Const, so any code can reassign it. It holds the GUID as text,
    ''' braces included.
    ''' </summary>
    Public ProductGuid As String = "{E7DCD869-BD89-4CC1-A164-F678203A4BE0}"

    ''' <summary>
    ''' Like every Boolean here without an initializer, it starts False.
    ''' </summary>
    Public IsBackupRunning As Boolean

    Public IsSilentStart As Boolean

    ''' <summary>
    ''' The Jet account added to the resource database's connection string
    ''' </summary>
    Public ResourceConnectionSuffix As String = ";User ID=Admin;"
    ''' <summary>
    ''' Each database has a suffix and an options string, added to its connection string and passed
    ''' together to Helpers.CompactAndRepairDatabase: the resource database (ResourcePath and
    ''' ResourceDb) opens as BackupConnection, the user preferences (UserPreferencesPath and
    ''' UserPreferencesDb) as RepairConnection and the user data (UserDataPath and UserDataDb) as
    ''' MainConnection. Keep each set matched with its folder and file, or a database is opened
    ''' with another's password.
    ''' User ID=Admin is the default Jet account, used when a database has only a database password.
    ''' </summary>
    Public ResourceConnectionOptions As String = "Jet OLEDB:Database Password=<resource-db-password>"
    ''' <summary>
    ''' Like the resource suffix, each suffix begins and ends with a semicolon, so it stays a
    ''' separate key when text is appended on either side. The options strings carry no semicolon of
    ''' their own.
    ''' </summary>
    Public UserDataConnectionSuffix As String = ";User ID=Admin;"
    Public UserDataConnectionOptions As String = "Jet OLEDB:Database Password=<userdata-db-password>"
    Public UserPreferencesConnectionSuffix As String = ";User ID=Admin;"
    Public UserPreferencesConnectionOptions As String = "Jet OLEDB:Database Password=<userpref-db-password>"

    ''' <summary>
    ''' Long is 64-bit, wide enough for a DateTime.Ticks value or a file size beyond 2 GB. Like
    ''' every numeric field here without an initializer, these start at 0.
    ''' </summary>
    Public LastCheckTicks As Long
    Public BackupFolder As String
    Public RepairFolder As String
    ''' <summary>
    ''' Now is read when the module initializes, not when the process starts, so this marks the
    ''' first use of SharedState.
    ''' </summary>
    Public StartedAt As Date = Now
    Public ProgressStep As Integer
    Public PhoneNumberCount As Integer
    Public EmailAddressCount As Integer
    Public AddressCount As Integer
    Public NoteCount As Integer
    ''' <summary>
    ''' Both start at 0, so any ratio built from them must handle BytesTotal being 0.
    ''' </summary>
    Public BytesCopied As Long
    Public BytesTotal As Long
    Public CurrentUserFullName As String
    Public StartTicks As Long
    Public StopTicks As Long
    Public PauseTicks As Long
    ''' <summary>
    ''' These Long counters are separate from the Elapsed structure the form's timer updates, so
    ''' resetting one does not touch the other.
    ''' </summary>
    Public ElapsedSeconds As Long
    Public ElapsedMinutes As Long
    Public ElapsedHours As Long
    Public LastBackupTicks As Long
    Public LastRestoreTicks As Long
    Public LastRepairTicks As Long
    Public SourceSize As Long
    Public TargetSize As Long
    Public CopySize As Long
    Public CopyPosition As Long
    Public MaxBackupSize As Long
    Public MinBackupSize As Long
    Public SkipCount As Long
    Public Checksum As Long
    Public UsageCounter As Long
    Public RowCount As Long
    Public ColumnCount As Long
    Public PageNumber As Long
    Public TotalRecords As Long
    Public SkippedRecords As Long
    Public ErrorCount As Long
    Public WarningCount As Long
    Public CallCount As Long
    ''' <summary>
    ''' Both start at 0, so a minimum kept by comparison must be seeded with the first real value;
    ''' otherwise 0 would always win.
    ''' </summary>
    Public MaxCallLength As Long
    Public MinCallLength As Long
    Public TotalCallLength As Long

    Public LastSessionId As Long
    Public NextSessionId As Long
    Public SessionTicks As Long
    Public ReportOffset As Long
    Public ReportLength As Long


    Public ReportTitle As String
    Public ReportLineCount As Long
    Public ReportPageCount As Long
    Public ExportRowCount As Long
    Public ImportRowCount As Long
    Public ImportPath As String
    Public ExportPath As String
    ''' <summary>
    ''' The EditMode and SaveMode fields below are Byte, so any mode code stored in them must fit 0
    ''' to 255.
    ''' </summary>
    Public ArePreferencesChanged As Boolean
    Public ArePreferencesLoaded As Boolean
    Public PreferencesEditMode As Byte
    Public IsUserLoaded As Boolean
    Public IsUserChanged As Boolean
    Public UserEditMode As Byte
    Public ContactEditMode As Byte
    Public IsContactChanged As Boolean
    Public PhoneNumberEditMode As Byte
    Public IsPhoneNumberChanged As Boolean
    Public AddressEditMode As Byte
    Public IsAddressChanged As Boolean
    Public EmailAddressEditMode As Byte
    Public IsEmailAddressChanged As Boolean
    Public InternetEditMode As Byte
    Public IsInternetChanged As Boolean
    Public IcqSaveMode As Byte
    Public MsnMessengerSaveMode As Byte
    Public WebAddressSaveMode As Byte
    Public IpAddressSaveMode As Byte
    Public NoteEditMode As Byte
    Public ShowGridLines As Boolean
    Public TrackNoteChanges As Boolean
    Public IsImageLoaded As Boolean
    Public ProfileEditMode As Byte
    Public IsProfileChanged As Boolean
    Public ConnectionText As String
    ''' <summary>
    ''' OleDbConnection is the imported short name for the same System.Data.OleDb type the next two
    ''' fields spell out. All three connections are Nothing until assigned.
    ''' </summary>
    Public MainConnection As OleDbConnection
    Public BackupConnection As System.Data.OleDb.OleDbConnection
    Public RepairConnection As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Each record kind has an adapter, a command builder and a dataset, some with a table and a
    ''' row. An OleDbCommandBuilder derives insert, update and delete commands from its adapter's
    ''' select command. That command must therefore return a primary key or unique column for Update
    ''' to work.
    ''' </summary>
    Public MainAdapter As System.Data.OleDb.OleDbDataAdapter
    Public MainCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public MainDataSet As System.Data.DataSet
    Public MainTable As System.Data.DataTable
    Public SessionAdapter As System.Data.OleDb.OleDbDataAdapter
    Public SessionCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public SessionDataSet As System.Data.DataSet
    Public SessionTable As System.Data.DataTable
    Public ConversationAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ConversationCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ConversationDataSet As System.Data.DataSet
    Public ConversationTable As System.Data.DataTable
    Public ContactAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ContactDataSet As System.Data.DataSet
    Public ContactCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ContactTable As System.Data.DataTable
    Public NoteAdapter As System.Data.OleDb.OleDbDataAdapter
    Public NoteDataSet As System.Data.DataSet
    Public NoteCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public TagAdapter As System.Data.OleDb.OleDbDataAdapter
    Public TagCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public TagDataSet As System.Data.DataSet
    Public TagTable As System.Data.DataTable
    Public RateAdapter As System.Data.OleDb.OleDbDataAdapter
    Public RateDataSet As System.Data.DataSet
    Public RateCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public RateTable As System.Data.DataTable
    Public UserAdapter As System.Data.OleDb.OleDbDataAdapter
    Public UserDataSet As System.Data.DataSet
    Public UserCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public UserTable As System.Data.DataTable
    Public GroupAdapter As System.Data.OleDb.OleDbDataAdapter
    Public GroupCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public GroupDataSet As System.Data.DataSet
    Public LogAdapter As System.Data.OleDb.OleDbDataAdapter
    Public LogCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public LogDataSet As System.Data.DataSet
    Public ReportAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ReportDataSet As System.Data.DataSet
    Public ReportCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ReportRow As System.Data.DataRow
    Public SettingsAdapter As System.Data.OleDb.OleDbDataAdapter
    Public SettingsDataSet As System.Data.DataSet
    Public SettingsCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public HistoryAdapter As System.Data.OleDb.OleDbDataAdapter
    Public HistoryDataSet As System.Data.DataSet
    Public HistoryCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ArchiveAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ArchiveDataSet As System.Data.DataSet
    Public ArchiveCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ArchiveTable As System.Data.DataTable
    Public StatusAdapter As System.Data.OleDb.OleDbDataAdapter
    Public StatusDataSet As System.Data.DataSet
    Public StatusCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public StatusTable As System.Data.DataTable
    Public EventAdapter As System.Data.OleDb.OleDbDataAdapter
    Public EventDataSet As System.Data.DataSet
    Public EventCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public AlertAdapter As System.Data.OleDb.OleDbDataAdapter
    Public AlertDataSet As System.Data.DataSet
    Public AlertCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public QueueAdapter As System.Data.OleDb.OleDbDataAdapter
    Public QueueDataSet As System.Data.DataSet
    Public QueueCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public QueueTable As System.Data.DataTable
    Public QueueRow As System.Data.DataRow
    Public BatchAdapter As System.Data.OleDb.OleDbDataAdapter
    Public BatchDataSet As System.Data.DataSet
    Public BatchCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public BatchTable As System.Data.DataTable
    Public BatchRow As System.Data.DataRow
    Public JobAdapter As System.Data.OleDb.OleDbDataAdapter
    Public JobDataSet As System.Data.DataSet
    Public JobCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public JobTable As System.Data.DataTable
    Public JobRow As System.Data.DataRow
    Public TaskAdapter As System.Data.OleDb.OleDbDataAdapter
    Public TaskDataSet As System.Data.DataSet
    Public TaskCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public MemoAdapter As System.Data.OleDb.OleDbDataAdapter
    Public MemoDataSet As System.Data.DataSet
    Public MemoCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public FormAdapter As System.Data.OleDb.OleDbDataAdapter
    Public FormDataSet As System.Data.DataSet
    Public FormCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ViewAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ViewDataSet As System.Data.DataSet
    Public ViewCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public FilterAdapter As System.Data.OleDb.OleDbDataAdapter
    Public FilterDataSet As System.Data.DataSet
    Public FilterCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public SortAdapter As System.Data.OleDb.OleDbDataAdapter
    Public SortDataSet As System.Data.DataSet
    Public SortCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public SortTable As System.Data.DataTable
    Public SortRow As System.Data.DataRow
    Public CategoryAdapter As System.Data.OleDb.OleDbDataAdapter
    Public CategoryDataSet As System.Data.DataSet
    Public CategoryCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ProfileAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ProfileDataSet As System.Data.DataSet
    Public ProfileCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ScheduleAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ScheduleDataSet As System.Data.DataSet
    Public ScheduleCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public CalendarAdapter As System.Data.OleDb.OleDbDataAdapter
    Public CalendarDataSet As System.Data.DataSet
    Public CalendarCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ReminderAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ReminderDataSet As System.Data.DataSet
    Public ReminderCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public AccountAdapter As System.Data.OleDb.OleDbDataAdapter
    Public AccountDataSet As System.Data.DataSet
    Public AccountCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public BillingAdapter As System.Data.OleDb.OleDbDataAdapter
    Public BillingDataSet As System.Data.DataSet
    Public BillingCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public InvoiceAdapter As System.Data.OleDb.OleDbDataAdapter
    Public InvoiceDataSet As System.Data.DataSet
    Public InvoiceCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public PaymentAdapter As System.Data.OleDb.OleDbDataAdapter
    Public PaymentDataSet As System.Data.DataSet
    Public PaymentCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public PaymentTable As System.Data.DataTable
    Public PaymentRow As System.Data.DataRow
    Public RefundAdapter As System.Data.OleDb.OleDbDataAdapter
    Public RefundDataSet As System.Data.DataSet
    Public RefundCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public RefundTable As System.Data.DataTable
    Public RefundRow As System.Data.DataRow
    Public CreditAdapter As System.Data.OleDb.OleDbDataAdapter
    Public CreditDataSet As System.Data.DataSet
    Public CreditCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public CreditTable As System.Data.DataTable
    Public CreditRow As System.Data.DataRow
    Public DebitAdapter As System.Data.OleDb.OleDbDataAdapter
    Public DebitDataSet As System.Data.DataSet
    Public DebitCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public DebitTable As System.Data.DataTable
    Public DebitRow As System.Data.DataRow
    Public LedgerAdapter As System.Data.OleDb.OleDbDataAdapter
    Public LedgerDataSet As System.Data.DataSet
    Public LedgerCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public LedgerTable As System.Data.DataTable
    Public LedgerRow As System.Data.DataRow
    Public ChargeAdapter As System.Data.OleDb.OleDbDataAdapter
    Public ChargeDataSet As System.Data.DataSet
    Public ChargeCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public ChargeTable As System.Data.DataTable
    Public ChargeRow As System.Data.DataRow
    Public FeeAdapter As System.Data.OleDb.OleDbDataAdapter
    Public FeeDataSet As System.Data.DataSet
    Public FeeCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
    Public FeeRow As System.Data.DataRow
    Public IsSaveRequired As Boolean
    Public IsLoaded As Boolean
    Public LoginUserName As String
    Public LoginPassword As String
    ''' <summary>
    ''' Chr(27) is the ASCII escape character. As a Char constant it can be compared directly with a
    ''' key press's KeyChar.
    ''' </summary>
    Public Const EscapeKey As Char = Chr(27)
    ''' <summary>
    ''' This shares its name with Form.ActiveForm. Inside a form class, an unqualified ActiveForm
    ''' resolves to the inherited shared property, not to this field, so write
    ''' SharedState.ActiveForm there.
    ''' </summary>
    Public ActiveForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Declared As Object, so with Option Strict Off its member calls are late-bound: they are
    ''' resolved at run time and fail only when executed.
    ''' </summary>
    Public SelectedItem As Object
    ''' <summary>
    ''' This and PromptForFirstContact are the only Booleans here that start True.
    ''' </summary>
    Public IsAutoSaveEnabled As Boolean = True
    Public PromptForFirstContact As Boolean = True

    Public IsFirstRun As Boolean
    Public IsFirstRunSetup As Boolean
    Public IsSmtpSetupNeeded As Boolean
    Public IsVisible As Boolean
    Public LastUpdateTicks As Long
    ''' <summary>
    ''' Directory.GetLogicalDrives runs once at module initialization, so drives attached later are
    ''' missing until the array is refilled. Each entry is a root such as C:\. If the call throws,
    ''' initialization fails and every later use of SharedState throws TypeInitializationException.
    ''' </summary>
    Public LogicalDrives() As String = System.IO.Directory.GetLogicalDrives
#Region "Structures"
    ''' <summary>
    ''' Seconds, Minutes and Hours are Byte, holding 0 to 255, while Milliseconds is Integer. Being
    ''' a structure, a copy taken into a local variable is independent of Elapsed.
    ''' </summary>
    Structure ElapsedTime
        Dim Milliseconds As Integer
        Dim Seconds As Byte
        Dim Minutes As Byte
        Dim Hours As Byte
    End Structure
#End Region

End Module
