' Loads one contact from the shared data sets into the form and writes the edited form back.
' LoadContact finds the Contacts row by ID and copies its foreign-key columns into SharedState
' fields. It then resolves the salutation, group, subgroup and e-mail names, calls the per-contact
' loaders, and shows or hides buttons by the counts those loaders return. SaveContact uses
' SharedState.ContactEditMode to insert or edit that row, first storing any new lookup names. It
' then writes only the fields whose control Tag is True, pushes the changes through the adapters
' and refreshes the filtered lists. The two share SharedState, so in edit mode a save finds its
' row through the StopTicks value that LoadContact set.
Imports System.data.oledb
Imports System.Globalization.CultureInfo
Imports system.threading
Imports System.Windows.Forms
Imports Microsoft.Win32


Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "


#End Region

	''' <summary>
	''' Returns True only when a Contacts row with this ID exists and every loader below has run.
	''' The function's own variable LoadContact stays False on the ID 0 path and the not-found path,
	''' and that value is what the shared exit returns.
	''' </summary>
	Public Function LoadContact(ByVal lngContact_ID As Long) As Boolean
		'----------------------------------------------
		'
		'Purpose: To load the specified contact
		'
		'----------------------------------------------

        Me.Cursor = Cursors.WaitCursor

        ' These buttons are hidden before anything else, so they reappear only through the count
        ' checks further down. ContactRemoveButton is shown whatever the outcome.
        AddressSetDefaultButton.Visible = False
        AddressRemoveButton.Visible = False
        DeleteButton.Visible = False
        SaveButton2.Visible = False
        ButtonEighth.Visible = False
        ContactRemoveButton.Visible = True

        ' These calls and the count resets run before the ID check. The ID 0 path and the
        ' not-found path therefore leave no fields or counts from the previously shown contact.
        DisableContactFields()
        ClearContactFields()

        SharedState.PhoneNumberCount = 0
        SharedState.EmailAddressCount = 0
        SharedState.AddressCount = 0
        SharedState.NoteCount = 0

        ' An ID of 0 means no contact. The cursor is restored here because this early return skips
        ' the shared exit at the end.
        If lngContact_ID = 0 Then
            Me.Cursor = Cursors.Arrow
            StatusLine.Text = "Error: No Contact specified"
            Return False
        End If

        ' DataRowCollection.Find needs a primary key on the Contacts table. It returns Nothing
        ' when no row matches, and in that case the whole block below is skipped and the function
        ' returns False.
        SharedState.ReportRow = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(lngContact_ID)
        Dim drSalutation As DataRow

        If SharedState.ReportRow Is Nothing = False Then

            ' The Contains checks let LoadContact run any number of times without adding the same
            ' tab page twice.
            If (ListTabs.TabPages.Contains(ContactTreeTabPage) = False) Then
                ListTabs.TabPages.Add(ContactTreeTabPage)
            End If
            If (NotesTabControl.TabPages.Contains(InternetTabPage) = False) Then
                NotesTabControl.TabPages.Add(InternetTabPage)
            End If
            If (NotesTabControl.TabPages.Contains(AdvancedPage) = False) Then
                NotesTabControl.TabPages.Add(AdvancedPage)
            End If
            If (NotesTabControl.TabPages.Contains(TabPgPicture) = False) Then
                NotesTabControl.TabPages.Add(TabPgPicture)
            End If
            If (NotesTabControl.TabPages.Contains(NotesTabPage) = False) Then
                NotesTabControl.TabPages.Add(NotesTabPage)
            End If
            If (NotesTabControl.TabPages.Contains(SecondTabPage) = False) Then
                NotesTabControl.TabPages.Add(SecondTabPage)
            End If
            ' These menu commands are enabled only once a contact row has been found.
            AddContactMenuItem.Enabled = True
            AddAddressMenuItem.Enabled = True
            AddPhoneNumberMenuItem.Enabled = True
            AddEmailAddressMenuItem.Enabled = True
            AddNoteMenuItem.Enabled = True
            ViewContactDetailsMenuItem.Enabled = True
            ViewContactTreeMenuItem.Enabled = True
            ViewAddressMenuItem.Enabled = True
            ViewInternetMenuItem.Enabled = True
            ViewMiscMenuItem.Enabled = True
            ViewImageMenuItem.Enabled = True
            ViewNotesMenuItem.Enabled = True
            ViewMenuItem.Enabled = True
            PrintContactSummaryMenuItem.Enabled = True

            Dim drContactGroup As DataRow
            Dim drContactSubGroup As DataRow

            Dim drEmailAddress As DataRow


            ' Each ID column is read in its own Try because CLng throws on DBNull or a missing
            ' column. A null column sets only that one value to 0 and the rest still load. If
            ' reading Contact_ID fails, the outer Try skips every later read.
            Try


                ' StopTicks receives the contact's own ID. It is the key passed to every
                ' per-contact loader below and the row SaveContact edits in mode 2.
                SharedState.StopTicks = CLng(SharedState.ReportRow("Contact_ID"))
                Try
                    ' ElapsedHours holds the contact's Address_ID and LastRestoreTicks its
                    ' EmailAddress_ID. They are used below to load the default address and the
                    ' default e-mail, and SaveContact writes them back.
                    SharedState.ElapsedHours = CLng(SharedState.ReportRow("Address_ID"))
                Catch
                    SharedState.ElapsedHours = 0
                End Try
                Try
                    SharedState.LastRestoreTicks = CLng(SharedState.ReportRow("EmailAddress_ID"))
                Catch
                    SharedState.LastRestoreTicks = 0
                End Try
                Try
                    SharedState.ElapsedSeconds = CLng(SharedState.ReportRow("PhoneNumber_ID"))
                Catch
                    SharedState.ElapsedSeconds = 0
                End Try
                Try
                    SharedState.ColumnCount = CLng(SharedState.ReportRow("ContactProfile_ID"))
                Catch
                    SharedState.ColumnCount = 0
                End Try
                Try
                    SharedState.TotalCallLength = CLng(SharedState.ReportRow("ContactStatistic_ID"))
                Catch
                    SharedState.TotalCallLength = 0
                End Try
                Try
                    SharedState.ReportPageCount = CLng(SharedState.ReportRow("ImageGraphic_ID"))
                Catch ex As Exception
                    SharedState.ReportPageCount = 0
                End Try
                Try
                    SharedState.LastSessionId = CLng(SharedState.ReportRow("ICQ_ID"))
                Catch ex As Exception
                    SharedState.LastSessionId = 0
                End Try
                Try
                    SharedState.NextSessionId = CLng(SharedState.ReportRow("MSNMessenger_ID"))
                Catch ex As Exception
                    SharedState.NextSessionId = 0
                End Try
                Try
                    SharedState.SessionTicks = CLng(SharedState.ReportRow("WebAddress1_ID"))
                Catch ex As Exception
                    SharedState.SessionTicks = 0
                End Try
                Try
                    SharedState.ReportOffset = CLng(SharedState.ReportRow("WebAddress2_ID"))
                Catch ex As Exception
                    SharedState.ReportOffset = 0
                End Try
                Try
                    SharedState.ReportLength = CLng(SharedState.ReportRow("IPAddress_ID"))
                Catch ex As Exception
                    SharedState.ReportLength = 0
                End Try


            Catch ex As Exception

            End Try

            ' Concatenating with an empty string turns a DBNull column into empty text instead of
            ' throwing.
            DescriptionInput.Text = "" & SharedState.ReportRow("FirstName")
            FolderInput.Text = "" & SharedState.ReportRow("LastName")
            FilterTextBox.Text = "" & SharedState.ReportRow("BusinessName")

            'Display the Salutation
            drSalutation = SharedState.StatusDataSet.Tables("Salutations").Rows.Find(SharedState.ReportRow("Salutation_ID"))
            ' CopySize is set only when the Salutation_ID on the contact matches a row in
            ' Salutations. SaveContact later writes CopySize back as the contact's Salutation_ID.
            If drSalutation Is Nothing = False Then
                SharedState.CopySize = CLng(drSalutation("Salutation_ID"))
                FolderBox.Text = drSalutation("Salutation")
            End If

            ''Display the ContactGroup
            drContactGroup = SharedState.EventDataSet.Tables("ContactGroup").Rows.Find(SharedState.ReportRow("ContactGroup_ID"))
            If drContactGroup Is Nothing = False Then
                SharedState.CopyPosition = CLng(drContactGroup("ContactGroup_ID"))
                LanguageBox.Text = drContactGroup("ContactGroup")
            End If

            ' The subgroup list is filled for the group found above before the subgroup is looked
            ' up. If no group row matched, CopyPosition keeps whatever value it held before.
            LoadSubGroupItems(SharedState.CopyPosition)
            ''Display the SubGroup
            drContactSubGroup = SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Find(SharedState.ReportRow("ContactSubGroup_ID"))
            If drContactSubGroup Is Nothing = False Then
                SharedState.MaxBackupSize = CLng(drContactSubGroup("ContactSubGroup_ID"))
                ModeBox.Text = drContactSubGroup("ContactSubGroup")
            End If


            ' The e-mail box shows the row whose ID was read from the contact's EmailAddress_ID
            ' column. ApplyFilterButton is visible only when that row exists.
            drEmailAddress = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(SharedState.LastRestoreTicks)
            If drEmailAddress Is Nothing = False Then
                SearchTextBox.Text = drEmailAddress("EmailAddress")
                ApplyFilterButton.Visible = True
            Else
                ApplyFilterButton.Visible = False
            End If
            AddressAddButton.Visible = True
            FirstButton.Visible = True

            ' AddressRemoveButton comes back only when LoadAddress reports success for the
            ' contact's Address_ID.
            If LoadAddress(SharedState.ElapsedHours) = True Then AddressRemoveButton.Visible = True

            LoadPhoneNumber(SharedState.ElapsedSeconds)

            ''Phone Numbers
            SharedState.PhoneNumberCount = CInt(LoadContactPhoneNumbers(SharedState.StopTicks))

            ' One or more phone numbers show SaveButton2 and
            ' ButtonEighth; two or more also shows DeleteButton.
            DeleteButton.Visible = False
            If SharedState.PhoneNumberCount > 0 Then
                SaveButton2.Visible = True
                ButtonEighth.Visible = True
                If SharedState.PhoneNumberCount > 1 Then DeleteButton.Visible = True
            End If

            ' ButtonEighth shows when there is at least one phone number or one address.
            ' AddressSetDefaultButton needs two or more addresses.
            SharedState.AddressCount = CInt(LoadContactAddresses(SharedState.StopTicks))
            ' The address count only ever turns ButtonEighth on. It therefore stays visible if the
            ' phone check above already showed it.
            If SharedState.AddressCount > 0 Then
                ButtonEighth.Visible = True
            End If
            If SharedState.AddressCount > 1 Then
                AddressSetDefaultButton.Visible = True
            End If
            ' The return values of these two loaders are ignored; only what they load matters.
            ' SaveContact calls LoadContactStatistics again with True after saving.
            If LoadContactProfile(SharedState.ColumnCount) = True Then
            End If

            If LoadContactStatistics(SharedState.TotalCallLength, False) = True Then
            End If

            Button4.Visible = True
            ' One or more e-mail addresses show CommandButton59 and
            ' CommandButton55; two or more also shows CommandButton58.
            SharedState.EmailAddressCount = CInt(LoadEmailAddresses(SharedState.StopTicks))
            If SharedState.EmailAddressCount > 0 Then
                CommandButton59.Visible = True
                CommandButton55.Visible = True
                If SharedState.EmailAddressCount > 1 Then
                    CommandButton58.Visible = True
                End If
            Else
                ' These three buttons are not in the reset block at the top. The Else has to hide
                ' them itself, otherwise a previous contact's e-mail buttons would stay visible.
                CommandButton59.Visible = False
                CommandButton58.Visible = False
                CommandButton55.Visible = False
            End If

            ' The default e-mail row is loaded after the full e-mail list, using the same ID that
            ' filled SearchTextBox above.
            If LoadEmailAddress(SharedState.LastRestoreTicks) = True Then
            End If

            LoadInternetDetails(SharedState.StopTicks)

            ' NoteCount comes from FillContactNotes, and ReportLineCount is reset on every load.
            SharedState.NoteCount = CInt(FillContactNotes(SharedState.StopTicks))
            SharedState.ReportLineCount = 0
            If SharedState.NoteCount > 0 Then
                Try
                    ' The first note is taken from grid cell (0, 0). Any exception here is
                    ' swallowed, so txtContactNote keeps its previous enabled state.
                    LoadContactNote(DbGrdContactNotes(0, 0))
                    txtContactNote.Enabled = True
                Catch
                End Try
            Else
                ' TrackNoteChanges is False only while the note boxes are cleared and is True again
                ' afterwards.
                SharedState.TrackNoteChanges = False
                txtContactNote.Text = ""
                lblContactNotesDateTimeModified.Text = ""
                txtContactNote.Enabled = False
                SharedState.TrackNoteChanges = True
                ' With no notes, CommandButton64 is shown while the print button and
                ' CommandButton63 are hidden.
                CommandButton64.Visible = True
                BtnNotesPrint.Visible = False
                CommandButton63.Visible = False
            End If
            ShowContactSummary(SharedState.StopTicks)


            LoadContactImage(SharedState.ReportPageCount)

            LoadContact = True

            ' Fields are re-enabled only on this success path. The ID 0 and not-found paths leave
            ' them disabled.
            EnableContactFields()

            ' The timer state is decided by the button caption: exactly "Start Timer" stores
            ' False, and any other caption stores True.
            If (btnCallTimerStartStop.Text = "Start Timer") Then
                DialogPreferences.SetCallTimerState(_connectionString, False)
            Else

                DialogPreferences.SetCallTimerState(_connectionString, True)
            End If

        End If
		' Shared exit for both the found and the not-found case. It restores the cursor and
		' returns the value built up in LoadContact.
		Me.Cursor = Cursors.Arrow
        Return LoadContact

    End Function
	
	''' <summary>
	''' Writes the form to the Contacts table. ContactEditMode 1 inserts a new row and ContactEditMode 2 edits
	''' the row for StopTicks. Salutation, group and subgroup names not yet stored are inserted
	''' first, so their IDs exist before the contact row uses them.
	''' </summary>
	Private Sub SaveContact() 'Save the contact record
		'Note this function needs components from the other buttons to work
        Dim dr(0) As DataRow
        ' In mode 1 drContact is a detached new row, added to the table only after all its fields
        ' are set. In mode 2 it is the existing row found by StopTicks, opened with BeginEdit and
        ' closed with EndEdit before the update.
        Dim drContact As DataRow
        If SharedState.ContactEditMode = 1 Then													'Adding
            drContact = SharedState.ReportDataSet.Tables("Contacts").NewRow()
            ' Every new row in this method gets BytesCopied as User_ID and BytesTotal as
            ' UserGroup_ID. This includes the lookup rows inserted below.
            drContact("User_ID") = SharedState.BytesCopied
            drContact("UserGroup_ID") = SharedState.BytesTotal
            drContact("DateTimeStamp") = DateTime.Now
            drContact("Published") = True

        ElseIf SharedState.ContactEditMode = 2 Then													'Saving
            drContact = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            drContact.BeginEdit()
        End If
        Dim drSalutation As DataRow

        ' Empty salutation text stores 0. Otherwise DataTable.Select searches by name, and
        ' doubling single quotes keeps the name a single string literal; for example, O'Neil
        ' becomes 'O''Neil'.
        If Len(FolderBox.Text) > 0 Then	'Were they using the text box
            dr = SharedState.StatusDataSet.Tables("Salutations").Select("Salutation = '" & FolderBox.Text.Replace("'", "''") & "'")

            ' If the same name appears more than once, the first match supplies the ID.
            If dr.Length > 0 Then
                drSalutation = dr(0)
            End If

            If drSalutation Is Nothing = False Then
                SharedState.CopySize = CLng(drSalutation("Salutation_ID"))
            Else
                ' The new salutation is added locally and then sent through StatusAdapter.Update.
                ' The RowUpdated handler is attached only around this one update, and CopySize is
                ' read from the row after the update returns.
                drSalutation = SharedState.StatusDataSet.Tables("Salutations").NewRow()
                drSalutation("User_ID") = SharedState.BytesCopied
                drSalutation("UserGroup_ID") = SharedState.BytesTotal
                drSalutation("DateTimeStamp") = DateTime.Now
                drSalutation("Published") = True
                drSalutation("Salutation") = FolderBox.Text
                SharedState.StatusDataSet.Tables("Salutations").Rows.Add(drSalutation)

                Try
                    AddHandler SharedState.StatusAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.StatusAdapter.Update(SharedState.StatusDataSet, "Salutations")
                    SharedState.CopySize = CLng(drSalutation("Salutation_ID"))
                    RemoveHandler SharedState.StatusAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' The new name joins the combo list only after a successful update, so later
                    ' saves find it through Select instead of inserting it again.
                    FolderBox.Items.Add(FolderBox.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)

                End Try
            End If
        Else

            SharedState.CopySize = 0
        End If

		Dim drContactGroup As DataRow
        Dim drContactSubGroup As DataRow

        ' Same find-or-insert pattern as the salutation, against ContactGroup through
        ' EventAdapter, with the result kept in CopyPosition and 0 for empty text.
        If Len(LanguageBox.Text) > 0 Then	'Were they using the text box
            dr = SharedState.EventDataSet.Tables("ContactGroup").Select("ContactGroup = '" & LanguageBox.Text.Replace("'", "''") & "'")

            If dr.Length > 0 Then
                drContactGroup = dr(0)
            End If

            If drContactGroup Is Nothing = False Then
                SharedState.CopyPosition = CLng(drContactGroup("ContactGroup_ID"))
            Else
                drContactGroup = SharedState.EventDataSet.Tables("ContactGroup").NewRow()
                drContactGroup("User_ID") = SharedState.BytesCopied
                drContactGroup("UserGroup_ID") = SharedState.BytesTotal
                drContactGroup("DateTimeStamp") = DateTime.Now
                drContactGroup("Published") = True
                drContactGroup("ContactGroup") = LanguageBox.Text
                SharedState.EventDataSet.Tables("ContactGroup").Rows.Add(drContactGroup)
                Try
                    AddHandler SharedState.EventAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.EventAdapter.Update(SharedState.EventDataSet, "ContactGroup")
                    SharedState.CopyPosition = CLng(drContactGroup("ContactGroup_ID"))
                    RemoveHandler SharedState.EventAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    LanguageBox.Items.Add(LanguageBox.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            End If
        Else
            SharedState.CopyPosition = 0
        End If

        ' Same pattern again for the subgroup, with the result in MaxBackupSize. It must run after
        ' the group block because a new subgroup row takes its ContactGroup_ID from CopyPosition.
        If Len(ModeBox.Text) > 0 Then	'Were they using the text box
            dr = SharedState.AlertDataSet.Tables("ContactSubGroup").Select("ContactSubGroup = '" & ModeBox.Text.Replace("'", "''") & "'")


            If dr.Length > 0 Then
                drContactSubGroup = dr(0)
            End If

            If drContactSubGroup Is Nothing = False Then
                SharedState.MaxBackupSize = CLng(drContactSubGroup("ContactSubGroup_ID"))
            Else
                drContactSubGroup = SharedState.AlertDataSet.Tables("ContactSubGroup").NewRow()
                drContactSubGroup("User_ID") = SharedState.BytesCopied
                drContactSubGroup("UserGroup_ID") = SharedState.BytesTotal
                drContactSubGroup("DateTimeStamp") = DateTime.Now
                drContactSubGroup("Published") = True
                drContactSubGroup("ContactSubGroup") = ModeBox.Text
                ' A new subgroup typed while the group box is empty is stored with ContactGroup_ID
                ' 0.
                drContactSubGroup("ContactGroup_ID") = SharedState.CopyPosition
                SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Add(drContactSubGroup)
                Try
                    AddHandler SharedState.AlertAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.AlertAdapter.Update(SharedState.AlertDataSet, "ContactSubGroup")
                    SharedState.MaxBackupSize = CLng(drContactSubGroup("ContactSubGroup_ID"))
                    RemoveHandler SharedState.AlertAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ModeBox.Items.Add(ModeBox.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)

                End Try


            End If
        Else
            SharedState.MaxBackupSize = 0

        End If

		Dim drEmailAddress As DataRow

        'Can't just use email address_id - may have added a new one or saved an existing one.


		If SharedState.LastRestoreTicks > 0 And SearchTextBox.Tag Then
            ' The existing e-mail row is looked up only when the contact has a default e-mail ID
            ' and the e-mail box Tag is set.
            drEmailAddress = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(SharedState.LastRestoreTicks)
        End If
        ' An existing row only gets its text replaced. Otherwise non-empty changed text inserts a
        ' row owned by StopTicks, and its ID is read back into LastRestoreTicks, which then goes
        ' into EmailAddress_ID below. Example: LastRestoreTicks 0 with typed text takes the insert
        ' branch.
        If drEmailAddress Is Nothing = False Then

            drEmailAddress.BeginEdit()
            drEmailAddress("EmailAddress") = SearchTextBox.Text
            drEmailAddress.EndEdit()

            Try
                ' Only DBConcurrencyException is caught for this update.
                SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
            Catch ex As Data.DBConcurrencyException
                MsgBox("DB Concurrency Error updating Email Address")
            End Try
            'Update the drop down list
            SearchTextBox2.Enabled = False
            ' The drop-down copy is set from the saved text while disabled, and re-enabled right
            ' after.
            SearchTextBox2.Text = SearchTextBox.Text
            SearchTextBox2.Enabled = True
        ElseIf (SearchTextBox.Text.Length > 0) And SearchTextBox.Tag Then

            drEmailAddress = SharedState.QueueDataSet.Tables("EmailAddress").NewRow()
            drEmailAddress("User_ID") = SharedState.BytesCopied
            drEmailAddress("UserGroup_ID") = SharedState.BytesTotal
            drEmailAddress("Published") = True
            drEmailAddress("DateTimeStamp") = DateTime.Now
            drEmailAddress("EmailAddress") = SearchTextBox.Text
			drEmailAddress("Contact_ID") = SharedState.StopTicks
            SharedState.QueueDataSet.Tables("EmailAddress").Rows.Add(drEmailAddress)

            Try
                AddHandler SharedState.QueueAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
                SharedState.LastRestoreTicks = CLng(drEmailAddress("EmailAddress_ID"))
                RemoveHandler SharedState.QueueAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                ' After an insert, the whole EmailAddress table is reloaded keyed on
                ' EmailAddress_ID.
                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.QueueAdapter, SharedState.QueueCommandBuilder, SharedState.QueueDataSet, "EmailAddress", "", Nothing, "EmailAddress_ID", True)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ''Update the drop down list
            SearchTextBox2.Enabled = False
            SearchTextBox2.Text = SearchTextBox.Text
            SearchTextBox2.Enabled = True
        End If

        ' Each contact column is written only when its control Tag converts to True. Untouched
        ' fields keep their stored values in mode 2 and the new row's defaults in mode 1.
        If CBool(DescriptionInput.Tag) = True Then
            drContact("FirstName") = DescriptionInput.Text
        End If

        If CBool(FolderInput.Tag) = True Then
            drContact("LastName") = FolderInput.Text
        End If

        If CBool(FilterTextBox.Tag) = True Then
            drContact("BusinessName") = FilterTextBox.Text

        End If

        If CBool(FolderBox.Tag) = True Then
            drContact("Salutation_ID") = SharedState.CopySize
        End If
        If CBool(LanguageBox.Tag) = True Then
            drContact("ContactGroup_ID") = SharedState.CopyPosition
        End If

        If CBool(ModeBox.Tag) = True Then
            drContact("ContactSubGroup_ID") = SharedState.MaxBackupSize
        End If

        If CBool(SearchTextBox.Tag) = True Then
            drContact("EmailAddress_ID") = SharedState.LastRestoreTicks
        End If


        ' The phone and address IDs are written on every save regardless of any Tag.
        drContact("PhoneNumber_ID") = SharedState.ElapsedSeconds
        drContact("Address_ID") = SharedState.ElapsedHours

        ' The new contact row is added only now, after all fields are set. After the update its ID
        ' goes into StopTicks, the table is reloaded, and ReportRow is found again in the reloaded
        ' table.
        If SharedState.ContactEditMode = 1 Then
            SharedState.ReportDataSet.Tables("Contacts").Rows.Add(drContact)

            Try
                AddHandler SharedState.ReportAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                SharedState.StopTicks = CLng(drContact("Contact_ID"))

                RemoveHandler SharedState.ReportAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.ReportAdapter, SharedState.ReportCommandBuilder, SharedState.ReportDataSet, "Contacts", "", Nothing, "Contact_ID", True)
                SharedState.ReportRow = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            Catch ex As Data.DBConcurrencyException
                MsgBox("Contact Update Failed:" & vbCrLf & ex.Message)
            End Try

            ' The FilteredContacts row is built from the ID, first name, last name, TextSecond,
            ' e-mail, group and subgroup, in that order. A FilteredBusinesses row is added only
            ' when a business name was typed.
            Helpers.AddRowToTable(Me.FilteredContactsSet, "FilteredContacts", New Object() {SharedState.StopTicks, DescriptionInput.Text, FolderInput.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text})

            If FilterTextBox.Text.Length > 0 Then
                Helpers.AddRowToTable(Me.FilteredBusinessesSet, "FilteredBusinesses", New Object() {SharedState.StopTicks, FilterTextBox.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text})

            End If

        ElseIf SharedState.ContactEditMode = 2 Then
            ' EndEdit closes the edit opened by BeginEdit so the changes are committed before the
            ' adapter update.
            drContact.EndEdit()

            Try
                SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
            Catch ex As Data.DBConcurrencyException

                MsgBox("Contact Update Failed:" & vbCrLf & ex.Message)
            End Try


            ' UpdateRowFromArray uses StopTicks as the key for the row whose values are replaced,
            ' with the same column order as the insert path.
            Helpers.UpdateRowFromArray(Me.FilteredContactsSet, "FilteredContacts", New Object() {SharedState.StopTicks, DescriptionInput.Text, FolderInput.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            If FilterTextBox.Text.Length > 0 Then
                Helpers.UpdateRowFromArray(Me.FilteredBusinessesSet, "FilteredBusinesses", New Object() {SharedState.StopTicks, FilterTextBox.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)

            End If


            ' A change to either name relabels the contact tree entry with mode 2. For example,
            ' Ann and Lee give the label "Ann Lee" under the current group and subgroup.
            If DescriptionInput.Tag Or FolderInput.Tag Then 'Means Name has changed.
				ModifyContactTree(LanguageBox.Text, ModeBox.Text, DescriptionInput.Text & " " & FolderInput.Text, SharedState.StopTicks, 2)
			End If
		End If
		
        ' Statistics are saved after the contact and then reloaded with True, using
        ' TotalCallLength read during LoadContact.
        SaveContactStatistics()

        LoadContactStatistics(SharedState.TotalCallLength, True)


		' Clearing every Tag makes the next save write only fields edited after this one.
		FolderBox.Tag = False
		LanguageBox.Tag = False
		ModeBox.Tag = False
        FilterTextBox.Tag = False
		SearchTextBox.Tag = False
        DescriptionInput.Tag = False
        FolderInput.Tag = False

    End Sub
End Class
