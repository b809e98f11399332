' Fills the form's drop-down lists from shared lookup DataSets, sets up DataGrid table styles for
' the recipient, CC, BCC and notes grids, runs the filtered recipient query, and handles the
' window's activation, closing and menu events. Activation works through one-time steps in a fixed
' order: SMTP settings, start-with-Windows, preferences, the first-contact prompt, then either
' hiding after a silent start or showing the main window. Closing depends on ExitRequested and
' RefreshTimer: a plain window close hides the form, while Quit asks for confirmation and starts a
' fade. Each fade tick lowers opacity until OnFadeTick sets _closeConfirmed and closes the form
' again. The add-address, phone and email shortcuts are refused while SharedState.StopTicks is 0.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Partial Public Class ContactForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each list is filled by walking every row of one table in one shared DataSet and appending a
	''' single column's value. Items are only added, never cleared, so a second call would list
	''' every entry twice.
	''' </summary>
	Private Sub PopulateDropDowns()
		Dim fileSystem As Object
		Dim index As Integer
		Dim driveType As Byte

		' Only drives whose FileSystemObject DriveType is 2 (Fixed) are listed. Strings.Left keeps
		' the first two characters, so a name such as "C:\" is added as "C:". Option Strict Off
		' allows the late-bound GetDrive call on the Object.
		For index = 0 To UBound(SharedState.LogicalDrives, 1)
			fileSystem = CreateObject("Scripting.FileSystemObject")
			driveType = CByte(fileSystem.GetDrive(SharedState.LogicalDrives(index)).DriveType)
			If driveType = 2 Then
				OrientationCombo.Items.Add(Strings.Left(SharedState.LogicalDrives(index), 2))
			End If
		Next

		' The loops run from 1 to Rows.Count and read Rows(index - 1), so a table with 3 rows
		' reads rows 0, 1 and 2, and an empty table adds nothing.
		For index = 1 To SharedState.StatusDataSet.Tables("Salutations").Rows.Count
			FolderBox.Items.Add(SharedState.StatusDataSet.Tables("Salutations").Rows(index - 1)("Salutation"))
		Next

		For index = 1 To SharedState.EventDataSet.Tables("ContactGroup").Rows.Count
			LanguageBox.Items.Add(SharedState.EventDataSet.Tables("ContactGroup").Rows(index - 1)("ContactGroup"))
			ComboBox9.Items.Add(SharedState.EventDataSet.Tables("ContactGroup").Rows(index - 1)("ContactGroup"))
			ReportSelectCombo.Items.Add(SharedState.EventDataSet.Tables("ContactGroup").Rows(index - 1)("ContactGroup"))
		Next
		' "All Contact Groups" is appended after the real groups, so it is the last item, and
		' setting Text makes it the starting choice; ReportCombo only gets its text here, not an
		' item.
		ReportSelectCombo.Items.Add("All Contact Groups")
		ReportSelectCombo.Text = "All Contact Groups"
		ReportCombo.Text = "All Contact Sub-Groups"

		For index = 1 To SharedState.TaskDataSet.Tables("StreetNames").Rows.Count
			QuaternaryComboBox.Items.Add(SharedState.TaskDataSet.Tables("StreetNames").Rows(index - 1)("StreetName"))
		Next

		For index = 1 To SharedState.MemoDataSet.Tables("Districts").Rows.Count
			TertiaryComboBox.Items.Add(SharedState.MemoDataSet.Tables("Districts").Rows(index - 1)("District"))
		Next

		For index = 1 To SharedState.FormDataSet.Tables("CityTown").Rows.Count
			SecondaryComboBox.Items.Add(SharedState.FormDataSet.Tables("CityTown").Rows(index - 1)("CityTown"))
			cboOptionsPreferencesCityTown.Items.Add(SharedState.FormDataSet.Tables("CityTown").Rows(index - 1)("CityTown"))
		Next

		For index = 1 To SharedState.ViewDataSet.Tables("ProvinceState").Rows.Count
			MainComboBox.Items.Add(SharedState.ViewDataSet.Tables("ProvinceState").Rows(index - 1)("ProvinceState"))
			cboOptionsPreferencesProvinceState.Items.Add(SharedState.ViewDataSet.Tables("ProvinceState").Rows(index - 1)("ProvinceState"))
		Next

		For index = 1 To SharedState.FilterDataSet.Tables("Country").Rows.Count
			TimeoutBox.Items.Add(SharedState.FilterDataSet.Tables("Country").Rows(index - 1)("Country"))
			cboOptionsPreferencesCountry.Items.Add(SharedState.FilterDataSet.Tables("Country").Rows(index - 1)("Country"))
		Next

		For index = 1 To SharedState.CategoryDataSet.Tables("AnniversaryTypes").Rows.Count
			SelectionComboBox48.Items.Add(SharedState.CategoryDataSet.Tables("AnniversaryTypes").Rows(index - 1)("AnniversaryType"))
		Next

		For index = 1 To SharedState.CalendarDataSet.Tables("EyeColors").Rows.Count
			cboProfileEyeColor.Items.Add(SharedState.CalendarDataSet.Tables("EyeColors").Rows(index - 1)("EyeColor"))
		Next

		For index = 1 To SharedState.AccountDataSet.Tables("HairColors").Rows.Count
			cboProfileHairColor.Items.Add(SharedState.AccountDataSet.Tables("HairColors").Rows(index - 1)("HairColor"))
		Next

		For index = 1 To SharedState.BillingDataSet.Tables("MajorInterests").Rows.Count
			cboProfileMajorInterest.Items.Add(SharedState.BillingDataSet.Tables("MajorInterests").Rows(index - 1)("MajorInterest"))
		Next

		For index = 1 To SharedState.ReminderDataSet.Tables("FavoriteFoods").Rows.Count
			cboProfileFavoriteFood.Items.Add(SharedState.ReminderDataSet.Tables("FavoriteFoods").Rows(index - 1)("FavoriteFood"))
		Next

		For index = 1 To SharedState.ScheduleDataSet.Tables("Education").Rows.Count
			cboProfileEducation.Items.Add(SharedState.ScheduleDataSet.Tables("Education").Rows(index - 1)("Education"))
		Next

		For index = 1 To SharedState.InvoiceDataSet.Tables("Professions").Rows.Count
			cboProfileProfession.Items.Add(SharedState.InvoiceDataSet.Tables("Professions").Rows(index - 1)("Profession"))
		Next

		For index = 1 To SharedState.ProfileDataSet.Tables("RelationTypes").Rows.Count
			ScaleCombo.Items.Add(SharedState.ProfileDataSet.Tables("RelationTypes").Rows(index - 1)("RelationType"))
		Next
	End Sub

	''' <summary>
	''' The style's MappingName must match the "FilteredFindRecipients" table that FilterRecipients
	''' fills, and each column's MappingName must match a column from its SELECT, or the grid falls
	''' back to default columns. NullText " " shows DBNull as a blank instead of "(null)".
	''' </summary>
	Private Sub BuildFilteredRecipientsGrid()
		Dim firstNameColumn, lastNameColumn, emailColumn, businessColumn, groupColumn, subGroupColumn As DataGridTextBoxColumn
		Dim tableStyle As New DataGridTableStyle
		tableStyle.MappingName = "FilteredFindRecipients"

		firstNameColumn = New DataGridTextBoxColumn
		firstNameColumn.MappingName = "FirstName"
		firstNameColumn.Width = 100
		firstNameColumn.HeaderText = "First Name"
		firstNameColumn.NullText = " "
		firstNameColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(firstNameColumn)

		lastNameColumn = New DataGridTextBoxColumn
		lastNameColumn.MappingName = "LastName"
		lastNameColumn.Width = 100
		lastNameColumn.HeaderText = "Last Name"
		lastNameColumn.NullText = " "
		lastNameColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(lastNameColumn)

		emailColumn = New DataGridTextBoxColumn
		emailColumn.MappingName = "EmailAddress"
		emailColumn.Width = 195
		emailColumn.HeaderText = "Email Address"
		emailColumn.NullText = " "
		' The email column is not marked ReadOnly itself, but FindRecipientsGrid.ReadOnly below
		' still blocks editing in the grid.
		tableStyle.GridColumnStyles.Add(emailColumn)

		businessColumn = New DataGridTextBoxColumn
		businessColumn.MappingName = "BusinessName"
		businessColumn.Width = 200
		businessColumn.HeaderText = "Business Name"
		businessColumn.NullText = " "
		businessColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(businessColumn)

		groupColumn = New DataGridTextBoxColumn
		groupColumn.MappingName = "ContactGroup"
		groupColumn.Width = 120
		groupColumn.HeaderText = "Contact Group"
		groupColumn.NullText = " "
		groupColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(groupColumn)

		subGroupColumn = New DataGridTextBoxColumn
		subGroupColumn.MappingName = "ContactSubGroup"
		subGroupColumn.Width = 130
		subGroupColumn.HeaderText = "Contact Sub-Group"
		subGroupColumn.NullText = " "
		subGroupColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(subGroupColumn)

		tableStyle.RowHeadersVisible = True
		tableStyle.AlternatingBackColor = Color.LightCyan
		FindRecipientsGrid.TableStyles.Add(tableStyle)
		FindRecipientsGrid.ReadOnly = True
		FindRecipientsGrid.SelectionEnabled = True
	End Sub

	''' <summary>
	''' The style applies only when the grid is bound to a table named "EmailCcRecipients" with
	''' RecipientName and EmailAddress columns; the 400 and 295 widths match the BCC grid.
	''' </summary>
	Private Sub BuildEmailCcGrid()
		Dim nameColumn, emailColumn As DataGridTextBoxColumn
		Dim tableStyle As New DataGridTableStyle
		tableStyle.MappingName = "EmailCcRecipients"

		nameColumn = New DataGridTextBoxColumn
		nameColumn.MappingName = "RecipientName"
		nameColumn.Width = 400
		nameColumn.HeaderText = "Recipient Name"
		nameColumn.NullText = " "
		nameColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(nameColumn)

		emailColumn = New DataGridTextBoxColumn
		emailColumn.MappingName = "EmailAddress"
		emailColumn.Width = 295
		emailColumn.HeaderText = "Email Address"
		emailColumn.NullText = " "
		emailColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(emailColumn)

		tableStyle.RowHeadersVisible = True
		tableStyle.AlternatingBackColor = Color.Ivory
		CcRecipientsGrid.TableStyles.Add(tableStyle)
		CcRecipientsGrid.ReadOnly = True
		CcRecipientsGrid.SelectionEnabled = True
	End Sub

	''' <summary>
	''' Same layout as the CC grid, but mapped to a table named "EmailBccRecipients" and attached to
	''' BccRecipientsGrid.
	''' </summary>
	Private Sub BuildEmailBccGrid()
		Dim nameColumn, emailColumn As DataGridTextBoxColumn
		Dim tableStyle As New DataGridTableStyle
		tableStyle.MappingName = "EmailBccRecipients"

		nameColumn = New DataGridTextBoxColumn
		nameColumn.MappingName = "RecipientName"
		nameColumn.Width = 400
		nameColumn.HeaderText = "Recipient Name"
		nameColumn.NullText = " "
		nameColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(nameColumn)

		emailColumn = New DataGridTextBoxColumn
		emailColumn.MappingName = "EmailAddress"
		emailColumn.Width = 295
		emailColumn.HeaderText = "Email Address"
		emailColumn.NullText = " "
		emailColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(emailColumn)

		tableStyle.RowHeadersVisible = True
		tableStyle.AlternatingBackColor = Color.Ivory
		BccRecipientsGrid.TableStyles.Add(tableStyle)
		BccRecipientsGrid.ReadOnly = True
		BccRecipientsGrid.SelectionEnabled = True
	End Sub

	Private Sub BuildContactNotesGrid()
		Dim noteIdColumn, contactIdColumn, dateColumn, noteColumn As DataGridTextBoxColumn
		Dim tableStyle As New DataGridTableStyle
		tableStyle.MappingName = "ContactNotes"

		' The two ID columns have width 0 and no header, so they stay in the style without taking
		' visible space.
		noteIdColumn = New DataGridTextBoxColumn
		noteIdColumn.MappingName = "ContactNote_ID"
		noteIdColumn.Width = 0
		noteIdColumn.HeaderText = ""
		noteIdColumn.NullText = " "
		tableStyle.GridColumnStyles.Add(noteIdColumn)

		contactIdColumn = New DataGridTextBoxColumn
		contactIdColumn.MappingName = "Contact_ID"
		contactIdColumn.Width = 0
		contactIdColumn.HeaderText = ""
		contactIdColumn.NullText = " "
		tableStyle.GridColumnStyles.Add(contactIdColumn)

		dateColumn = New DataGridTextBoxColumn
		dateColumn.MappingName = "DateTimeAdded"
		dateColumn.Width = 155
		dateColumn.HeaderText = "Date, Time"
		dateColumn.NullText = " "
		' Shows the month as three letters, a two-digit day, the year and a 12-hour time, so a
		' note added at 14:05 ends with "02:05 PM".
		dateColumn.Format = "MMM dd, yyyy, hh:mm tt"
		dateColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(dateColumn)

		noteColumn = New DataGridTextBoxColumn
		noteColumn.MappingName = "ContactNote"
		noteColumn.Width = 200
		noteColumn.HeaderText = "Note Contents"
		noteColumn.NullText = " "
		noteColumn.ReadOnly = True
		tableStyle.GridColumnStyles.Add(noteColumn)

		tableStyle.RowHeadersVisible = False
		tableStyle.AlternatingBackColor = Color.Ivory
		DbGrdContactNotes.TableStyles.Add(tableStyle)
		DbGrdContactNotes.ReadOnly = True
		DbGrdContactNotes.SelectionEnabled = True
	End Sub

	''' <summary>
	''' Returns the number of rows loaded. The LEFT JOINs start from EmailAddress, and only
	''' non-empty addresses pass, so a contact with two addresses gives two rows and a contact with
	''' none gives none.
	''' </summary>
	Public Function FilterRecipients(ByVal strFilterFor As String, ByVal strFilterBy As String) As Long
		Dim recipientCount As Long
		Dim strSQL As String = "SELECT [Contacts].FirstName, [Contacts].LastName, [Contacts].BusinessName, [EmailAddress].EmailAddress, [ContactGroup].ContactGroup, [ContactSubGroup].ContactSubGroup FROM ((EmailAddress LEFT JOIN Contacts ON [EmailAddress].Contact_ID = [Contacts].Contact_ID) LEFT JOIN ContactGroup ON [Contacts].ContactGroup_ID = [ContactGroup].ContactGroup_ID) LEFT JOIN ContactSubGroup ON [Contacts].ContactSubGroup_ID = [ContactSubGroup].ContactSubGroup_ID WHERE LEN(EmailAddress.[EmailAddress]) > 0"

		' Both arguments must be non-Nothing, because .Length is read on each and VB's And
		' evaluates both sides. For ("X", "LastName") the text " AND [Contacts].LastName=? ORDER
		' BY [Contacts].LastName" is appended. With only strFilterBy, the results are sorted by
		' that name without the [Contacts] prefix. With only strFilterFor, the filter is ignored.
		' strFilterBy is pasted in as a column name, so it must name a column of the query.
		If strFilterFor.Length > 0 And strFilterBy.Length > 0 Then
			strSQL = strSQL & " AND [Contacts]." & strFilterBy & "=?" & " ORDER BY [Contacts]." & strFilterBy
		ElseIf strFilterFor.Length = 0 And strFilterBy.Length > 0 Then
			strSQL = strSQL & " ORDER BY " & strFilterBy
		End If

		' A new adapter replaces the field on every call. The "?" is a positional OleDb
		' placeholder, so the name passed to AddWithValue does not matter; only that value's
		' position does.
		FilteredRecipientsAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
		If strFilterFor.Length > 0 And strFilterBy.Length > 0 Then
			FilteredRecipientsAdapter.SelectCommand.Parameters.AddWithValue("?", strFilterFor)
		End If
		' DataSet.Clear empties every table's rows first, so Fill replaces the previous results
		' instead of appending to them.
		FilteredRecipientsData.Clear()
		' A fill error is shown in a message box rather than raised, and the count below is still
		' taken, unless a first fill failed and left no table to count.
		Try
			FilteredRecipientsAdapter.Fill(FilteredRecipientsData, "FilteredFindRecipients")
		Catch ex As Exception
			MsgBox(ex.ToString)
			If FilteredRecipientsData.Tables("FilteredFindRecipients") Is Nothing Then Return 0
		End Try

		' Status text follows the count: 0 gives "No Contacts are available", 1 gives the
		' singular, and 5 gives "5 Contacts loaded".
		If FilteredRecipientsData.Tables("FilteredFindRecipients").Rows.Count = 0 Then
			StatusLine.Text = "No Contacts are available"
		ElseIf FilteredRecipientsData.Tables("FilteredFindRecipients").Rows.Count = 1 Then
			StatusLine.Text = "1 Contact loaded"
		Else
			StatusLine.Text = FilteredRecipientsData.Tables("FilteredFindRecipients").Rows.Count.ToString & " Contacts loaded"
		End If

		recipientCount = FilteredRecipientsData.Tables("FilteredFindRecipients").Rows.Count
		Return recipientCount
	End Function

	''' <summary>
	''' Runs on every activation, but each one-time step clears its own flag before showing
	''' anything. Showing a dialog deactivates the form and closing it activates the form again,
	''' which would otherwise repeat the prompt.
	''' </summary>
	Private Sub OnMainFormActivated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
		' A visible zoom window is restored and raised along with the main form.
		If (SharedWindowRegistry.ImageZoomWindow Is Nothing) = False Then
			If SharedWindowRegistry.ImageZoomWindow.Visible Then
				SharedWindowRegistry.ImageZoomWindow.WindowState = System.Windows.Forms.FormWindowState.Normal
				SharedWindowRegistry.ImageZoomWindow.BringToFront()
			End If
		End If
		Dim answer As DialogResult
		With Me
			'TIME TO SET THE PREFERENCES?
			If SharedState.IsSmtpSetupNeeded Then
				' The flag is cleared before ShowDialog so that the activation following the
				' dialog's close skips this step.
				SharedState.IsSmtpSetupNeeded = False
				Dim objForm As Form = New SmtpSettingsForm
				objForm.ShowDialog()
			End If

			'ARE SECURITY OPTIONS TO BE SET?  IF YES, DON'T SHOW CONTACT SCREEN YET
			If SharedState.IsFirstRun Then
				SharedState.IsFirstRun = False
				' IsFirstRunSetup stays True only if the user goes to Preferences, and it suppresses the
				' "add a new Contact" prompt below. Answering No resets it.
				SharedState.IsFirstRunSetup = True

				If MessageBox.Show("Do you want " & AppSettings.SettingText01 & " to start with Windows?", "Set Preferences", MessageBoxButtons.YesNo) = DialogResult.Yes Then
					' Opened writable under HKCU's Run key, so Windows launches the executable
					' with the " -silent" argument at user logon.
					_registryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
					_registryKey.SetValue("321-Contact", Application.ExecutablePath & " -silent")
				End If

				answer = MessageBox.Show("It is advisable to set your Preferences, would you like to do this now?", AppSettings.SettingText01, MessageBoxButtons.YesNo)
				If answer = DialogResult.Yes Then
					MainTabs.SelectedTab = LogTabPage
					MainTabs2.SelectedTab = TabPgOptionsPreferences
					' Returning here leaves the preferences page showing and skips the
					' first-contact prompt and the silent-start/show step for this activation.
					Return
				Else
					SharedState.IsFirstRunSetup = False
					SharedWindowRegistry.MainWindow.Activate()
					.ActiveControl = UrlInput
				End If
			End If

			'HOW ABOUT ADDING A NEW CONTACT
			If (SharedState.PromptForFirstContact And SharedState.IsFirstRunSetup = False) Then
				SharedState.PromptForFirstContact = False
				answer = MessageBox.Show("No Contacts exist, would you like to add a new Contact Now?", AppSettings.SettingText01, MessageBoxButtons.YesNo)
				If answer = DialogResult.Yes Then
					MainTabs.SelectedTab = GeneralPage
					BeginAddContact(sender, e)
				Else
					SharedWindowRegistry.MainWindow.Activate()
					.ActiveControl = UrlInput
				End If
			Else
				.ActiveControl = UrlInput
			End If

			' After a silent start this form is hidden once instead of showing the browser
			' window.
			If SharedState.IsSilentStart Then
				SharedState.IsSilentStart = False
				.Hide()
			Else
				SharedWindowRegistry.MainWindow.Show()
				SharedWindowRegistry.MainWindow.WindowState = System.Windows.Forms.FormWindowState.Normal
			End If
		End With
	End Sub

	''' <summary>
	''' Nothing is cancelled while RefreshTimer is enabled, so the Close issued by OnFadeTick goes
	''' through. Otherwise a close without ExitRequested only hides the form. A Quit answered No is
	''' cancelled and ExitRequested is reset. A Quit answered Yes exits at once when
	''' SettingFlagDefault is set, and otherwise cancels this close and starts the fade.
	''' </summary>
	Private Sub OnFormClosing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		'FADE OUT
		If Not RefreshTimer.Enabled Then
			'THIS IS THE CLOSE
			If ExitRequested = True Then
				If (MessageBox.Show("Are you sure you want to Quit " & AppSettings.SettingText01 & "?", "Close " & AppSettings.SettingText01, MessageBoxButtons.YesNo) = DialogResult.No) Then
					ExitRequested = False
					e.Cancel = True
				Else
					If AppSettings.SettingFlagDefault Then
						Helpers.SaveFormSize(Me)
						Application.Exit()
					End If
					' _closeConfirmed is set only by OnFadeTick, so the first confirmed Quit
					' always fades instead of closing immediately.
					If _closeConfirmed = False Then
						e.Cancel = True
						RefreshTimer.Enabled = True
					End If
				End If
			Else
				' Cancelling the close keeps the form alive while hidden. ExitRequested is reset
				' so that a later close also hides unless Quit is chosen again.
				Helpers.LogAppMessage(11)
				Me.Hide()
				ExitRequested = False
				e.Cancel = True
			End If
		End If
	End Sub

	Private Sub OnFormResize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
	End Sub

	Private Sub OnFadeTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
		' Each tick lowers opacity by 0.1, so from full opacity it takes ten ticks to reach 0.
		Me.Opacity = Me.Opacity - 0.1
		If Me.Opacity = 0 Then
			' Setting _closeConfirmed and clearing the tray icon before Close means the re-entered
			' OnFormClosing, with the timer still enabled, lets the form close and leaves no icon
			' in the tray.
			_closeConfirmed = True
			TrayIcon.Icon = Nothing
			Helpers.SaveFormSize(Me)
			Me.Close()
		End If
	End Sub

	Private Sub OnClockTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshTimer2.Tick
		' Refreshes the date and time label on each tick. While the Register table has no rows,
		' the evaluation check also runs on every tick, so the table must exist in SessionDataSet.
		Me.LabelNinth.Text = Date.Today.ToLongDateString & " - " & Now.ToShortTimeString
		If SharedState.SessionDataSet.Tables("Register").Rows.Count = 0 Then
			Call LicenseManager.CheckDailyEvaluation()
		End If
	End Sub

	'button backcolor
	Private Sub OnButtonMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
		' With no Handles clause, this runs only for controls attached to it with AddHandler. The
		' control's Tag text becomes the status-line hint while the pointer is over it.
		Dim CONTROL_Sender As Control
		CONTROL_Sender = CType(sender, Control)
		CONTROL_Sender.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
		CONTROL_Sender.BackColor = Color.LightSeaGreen
		StatusLine.Text = CStr(CONTROL_Sender.Tag)
		CONTROL_Sender = Nothing
	End Sub

	Private Sub OnButtonMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim CONTROL_Sender As Control
		CONTROL_Sender = CType(sender, Control)
		' The colour is restored by button caption: "Save" and "Apply" go back to lime green,
		' "Cancel" to orange-red, and any other caption to silver. sender.Text is read late-bound,
		' and the comparison is case-sensitive under the default Option Compare Binary.
		If sender.Text = "Save" Or sender.Text = "Apply" Then
			CONTROL_Sender.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
			CONTROL_Sender.BackColor = Color.LimeGreen
		ElseIf sender.Text = "Cancel" Then
			CONTROL_Sender.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
			CONTROL_Sender.BackColor = Color.OrangeRed
		Else
			CONTROL_Sender.ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
			CONTROL_Sender.BackColor = Color.Silver
		End If
		StatusLine.Text = ""
		CONTROL_Sender = Nothing
	End Sub

	'CLOSE THIS WINDOW
	Private Sub OnQuitClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExitMenuItem.Click
		' Setting ExitRequested makes OnFormClosing ask for confirmation and quit, instead of just
		' hiding the form.
		ExitRequested = True
		Me.Close()
	End Sub

	'ADD BUTTON CLICK
	Private Sub OnNewContactClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddContactMenuItem.Click
		MainTabs.SelectedTab = GeneralPage
		ListTabs.SelectedTab = SitesPage
		NotesTabControl.SelectedTab = AddressTabPage
		' Focus goes to FolderBox, which PopulateDropDowns fills from the Salutations table, after
		' BeginAddContact has run.
		BeginAddContact(sender, e)
		With Me
			.ActiveControl = FolderBox
		End With
	End Sub

	'ADD MAILING ADDRESS
	Private Sub OnAddAddressClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAddressMenuItem.Click
		' A StopTicks value of 0 blocks the add, and the message tells the user to add or select a
		' Contact first; the phone and email shortcuts use the same check.
		If SharedState.StopTicks = 0 Then
			MsgBox("You must Add or select a Contact to add an Address.")
		Else
			MainTabs.SelectedTab = GeneralPage
			ListTabs.SelectedTab = SitesPage
			NotesTabControl.SelectedTab = AddressTabPage
			AddNewAddress(sender, e)
			With Me
				'USE CURSOR TO SET FOCUS PROGRAMMATICALLY SO USER CAN BEGIN TYPING IMMEDIATELY
				.ActiveControl = PromptTextBox
			End With
		End If
	End Sub

	'PHONE ADD
	Private Sub OnAddPhoneClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddPhoneNumberMenuItem.Click
		If SharedState.StopTicks = 0 Then
			MsgBox("You must Add or select a Contact to add a Phone Number.")
		Else
			MainTabs.SelectedTab = GeneralPage
			ListTabs.SelectedTab = SitesPage
			NotesTabControl.SelectedTab = AddressTabPage
			' Tabs are switched before BeginAddPhoneNumber runs, so the phone fields are on screen
			' when focus moves to TextSecond.
			BeginAddPhoneNumber(sender, e)
			With Me
				'USE CURSOR TO SET FOCUS PROGRAMMATICALLY SO USER CAN BEGIN TYPING IMMEDIATELY
				.ActiveControl = TextSecond
			End With
		End If
	End Sub

	'MENU ITEM > EMAIL ADDRESS ADD CLICK
	Private Sub OnAddEmailClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEmailAddressMenuItem.Click
		If SharedState.StopTicks = 0 Then
			MsgBox("You must Add or select a Contact to add an Email Address.")
		Else
			MainTabs.SelectedTab = GeneralPage
			ListTabs.SelectedTab = SitesPage
			' The e-mail shortcut opens InternetTabPage, unlike the address and phone shortcuts.
			NotesTabControl.SelectedTab = InternetTabPage
			' AddNewEmailAddress runs after InternetTabPage is selected, and focus then goes to
			' SearchTextBox2.
			AddNewEmailAddress(sender, e)
			With Me
				'USE CURSOR TO SET FOCUS PROGRAMMATICALLY SO USER CAN BEGIN TYPING IMMEDIATELY
				.ActiveControl = SearchTextBox2
			End With
		End If
	End Sub
End Class
