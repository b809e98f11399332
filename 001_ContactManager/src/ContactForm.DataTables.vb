' Loads every table the contact form works with into memory and readies each one to be written
' back to its database. LoadTables repeats one recipe per table: a SELECT * adapter on one of two
' shared connections, a command builder that derives the save commands, a fresh DataSet filled
' under the table's name, and, for most tables, a client-side auto-increment ID column and primary
' key. Every adapter, builder and DataSet goes into a SharedState field, so other code reaches
' them only through SharedState. RepairConnection and MainConnection must be assigned before
' LoadTables runs, and LoadTables must finish before any of those fields are read. The field names
' do not follow the table names, so saving a table means pairing it with the adapter created in
' its own block.
Imports System.Data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no input and returns nothing; its whole result is the SharedState fields it assigns.
    ''' It fills 35 tables in a fixed order: the first six from RepairConnection and the remaining
    ''' 29 from MainConnection. Nothing is caught, so a missing table, a missing column or a select
    ''' without a key column throws straight out. The fields set before the failure keep their new
    ''' objects, and the later ones keep whatever they held before. A second call replaces every
    ''' DataSet and table with new objects. Any reference kept elsewhere then points at the old
    ''' copy, and unsaved edits in the old copy are not written.
    ''' </summary>
    Private Sub LoadTables()
        'This module will fill all the necessary datatables

        Dim SQLText As String

        'Datatables for Users.mdb
        SQLText = "SELECT * FROM Preferences"
        ' The constructor gives the adapter a select command bound to RepairConnection. Fill opens
        ' that connection when it is closed and returns it to its earlier state afterwards, so the
        ' connection need not be open beforehand.
        SharedState.NoteAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        ' The builder reads the schema of the adapter's select to write the save commands. Those
        ' commands need a primary key or unique column in the result, or the Get...Command calls
        ' throw InvalidOperationException.
        SharedState.NoteCommandBuilder = New OleDbCommandBuilder(SharedState.NoteAdapter)
        ' For this table only the update command is assigned explicitly, so this block prepares
        ' for saving edits to rows that were loaded.
        SharedState.NoteAdapter.UpdateCommand = SharedState.NoteCommandBuilder.GetUpdateCommand
        ' A new DataSet on every call keeps a reload from merging with old rows; filling an
        ' existing table with a key would merge or append instead.
        SharedState.NoteDataSet = New DataSet
        ' Fill runs with the default schema action, which creates the columns but no primary key.
        ' No key is set for Preferences afterwards, so Rows.Find on this table throws
        ' MissingPrimaryKeyException. An empty result still gives a table with its columns and
        ' zero rows.
        SharedState.NoteAdapter.Fill(SharedState.NoteDataSet, "Preferences")

        ''''''?FormSizes''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM FormSizes"
        ' From here the recipe assigns update, delete and insert commands. Adding, removing and
        ' changing FormSizes rows can then all be sent back through GroupAdapter.Update.
        SharedState.GroupAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        SharedState.GroupCommandBuilder = New OleDbCommandBuilder(SharedState.GroupAdapter)
        SharedState.GroupAdapter.UpdateCommand = SharedState.GroupCommandBuilder.GetUpdateCommand
        ' Builder-made delete and update commands match rows on their original loaded values. If
        ' another writer changed or removed the row in between, Update throws
        ' DBConcurrencyException instead of overwriting it.
        SharedState.GroupAdapter.DeleteCommand = SharedState.GroupCommandBuilder.GetDeleteCommand
        ' The insert command lists every column the SELECT * returned. A column added to the
        ' database table is picked up on the next load without changes here.
        SharedState.GroupAdapter.InsertCommand = SharedState.GroupCommandBuilder.GetInsertCommand
        SharedState.GroupDataSet = New DataSet
        ' Fill's name is also the key used by Tables(...) on the next two lines. If the names
        ' differ, that lookup returns Nothing and the line fails with a NullReferenceException.
        SharedState.GroupAdapter.Fill(SharedState.GroupDataSet, "FormSizes")
        ' Set after Fill because Fill creates the column. A row added in memory then gets a
        ' generated value in FormSize_ID without the caller supplying one. Columns("FormSize_ID")
        ' must match a returned column name or this line fails.
        SharedState.GroupDataSet.Tables("FormSizes").Columns("FormSize_ID").AutoIncrement = True
        ' Makes FormSize_ID unique and non-null and lets Rows.Find look a row up by it. If two
        ' loaded rows both held 5 in that column, this assignment throws. A later in-memory add
        ' that repeats an existing ID throws ConstraintException.
        SharedState.GroupDataSet.Tables("FormSizes").PrimaryKey = New DataColumn() {SharedState.GroupDataSet.Tables("FormSizes").Columns("FormSize_ID")}


        ''''''?ImageZoomFormSizes''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ImageZoomFormSizes"
        ' Same full recipe as FormSizes, kept in the Log* fields, still on RepairConnection.
        SharedState.LogAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        SharedState.LogCommandBuilder = New OleDbCommandBuilder(SharedState.LogAdapter)
        SharedState.LogAdapter.UpdateCommand = SharedState.LogCommandBuilder.GetUpdateCommand
        SharedState.LogAdapter.DeleteCommand = SharedState.LogCommandBuilder.GetDeleteCommand
        SharedState.LogAdapter.InsertCommand = SharedState.LogCommandBuilder.GetInsertCommand
        SharedState.LogDataSet = New DataSet
        ' The DataSet holds only this one table. None of the DataSets built here share relations,
        ' so consistency between tables is not enforced in memory.
        SharedState.LogAdapter.Fill(SharedState.LogDataSet, "ImageZoomFormSizes")
        SharedState.LogDataSet.Tables("ImageZoomFormSizes").Columns("ImageZoomFormSize_ID").AutoIncrement = True
        SharedState.LogDataSet.Tables("ImageZoomFormSizes").PrimaryKey = New DataColumn() {SharedState.LogDataSet.Tables("ImageZoomFormSizes").Columns("ImageZoomFormSize_ID")}


        ''''''?MRUContacts''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM MRUContacts ORDER BY DateTimeStamp DESC"
        ' ORDER BY DateTimeStamp DESC loads the newest entry first, so row index 0 is the most
        ' recent. Only an update command is assigned, and no key is set for this table afterwards.
        SharedState.RateAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        SharedState.RateCommandBuilder = New OleDbCommandBuilder(SharedState.RateAdapter)
        SharedState.RateAdapter.UpdateCommand = SharedState.RateCommandBuilder.GetUpdateCommand
        SharedState.RateDataSet = New DataSet
        ' Fill keeps the database's row order. Rows added in memory are appended at the end and
        ' edited rows keep their place, so the newest-first order holds only until the table is
        ' changed or reloaded.
        SharedState.RateAdapter.Fill(SharedState.RateDataSet, "MRUContacts")


        ''''''?MRUBusinesses''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM MRUBusinesses ORDER BY DateTimeStamp DESC"
        ' Same recipe and newest-first ordering as MRUContacts, stored in the User* fields, with
        ' update as the only explicit command.
        SharedState.UserAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        SharedState.UserCommandBuilder = New OleDbCommandBuilder(SharedState.UserAdapter)
        SharedState.UserAdapter.UpdateCommand = SharedState.UserCommandBuilder.GetUpdateCommand
        SharedState.UserDataSet = New DataSet
        ' As with the other MRU table, no primary key is set, so lookups here go by row position
        ' or by filtering, not by Rows.Find.
        SharedState.UserAdapter.Fill(SharedState.UserDataSet, "MRUBusinesses")


        ''''''?ImageGraphics''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ImageGraphics"
        ' The last table read through RepairConnection, with insert, update and delete commands
        ' all assigned.
        SharedState.FeeAdapter = New OleDbDataAdapter(SQLText, SharedState.RepairConnection)
        SharedState.FeeCommandBuilder = New OleDbCommandBuilder(SharedState.FeeAdapter)
        SharedState.FeeAdapter.UpdateCommand = SharedState.FeeCommandBuilder.GetUpdateCommand
        SharedState.FeeAdapter.DeleteCommand = SharedState.FeeCommandBuilder.GetDeleteCommand
        SharedState.FeeAdapter.InsertCommand = SharedState.FeeCommandBuilder.GetInsertCommand
        SharedState.FeeDataSet = New DataSet
        ' Fill's return value, the number of rows loaded, is not used; zero rows is treated the
        ' same as any other count.
        SharedState.FeeAdapter.Fill(SharedState.FeeDataSet, "ImageGraphics")
        SharedState.FeeDataSet.Tables("ImageGraphics").Columns("ImageGraphic_ID").AutoIncrement = True
        ' A single-column key in the DataColumn array means Rows.Find takes one ImageGraphic_ID
        ' value.
        SharedState.FeeDataSet.Tables("ImageGraphics").PrimaryKey = New DataColumn() {SharedState.FeeDataSet.Tables("ImageGraphics").Columns("ImageGraphic_ID")}


        ' From this table on, every adapter uses MainConnection instead of RepairConnection.
        SQLText = "SELECT * FROM Users"
        ' The adapter and the DataSet it fills are paired through ContactAdapter and
        ' ContactDataSet; saving Users means calling Update on this adapter with this table.
        SharedState.ContactAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ContactCommandBuilder = New OleDbCommandBuilder(SharedState.ContactAdapter)
        SharedState.ContactAdapter.UpdateCommand = SharedState.ContactCommandBuilder.GetUpdateCommand
        SharedState.ContactAdapter.DeleteCommand = SharedState.ContactCommandBuilder.GetDeleteCommand
        SharedState.ContactAdapter.InsertCommand = SharedState.ContactCommandBuilder.GetInsertCommand
        SharedState.ContactDataSet = New DataSet
        ' The builder's commands were read from the select before Fill ran, so the schema query
        ' and the fill both touch the database here.
        SharedState.ContactAdapter.Fill(SharedState.ContactDataSet, "Users")
        ' User_ID generates values for new rows, but it is not the key set on the next line. Its
        ' uniqueness in memory rests on the generator alone.
        SharedState.ContactDataSet.Tables("Users").Columns("User_ID").AutoIncrement = True
        ' The key is UserName, not User_ID, so Rows.Find takes a user name. Two loaded rows with
        ' the same user name, or one with none, make this assignment throw.
        SharedState.ContactDataSet.Tables("Users").PrimaryKey = New DataColumn() {SharedState.ContactDataSet.Tables("Users").Columns("UserName")}
        ' ContactTable is the same DataTable object as Tables("Users"), not a copy. Edits made
        ' through either reference appear in both and are saved by ContactAdapter.
        SharedState.ContactTable = SharedState.ContactDataSet.Tables("Users")


        ''''''?Contacts''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Data tables for 321-ContactMDX.mdb
        SQLText = "SELECT * FROM Contacts"
        ' Contacts keeps the full recipe on MainConnection in the Report* fields. The ID column
        ' and the key are both Contact_ID.
        SharedState.ReportAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ReportCommandBuilder = New OleDbCommandBuilder(SharedState.ReportAdapter)
        SharedState.ReportAdapter.UpdateCommand = SharedState.ReportCommandBuilder.GetUpdateCommand
        SharedState.ReportAdapter.DeleteCommand = SharedState.ReportCommandBuilder.GetDeleteCommand
        SharedState.ReportAdapter.InsertCommand = SharedState.ReportCommandBuilder.GetInsertCommand
        SharedState.ReportDataSet = New DataSet
        SharedState.ReportAdapter.Fill(SharedState.ReportDataSet, "Contacts")
        SharedState.ReportDataSet.Tables("Contacts").Columns("Contact_ID").AutoIncrement = True
        ' Contact_ID lookups through Rows.Find depend on this key. Without it, Find on Contacts
        ' would throw MissingPrimaryKeyException.
        SharedState.ReportDataSet.Tables("Contacts").PrimaryKey = New DataColumn() {SharedState.ReportDataSet.Tables("Contacts").Columns("Contact_ID")}


        ''''''?ContactThumbnails''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactThumbnails"
        ' Thumbnail rows get the same treatment as every other lookup table. No size or type limit
        ' is applied to any column here.
        SharedState.SettingsAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.SettingsCommandBuilder = New OleDbCommandBuilder(SharedState.SettingsAdapter)
        SharedState.SettingsAdapter.UpdateCommand = SharedState.SettingsCommandBuilder.GetUpdateCommand
        SharedState.SettingsAdapter.DeleteCommand = SharedState.SettingsCommandBuilder.GetDeleteCommand
        SharedState.SettingsAdapter.InsertCommand = SharedState.SettingsCommandBuilder.GetInsertCommand
        SharedState.SettingsDataSet = New DataSet
        SharedState.SettingsAdapter.Fill(SharedState.SettingsDataSet, "ContactThumbnails")
        SharedState.SettingsDataSet.Tables("ContactThumbnails").Columns("ContactThumbnail_ID").AutoIncrement = True
        SharedState.SettingsDataSet.Tables("ContactThumbnails").PrimaryKey = New DataColumn() {SharedState.SettingsDataSet.Tables("ContactThumbnails").Columns("ContactThumbnail_ID")}


        ''''''?PhoneNumbers''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM PhoneNumbers"
        ' PhoneNumbers is loaded whole, with no filter to one contact. Every phone row is in
        ' memory, and narrowing to one contact happens outside this method.
        SharedState.BatchAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.BatchCommandBuilder = New OleDbCommandBuilder(SharedState.BatchAdapter)
        SharedState.BatchAdapter.UpdateCommand = SharedState.BatchCommandBuilder.GetUpdateCommand
        SharedState.BatchAdapter.DeleteCommand = SharedState.BatchCommandBuilder.GetDeleteCommand
        SharedState.BatchAdapter.InsertCommand = SharedState.BatchCommandBuilder.GetInsertCommand
        SharedState.BatchDataSet = New DataSet
        SharedState.BatchAdapter.Fill(SharedState.BatchDataSet, "PhoneNumbers")
        SharedState.BatchDataSet.Tables("PhoneNumbers").Columns("PhoneNumber_ID").AutoIncrement = True
        SharedState.BatchDataSet.Tables("PhoneNumbers").PrimaryKey = New DataColumn() {SharedState.BatchDataSet.Tables("PhoneNumbers").Columns("PhoneNumber_ID")}


        ''''''?Salutations''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Salutations"
        ' Salutations follows the full recipe in the Status* fields.
        SharedState.StatusAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.StatusCommandBuilder = New OleDbCommandBuilder(SharedState.StatusAdapter)
        SharedState.StatusAdapter.UpdateCommand = SharedState.StatusCommandBuilder.GetUpdateCommand
        SharedState.StatusAdapter.DeleteCommand = SharedState.StatusCommandBuilder.GetDeleteCommand
        SharedState.StatusAdapter.InsertCommand = SharedState.StatusCommandBuilder.GetInsertCommand
        SharedState.StatusDataSet = New DataSet
        SharedState.StatusAdapter.Fill(SharedState.StatusDataSet, "Salutations")
        SharedState.StatusDataSet.Tables("Salutations").Columns("Salutation_ID").AutoIncrement = True
        SharedState.StatusDataSet.Tables("Salutations").PrimaryKey = New DataColumn() {SharedState.StatusDataSet.Tables("Salutations").Columns("Salutation_ID")}
        ' StatusTable is a second reference to the filled Salutations table, like ContactTable for
        ' Users. Reloading replaces both the DataSet and this reference together.
        SharedState.StatusTable = SharedState.StatusDataSet.Tables("Salutations")


        ''''''?ContactGroup''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactGroup"
        ' ContactGroup uses the Event* fields; the recipe is unchanged.
        SharedState.EventAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.EventCommandBuilder = New OleDbCommandBuilder(SharedState.EventAdapter)
        SharedState.EventAdapter.UpdateCommand = SharedState.EventCommandBuilder.GetUpdateCommand
        SharedState.EventAdapter.DeleteCommand = SharedState.EventCommandBuilder.GetDeleteCommand
        SharedState.EventAdapter.InsertCommand = SharedState.EventCommandBuilder.GetInsertCommand
        SharedState.EventDataSet = New DataSet
        SharedState.EventAdapter.Fill(SharedState.EventDataSet, "ContactGroup")
        SharedState.EventDataSet.Tables("ContactGroup").Columns("ContactGroup_ID").AutoIncrement = True
        SharedState.EventDataSet.Tables("ContactGroup").PrimaryKey = New DataColumn() {SharedState.EventDataSet.Tables("ContactGroup").Columns("ContactGroup_ID")}


        ''''''?ContactSubGroup''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactSubGroup"
        ' ContactSubGroup is kept separately from ContactGroup in its own DataSet. No relation
        ' between the two is created here.
        SharedState.AlertAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.AlertCommandBuilder = New OleDbCommandBuilder(SharedState.AlertAdapter)
        SharedState.AlertAdapter.UpdateCommand = SharedState.AlertCommandBuilder.GetUpdateCommand
        SharedState.AlertAdapter.DeleteCommand = SharedState.AlertCommandBuilder.GetDeleteCommand
        SharedState.AlertAdapter.InsertCommand = SharedState.AlertCommandBuilder.GetInsertCommand
        SharedState.AlertDataSet = New DataSet
        SharedState.AlertAdapter.Fill(SharedState.AlertDataSet, "ContactSubGroup")
        SharedState.AlertDataSet.Tables("ContactSubGroup").Columns("ContactSubGroup_ID").AutoIncrement = True
        SharedState.AlertDataSet.Tables("ContactSubGroup").PrimaryKey = New DataColumn() {SharedState.AlertDataSet.Tables("ContactSubGroup").Columns("ContactSubGroup_ID")}


        ''''''?EmailAddress''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM EmailAddress"
        ' EmailAddress, kept in the Queue* fields, is loaded whole like PhoneNumbers.
        SharedState.QueueAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.QueueCommandBuilder = New OleDbCommandBuilder(SharedState.QueueAdapter)
        SharedState.QueueAdapter.UpdateCommand = SharedState.QueueCommandBuilder.GetUpdateCommand
        SharedState.QueueAdapter.DeleteCommand = SharedState.QueueCommandBuilder.GetDeleteCommand
        SharedState.QueueAdapter.InsertCommand = SharedState.QueueCommandBuilder.GetInsertCommand
        SharedState.QueueDataSet = New DataSet
        SharedState.QueueAdapter.Fill(SharedState.QueueDataSet, "EmailAddress")
        SharedState.QueueDataSet.Tables("EmailAddress").Columns("EmailAddress_ID").AutoIncrement = True
        SharedState.QueueDataSet.Tables("EmailAddress").PrimaryKey = New DataColumn() {SharedState.QueueDataSet.Tables("EmailAddress").Columns("EmailAddress_ID")}


        ''''''?Addresses''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Addresses"
        ' Addresses uses the Job* fields. The address lookup tables that follow each get their own
        ' DataSet.
        SharedState.JobAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.JobCommandBuilder = New OleDbCommandBuilder(SharedState.JobAdapter)
        SharedState.JobAdapter.UpdateCommand = SharedState.JobCommandBuilder.GetUpdateCommand
        SharedState.JobAdapter.DeleteCommand = SharedState.JobCommandBuilder.GetDeleteCommand
        SharedState.JobAdapter.InsertCommand = SharedState.JobCommandBuilder.GetInsertCommand
        SharedState.JobDataSet = New DataSet
        SharedState.JobAdapter.Fill(SharedState.JobDataSet, "Addresses")
        SharedState.JobDataSet.Tables("Addresses").Columns("Address_ID").AutoIncrement = True
        SharedState.JobDataSet.Tables("Addresses").PrimaryKey = New DataColumn() {SharedState.JobDataSet.Tables("Addresses").Columns("Address_ID")}


        ''''''?StreetNames''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM StreetNames"
        ' StreetNames in the Task* fields; the key and ID column are StreetName_ID.
        SharedState.TaskAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.TaskCommandBuilder = New OleDbCommandBuilder(SharedState.TaskAdapter)
        SharedState.TaskAdapter.UpdateCommand = SharedState.TaskCommandBuilder.GetUpdateCommand
        SharedState.TaskAdapter.DeleteCommand = SharedState.TaskCommandBuilder.GetDeleteCommand
        SharedState.TaskAdapter.InsertCommand = SharedState.TaskCommandBuilder.GetInsertCommand
        SharedState.TaskDataSet = New DataSet
        SharedState.TaskAdapter.Fill(SharedState.TaskDataSet, "StreetNames")
        SharedState.TaskDataSet.Tables("StreetNames").Columns("StreetName_ID").AutoIncrement = True
        SharedState.TaskDataSet.Tables("StreetNames").PrimaryKey = New DataColumn() {SharedState.TaskDataSet.Tables("StreetNames").Columns("StreetName_ID")}


        ''''''?Districts''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Districts"
        ' Districts in the Memo* fields.
        SharedState.MemoAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.MemoCommandBuilder = New OleDbCommandBuilder(SharedState.MemoAdapter)
        SharedState.MemoAdapter.UpdateCommand = SharedState.MemoCommandBuilder.GetUpdateCommand
        SharedState.MemoAdapter.DeleteCommand = SharedState.MemoCommandBuilder.GetDeleteCommand
        SharedState.MemoAdapter.InsertCommand = SharedState.MemoCommandBuilder.GetInsertCommand
        SharedState.MemoDataSet = New DataSet
        SharedState.MemoAdapter.Fill(SharedState.MemoDataSet, "Districts")
        SharedState.MemoDataSet.Tables("Districts").Columns("District_ID").AutoIncrement = True
        SharedState.MemoDataSet.Tables("Districts").PrimaryKey = New DataColumn() {SharedState.MemoDataSet.Tables("Districts").Columns("District_ID")}


        ''''''?CityTowns''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM CityTown"
        ' The query and Fill name are the singular "CityTown", not "CityTowns". Code looking up
        ' this table must use Tables("CityTown").
        SharedState.FormAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.FormCommandBuilder = New OleDbCommandBuilder(SharedState.FormAdapter)
        SharedState.FormAdapter.UpdateCommand = SharedState.FormCommandBuilder.GetUpdateCommand
        SharedState.FormAdapter.DeleteCommand = SharedState.FormCommandBuilder.GetDeleteCommand
        SharedState.FormAdapter.InsertCommand = SharedState.FormCommandBuilder.GetInsertCommand
        SharedState.FormDataSet = New DataSet
        SharedState.FormAdapter.Fill(SharedState.FormDataSet, "CityTown")
        SharedState.FormDataSet.Tables("CityTown").Columns("CityTown_ID").AutoIncrement = True
        SharedState.FormDataSet.Tables("CityTown").PrimaryKey = New DataColumn() {SharedState.FormDataSet.Tables("CityTown").Columns("CityTown_ID")}


        ''''''?ProvinceStates''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ProvinceState"
        ' The table is named "ProvinceState" in its DataSet, matching the query rather than the
        ' plural label above it.
        SharedState.ViewAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ViewCommandBuilder = New OleDbCommandBuilder(SharedState.ViewAdapter)
        SharedState.ViewAdapter.UpdateCommand = SharedState.ViewCommandBuilder.GetUpdateCommand
        SharedState.ViewAdapter.DeleteCommand = SharedState.ViewCommandBuilder.GetDeleteCommand
        SharedState.ViewAdapter.InsertCommand = SharedState.ViewCommandBuilder.GetInsertCommand
        SharedState.ViewDataSet = New DataSet
        SharedState.ViewAdapter.Fill(SharedState.ViewDataSet, "ProvinceState")
        SharedState.ViewDataSet.Tables("ProvinceState").Columns("ProvinceState_ID").AutoIncrement = True
        SharedState.ViewDataSet.Tables("ProvinceState").PrimaryKey = New DataColumn() {SharedState.ViewDataSet.Tables("ProvinceState").Columns("ProvinceState_ID")}


        ''''''?Countries''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Country"
        ' The table is named "Country" in FilterDataSet; FilterAdapter is the adapter that saves
        ' it.
        SharedState.FilterAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.FilterCommandBuilder = New OleDbCommandBuilder(SharedState.FilterAdapter)
        SharedState.FilterAdapter.UpdateCommand = SharedState.FilterCommandBuilder.GetUpdateCommand
        SharedState.FilterAdapter.DeleteCommand = SharedState.FilterCommandBuilder.GetDeleteCommand
        SharedState.FilterAdapter.InsertCommand = SharedState.FilterCommandBuilder.GetInsertCommand
        SharedState.FilterDataSet = New DataSet
        SharedState.FilterAdapter.Fill(SharedState.FilterDataSet, "Country")
        SharedState.FilterDataSet.Tables("Country").Columns("Country_ID").AutoIncrement = True
        SharedState.FilterDataSet.Tables("Country").PrimaryKey = New DataColumn() {SharedState.FilterDataSet.Tables("Country").Columns("Country_ID")}


        ''''''?ContactNotes''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactNotes"
        ' ContactNotes in the Charge* fields; the key and ID column are ContactNote_ID.
        SharedState.ChargeAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ChargeCommandBuilder = New OleDbCommandBuilder(SharedState.ChargeAdapter)
        SharedState.ChargeAdapter.UpdateCommand = SharedState.ChargeCommandBuilder.GetUpdateCommand
        SharedState.ChargeAdapter.DeleteCommand = SharedState.ChargeCommandBuilder.GetDeleteCommand
        SharedState.ChargeAdapter.InsertCommand = SharedState.ChargeCommandBuilder.GetInsertCommand
        SharedState.ChargeDataSet = New DataSet
        SharedState.ChargeAdapter.Fill(SharedState.ChargeDataSet, "ContactNotes")
        SharedState.ChargeDataSet.Tables("ContactNotes").Columns("ContactNote_ID").AutoIncrement = True
        SharedState.ChargeDataSet.Tables("ContactNotes").PrimaryKey = New DataColumn() {SharedState.ChargeDataSet.Tables("ContactNotes").Columns("ContactNote_ID")}


        ''''''?ContactProfile''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactProfile"
        ' ContactProfile in the Sort* fields. Despite the adapter's field name, no ORDER BY is
        ' used, so rows arrive in the database's own order.
        SharedState.SortAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.SortCommandBuilder = New OleDbCommandBuilder(SharedState.SortAdapter)
        SharedState.SortAdapter.UpdateCommand = SharedState.SortCommandBuilder.GetUpdateCommand
        SharedState.SortAdapter.DeleteCommand = SharedState.SortCommandBuilder.GetDeleteCommand
        SharedState.SortAdapter.InsertCommand = SharedState.SortCommandBuilder.GetInsertCommand
        SharedState.SortDataSet = New DataSet
        SharedState.SortAdapter.Fill(SharedState.SortDataSet, "ContactProfile")
        SharedState.SortDataSet.Tables("ContactProfile").Columns("ContactProfile_ID").AutoIncrement = True
        SharedState.SortDataSet.Tables("ContactProfile").PrimaryKey = New DataColumn() {SharedState.SortDataSet.Tables("ContactProfile").Columns("ContactProfile_ID")}


        ''''''?AnniversaryTypes''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM AnniversaryTypes"
        ' The remaining blocks are lookup tables, each with an _ID column that is made
        ' auto-increment and the primary key. AnniversaryTypes uses the Category* fields.
        SharedState.CategoryAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.CategoryCommandBuilder = New OleDbCommandBuilder(SharedState.CategoryAdapter)
        SharedState.CategoryAdapter.UpdateCommand = SharedState.CategoryCommandBuilder.GetUpdateCommand
        SharedState.CategoryAdapter.DeleteCommand = SharedState.CategoryCommandBuilder.GetDeleteCommand
        SharedState.CategoryAdapter.InsertCommand = SharedState.CategoryCommandBuilder.GetInsertCommand
        SharedState.CategoryDataSet = New DataSet
        SharedState.CategoryAdapter.Fill(SharedState.CategoryDataSet, "AnniversaryTypes")
        SharedState.CategoryDataSet.Tables("AnniversaryTypes").Columns("AnniversaryType_ID").AutoIncrement = True
        SharedState.CategoryDataSet.Tables("AnniversaryTypes").PrimaryKey = New DataColumn() {SharedState.CategoryDataSet.Tables("AnniversaryTypes").Columns("AnniversaryType_ID")}


        ''''''?EyeColors''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM EyeColors"
        ' EyeColors in the Calendar* fields.
        SharedState.CalendarAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.CalendarCommandBuilder = New OleDbCommandBuilder(SharedState.CalendarAdapter)
        SharedState.CalendarAdapter.UpdateCommand = SharedState.CalendarCommandBuilder.GetUpdateCommand
        SharedState.CalendarAdapter.DeleteCommand = SharedState.CalendarCommandBuilder.GetDeleteCommand
        SharedState.CalendarAdapter.InsertCommand = SharedState.CalendarCommandBuilder.GetInsertCommand
        SharedState.CalendarDataSet = New DataSet
        SharedState.CalendarAdapter.Fill(SharedState.CalendarDataSet, "EyeColors")
        SharedState.CalendarDataSet.Tables("EyeColors").Columns("EyeColor_ID").AutoIncrement = True
        SharedState.CalendarDataSet.Tables("EyeColors").PrimaryKey = New DataColumn() {SharedState.CalendarDataSet.Tables("EyeColors").Columns("EyeColor_ID")}


        ''''''?HairColors''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM HairColors"
        ' HairColors in the Account* fields.
        SharedState.AccountAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.AccountCommandBuilder = New OleDbCommandBuilder(SharedState.AccountAdapter)
        SharedState.AccountAdapter.UpdateCommand = SharedState.AccountCommandBuilder.GetUpdateCommand
        SharedState.AccountAdapter.DeleteCommand = SharedState.AccountCommandBuilder.GetDeleteCommand
        SharedState.AccountAdapter.InsertCommand = SharedState.AccountCommandBuilder.GetInsertCommand
        SharedState.AccountDataSet = New DataSet
        SharedState.AccountAdapter.Fill(SharedState.AccountDataSet, "HairColors")
        SharedState.AccountDataSet.Tables("HairColors").Columns("HairColor_ID").AutoIncrement = True
        SharedState.AccountDataSet.Tables("HairColors").PrimaryKey = New DataColumn() {SharedState.AccountDataSet.Tables("HairColors").Columns("HairColor_ID")}


        ''''''?MajorInterests''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM MajorInterests"
        ' MajorInterests in the Billing* fields.
        SharedState.BillingAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.BillingCommandBuilder = New OleDbCommandBuilder(SharedState.BillingAdapter)
        SharedState.BillingAdapter.UpdateCommand = SharedState.BillingCommandBuilder.GetUpdateCommand
        SharedState.BillingAdapter.DeleteCommand = SharedState.BillingCommandBuilder.GetDeleteCommand
        SharedState.BillingAdapter.InsertCommand = SharedState.BillingCommandBuilder.GetInsertCommand
        SharedState.BillingDataSet = New DataSet
        SharedState.BillingAdapter.Fill(SharedState.BillingDataSet, "MajorInterests")
        SharedState.BillingDataSet.Tables("MajorInterests").Columns("MajorInterest_ID").AutoIncrement = True
        SharedState.BillingDataSet.Tables("MajorInterests").PrimaryKey = New DataColumn() {SharedState.BillingDataSet.Tables("MajorInterests").Columns("MajorInterest_ID")}


        ''''''?FavoriteFoods''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM FavoriteFoods"
        ' FavoriteFoods in the Reminder* fields.
        SharedState.ReminderAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ReminderCommandBuilder = New OleDbCommandBuilder(SharedState.ReminderAdapter)
        SharedState.ReminderAdapter.UpdateCommand = SharedState.ReminderCommandBuilder.GetUpdateCommand
        SharedState.ReminderAdapter.DeleteCommand = SharedState.ReminderCommandBuilder.GetDeleteCommand
        SharedState.ReminderAdapter.InsertCommand = SharedState.ReminderCommandBuilder.GetInsertCommand
        SharedState.ReminderDataSet = New DataSet
        SharedState.ReminderAdapter.Fill(SharedState.ReminderDataSet, "FavoriteFoods")
        SharedState.ReminderDataSet.Tables("FavoriteFoods").Columns("FavoriteFood_ID").AutoIncrement = True
        SharedState.ReminderDataSet.Tables("FavoriteFoods").PrimaryKey = New DataColumn() {SharedState.ReminderDataSet.Tables("FavoriteFoods").Columns("FavoriteFood_ID")}


        ''''''?Education''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Education"
        ' Education in the Schedule* fields; the table name and its key column share the singular
        ' stem, Education and Education_ID.
        SharedState.ScheduleAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ScheduleCommandBuilder = New OleDbCommandBuilder(SharedState.ScheduleAdapter)
        SharedState.ScheduleAdapter.UpdateCommand = SharedState.ScheduleCommandBuilder.GetUpdateCommand
        SharedState.ScheduleAdapter.DeleteCommand = SharedState.ScheduleCommandBuilder.GetDeleteCommand
        SharedState.ScheduleAdapter.InsertCommand = SharedState.ScheduleCommandBuilder.GetInsertCommand
        SharedState.ScheduleDataSet = New DataSet
        SharedState.ScheduleAdapter.Fill(SharedState.ScheduleDataSet, "Education")
        SharedState.ScheduleDataSet.Tables("Education").Columns("Education_ID").AutoIncrement = True
        SharedState.ScheduleDataSet.Tables("Education").PrimaryKey = New DataColumn() {SharedState.ScheduleDataSet.Tables("Education").Columns("Education_ID")}


        ''''''?Professions''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM Professions"
        ' Professions in the Invoice* fields.
        SharedState.InvoiceAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.InvoiceCommandBuilder = New OleDbCommandBuilder(SharedState.InvoiceAdapter)
        SharedState.InvoiceAdapter.UpdateCommand = SharedState.InvoiceCommandBuilder.GetUpdateCommand
        SharedState.InvoiceAdapter.DeleteCommand = SharedState.InvoiceCommandBuilder.GetDeleteCommand
        SharedState.InvoiceAdapter.InsertCommand = SharedState.InvoiceCommandBuilder.GetInsertCommand
        SharedState.InvoiceDataSet = New DataSet
        SharedState.InvoiceAdapter.Fill(SharedState.InvoiceDataSet, "Professions")
        SharedState.InvoiceDataSet.Tables("Professions").Columns("Profession_ID").AutoIncrement = True
        SharedState.InvoiceDataSet.Tables("Professions").PrimaryKey = New DataColumn() {SharedState.InvoiceDataSet.Tables("Professions").Columns("Profession_ID")}


        ''''''?RelationTypes''''''''''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM RelationTypes"
        ' RelationTypes in the Profile* fields.
        SharedState.ProfileAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.ProfileCommandBuilder = New OleDbCommandBuilder(SharedState.ProfileAdapter)
        SharedState.ProfileAdapter.UpdateCommand = SharedState.ProfileCommandBuilder.GetUpdateCommand
        SharedState.ProfileAdapter.DeleteCommand = SharedState.ProfileCommandBuilder.GetDeleteCommand
        SharedState.ProfileAdapter.InsertCommand = SharedState.ProfileCommandBuilder.GetInsertCommand
        SharedState.ProfileDataSet = New DataSet
        SharedState.ProfileAdapter.Fill(SharedState.ProfileDataSet, "RelationTypes")
        SharedState.ProfileDataSet.Tables("RelationTypes").Columns("RelationType_ID").AutoIncrement = True
        SharedState.ProfileDataSet.Tables("RelationTypes").PrimaryKey = New DataColumn() {SharedState.ProfileDataSet.Tables("RelationTypes").Columns("RelationType_ID")}


        ''''''?ContactStatistics''''''''''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ContactStatistics"
        ' ContactStatistics in the Payment* fields, loaded whole with full save commands like the
        ' tables before it.
        SharedState.PaymentAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.PaymentCommandBuilder = New OleDbCommandBuilder(SharedState.PaymentAdapter)
        SharedState.PaymentAdapter.UpdateCommand = SharedState.PaymentCommandBuilder.GetUpdateCommand
        SharedState.PaymentAdapter.DeleteCommand = SharedState.PaymentCommandBuilder.GetDeleteCommand
        SharedState.PaymentAdapter.InsertCommand = SharedState.PaymentCommandBuilder.GetInsertCommand
        SharedState.PaymentDataSet = New DataSet
        SharedState.PaymentAdapter.Fill(SharedState.PaymentDataSet, "ContactStatistics")
        SharedState.PaymentDataSet.Tables("ContactStatistics").Columns("ContactStatistic_ID").AutoIncrement = True
        SharedState.PaymentDataSet.Tables("ContactStatistics").PrimaryKey = New DataColumn() {SharedState.PaymentDataSet.Tables("ContactStatistics").Columns("ContactStatistic_ID")}


        ''''''?ICQ''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM ICQ"
        ' This table uses the Refund* fields, and its ID column carries the table name with _ID
        ' added.
        SharedState.RefundAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.RefundCommandBuilder = New OleDbCommandBuilder(SharedState.RefundAdapter)
        SharedState.RefundAdapter.UpdateCommand = SharedState.RefundCommandBuilder.GetUpdateCommand
        SharedState.RefundAdapter.DeleteCommand = SharedState.RefundCommandBuilder.GetDeleteCommand
        SharedState.RefundAdapter.InsertCommand = SharedState.RefundCommandBuilder.GetInsertCommand
        SharedState.RefundDataSet = New DataSet
        SharedState.RefundAdapter.Fill(SharedState.RefundDataSet, "ICQ")
        SharedState.RefundDataSet.Tables("ICQ").Columns("ICQ_ID").AutoIncrement = True
        SharedState.RefundDataSet.Tables("ICQ").PrimaryKey = New DataColumn() {SharedState.RefundDataSet.Tables("ICQ").Columns("ICQ_ID")}


        ''''''?MSNMessenger''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM MSNMessenger"
        ' This table is kept in the Credit* fields with the same recipe.
        SharedState.CreditAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.CreditCommandBuilder = New OleDbCommandBuilder(SharedState.CreditAdapter)
        SharedState.CreditAdapter.UpdateCommand = SharedState.CreditCommandBuilder.GetUpdateCommand
        SharedState.CreditAdapter.DeleteCommand = SharedState.CreditCommandBuilder.GetDeleteCommand
        SharedState.CreditAdapter.InsertCommand = SharedState.CreditCommandBuilder.GetInsertCommand
        SharedState.CreditDataSet = New DataSet
        SharedState.CreditAdapter.Fill(SharedState.CreditDataSet, "MSNMessenger")
        SharedState.CreditDataSet.Tables("MSNMessenger").Columns("MSNMessenger_ID").AutoIncrement = True
        SharedState.CreditDataSet.Tables("MSNMessenger").PrimaryKey = New DataColumn() {SharedState.CreditDataSet.Tables("MSNMessenger").Columns("MSNMessenger_ID")}


        ''''''?WebAddress''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM WebAddress"
        ' WebAddress in the Debit* fields.
        SharedState.DebitAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.DebitCommandBuilder = New OleDbCommandBuilder(SharedState.DebitAdapter)
        SharedState.DebitAdapter.UpdateCommand = SharedState.DebitCommandBuilder.GetUpdateCommand
        SharedState.DebitAdapter.DeleteCommand = SharedState.DebitCommandBuilder.GetDeleteCommand
        SharedState.DebitAdapter.InsertCommand = SharedState.DebitCommandBuilder.GetInsertCommand
        SharedState.DebitDataSet = New DataSet
        SharedState.DebitAdapter.Fill(SharedState.DebitDataSet, "WebAddress")
        SharedState.DebitDataSet.Tables("WebAddress").Columns("WebAddress_ID").AutoIncrement = True
        SharedState.DebitDataSet.Tables("WebAddress").PrimaryKey = New DataColumn() {SharedState.DebitDataSet.Tables("WebAddress").Columns("WebAddress_ID")}


        ''''''?IPAddress''''''''''''''''''''''''''''''''''''
        SQLText = "SELECT * FROM IPAddress"
        ' IPAddress in the Ledger* fields; this is the last table loaded.
        SharedState.LedgerAdapter = New OleDbDataAdapter(SQLText, SharedState.MainConnection)
        SharedState.LedgerCommandBuilder = New OleDbCommandBuilder(SharedState.LedgerAdapter)
        SharedState.LedgerAdapter.UpdateCommand = SharedState.LedgerCommandBuilder.GetUpdateCommand
        SharedState.LedgerAdapter.DeleteCommand = SharedState.LedgerCommandBuilder.GetDeleteCommand
        SharedState.LedgerAdapter.InsertCommand = SharedState.LedgerCommandBuilder.GetInsertCommand
        SharedState.LedgerDataSet = New DataSet
        SharedState.LedgerAdapter.Fill(SharedState.LedgerDataSet, "IPAddress")
        SharedState.LedgerDataSet.Tables("IPAddress").Columns("IPAddress_ID").AutoIncrement = True
        ' Once this key is set the method ends, and only then are all 35 SharedState DataSets
        ' filled.
        SharedState.LedgerDataSet.Tables("IPAddress").PrimaryKey = New DataColumn() {SharedState.LedgerDataSet.Tables("IPAddress").Columns("IPAddress_ID")}

    End Sub

End Class
