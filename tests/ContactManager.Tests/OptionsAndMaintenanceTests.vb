''' <summary>
''' The Options pages and the start's maintenance: preferences and colours, user name and password,
''' the import choices, backup, restore, compact and repair, and the schema changes and lookup
''' imports waiting in the data folder.
''' </summary>
Public Class OptionsAndMaintenanceTests

    ''' <summary>
    ''' The three database files of the Data folder. The restore tests require the folder to hold
    ''' exactly these afterwards, with no temporary files left over.
    ''' </summary>
    Private Shared ReadOnly Databases As String() = {"Resource.mdb", "Users.mdb", "321-ContactMDX.mdb"}

    ''' <summary>
    ''' Starts the program, opens the Options tab (LogTabPage) and the requested sub-page, then
    ''' clears the messages, so each test's asserts see only what it causes itself.
    ''' </summary>
    Private Shared Function StartOn(ByVal install As Install, ByVal page As Func(Of ContactForm, TabPage)) As ContactForm
        Dialogs.StartWatching()
        Dim form As ContactForm = install.Start()
        form.MainTabs.SelectedTab = form.LogTabPage
        form.MainTabs2.SelectedTab = page(form)
        Dialogs.Shown.Clear()
        Return form
    End Function

    ''' <summary>Clicks the button with this caption in a window the program opened.</summary>
    Private Shared Function Click(ByVal parent As Control, ByVal caption As String) As Boolean
        ' Searches depth-first through nested controls and clicks the first button whose text
        ' matches. True unwinds the recursion at once, so at most one button is clicked.
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = caption Then
                CType(child, Button).PerformClick()
                Return True
            End If
            If Click(child, caption) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Queues an answer to the folder window: the folder is picked and OK clicked.</summary>
    Private Shared Sub PickFolder(ByVal dialog As FolderBrowserDialog, ByVal folder As String)
        ' The path is set before the dialog opens, so the dialog returns it once OK is clicked.
        dialog.SelectedPath = folder
        ' The queued answer clicks OK inside the folder window when it appears.
        Dialogs.Answer(Sub(f) Click(f, "OK"))
    End Sub

    ''' <summary>Signs in with this name and password when the sign-in window opens.</summary>
    Private Shared Function SignInWhenAsked(ByVal user As String, ByVal password As String) As Timer
        ' Checks the open forms every 50 ms and answers the first visible login window. After that
        ' the timer is stopped.
        Dim watch As New Timer With {.Interval = 50}
        AddHandler watch.Tick, Sub()
                                   ' ToList copies the list first, because clicking OK closes the
                                   ' form and changes OpenForms during the loop.
                                   For Each login As LoginDialog In Application.OpenForms.OfType(Of LoginDialog)().ToList()
                                       If login.Visible Then
                                           watch.Stop()
                                           login.UserNameBox.Text = user
                                           login.PasswordBox.Text = password
                                           login.OkButton.PerformClick()
                                       End If
                                   Next
                               End Sub
        watch.Start()
        ' The timer is returned so the caller can tell what happened: a stopped timer means a
        ' login was answered, and a still-enabled one means no login ever appeared.
        Return watch
    End Function

    <Fact>
    Public Sub SavedPreferencesBecomeTheDefaultsOfANewContact()
        Using install As New Install()
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPgOptionsPreferences)
            form.ComboBox9.Text = "Friends"
            form.cboOptionsPreferencesContactSubGroup.Text = "Golf"
            form.cboOptionsPreferencesCityTown.Text = "Toronto"
            form.cboOptionsPreferencesProvinceState.Text = "Ontario"
            form.cboOptionsPreferencesCountry.Text = "Canada"
            form.FourthRecipientCombo.Text = "Home"
            form.ThirdRecipientCombo.Text = "Mobile"
            ' The area code, which a new contact later shows as "(416) ".
            form.SecondMaskedDateBox.CtlText = "416"
            ' An hour after noon is saved as PM whatever was picked, one up to noon with nothing
            ' picked as AM.
            form.MaskedDateBox.CtlText = "14:00"
            ' "AM" is picked here, yet 14:00 is saved as PM, as the asserts below show.
            form.SecondRecipientCombo.Text = "AM"
            ' Nothing is picked for the end time, and 05:30 is up to noon, so it is saved as AM.
            form.mskOptionsPreferencesCTEnd.CtlText = "05:30"
            form.FilterCombo.Text = "First Name"
            form.PreferencesSaveButton.PerformClick()

            Assert.Equal("Changes to Preferences were Saved", form.StatusLine.Text)
            ' Hours and minutes are stored as numbers and joined without padding. So 14:00 reads
            ' back as "14:0" and 05:30 as "5:30".
            Assert.Equal("Home|Mobile|416|14:0 PM|5:30 AM|First Name", install.Scalar("Users.mdb",
                "SELECT AddressDesc || '|' || PhoneNumberDesc || '|' || AreaCode || '|' || CallBetStartHr || ':' || CallBetStartMin || iif(CallBetStartAm, ' AM', ' PM') || '|' || CallBetEndHr || ':' || CallBetEndMin || iif(CallBetEndAm, ' AM', ' PM') || '|' || SearchContactsUsing FROM Preferences"))
            ' The contact database is attached, so the stored lookup ids can be joined to their
            ' names. The join also requires the sub-group to belong to the group, the city to the
            ' province and the province to the country, so saving created linked rows.
            Assert.Equal("Friends Golf Toronto Ontario Canada", install.Scalar("Users.mdb",
                "ATTACH 'Data/321-ContactMDX.mdb' AS d; SELECT g.ContactGroup || ' ' || s.ContactSubGroup || ' ' || c.CityTown || ' ' || p.ProvinceState || ' ' || n.Country FROM Preferences f" &
                " JOIN d.ContactGroup g ON g.ContactGroup_ID = f.ContactGroup_ID JOIN d.ContactSubGroup s ON s.ContactSubGroup_ID = f.ContactSubGroup_ID AND s.ContactGroup_ID = g.ContactGroup_ID" &
                " JOIN d.CityTown c ON c.CityTown_ID = f.CityTown_ID JOIN d.ProvinceState p ON p.ProvinceState_ID = f.ProvinceState_ID AND c.ProvinceState_ID = p.ProvinceState_ID" &
                " JOIN d.Country n ON n.Country_ID = f.Country_ID AND p.Country_ID = n.Country_ID"))
            ' After saving, the start box shows the corrected PM and the end box AM.
            Assert.Equal({"PM", "AM"}, {form.SecondRecipientCombo.Text, form.FirstRecipientCombo.Text})
            ' The contact page's own AM/PM box is not the preferences' one.
            Assert.Equal("", form.ProtocolBox.Text)

            form.MainTabs.SelectedTab = form.SearchTabPage
            form.SubTabs.SelectedTab = form.SettingsTab
            ' A new contact added from the search page takes every saved preference as its
            ' default.
            form.AddContactButton.PerformClick()
            Assert.Equal({"Friends", "Golf", "(416) ", "Mobile", "14:00", "PM", "05:30", "AM", "Toronto", "Ontario", "Canada", "Home"},
                {form.LanguageBox.Text, form.ModeBox.Text, form.TextSecond.Text, form.ComboFourth.Text, form.StartDateMaskBox.CtlText, form.EncodingBox.Text,
                 form.EndDateMaskBox.CtlText, form.ProtocolBox.Text, form.SecondaryComboBox.Text, form.MainComboBox.Text, form.TimeoutBox.Text, form.ComboFirst.Text})
            Assert.Equal("First Name", form.SiteSelector.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelPutsBackTheSavedPreferencesAndDefaultColoursReplaceThePickedOnes()
        Using install As New Install()
            ' The preferences file written beforehand holds Red text on Yellow. Cancel must return
            ' to these values.
            IO.File.WriteAllText(IO.Path.Combine(install.Folder, "UserPreferences.xml"),
                "<NewDataSet><UserPreferences><CtlForeColor>Red</CtlForeColor><CtlBackColor>Yellow</CtlBackColor></UserPreferences></NewDataSet>")
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPgOptionsPreferences)
            form.ComboBox9.Text = "Work"
            form.DefaultForeColorPicker.SelectedItem = "Blue"
            Assert.Equal(Color.Blue, form.TxtOptionsColorPreview.ForeColor)
            form.PreferencesCancelButton.PerformClick()
            Assert.Equal("Changes to Preferences were cancelled", form.StatusLine.Text)
            ' Cancel empties the typed group and puts back the saved Red. The preview follows it.
            Assert.Equal({"", "Red"}, {form.ComboBox9.Text, CStr(form.DefaultForeColorPicker.SelectedItem)})
            Assert.Equal(Color.Red, form.TxtOptionsColorPreview.ForeColor)
            ' Cancel did not write the typed group "Work" to the database.
            Assert.Equal("0", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM ContactGroup"))

            ' The default colours are Black text on LightSteelBlue, and saving applies them to the
            ' form's fields.
            form.BtnOptionsPreferencesUseDefaultColors.PerformClick()
            Assert.Equal({"Black", "LightSteelBlue"}, {CStr(form.DefaultForeColorPicker.SelectedItem), CStr(form.DefaultBackColorPicker.SelectedItem)})
            form.PreferencesSaveButton.PerformClick()
            Assert.Equal({Color.Black, Color.LightSteelBlue}, {form.UrlInput.ForeColor, form.UrlInput.BackColor})
            Dim saved As New DataSet()
            saved.ReadXml(IO.Path.Combine(install.Folder, "UserPreferences.xml"))
            ' The rewritten file holds just these two values in its single row.
            Assert.Equal({"Black", "LightSteelBlue"}, saved.Tables("UserPreferences").Rows(0).ItemArray)
        End Using
    End Sub

    <Fact>
    Public Sub ANewUserNameAndPasswordAreAskedForAtTheNextStart()
        Using install As New Install()
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPgOptionsUsers)
            ' The three boxes hold the user name, password and full name, in the order the SQL
            ' check below reads them.
            form.ToPageTextBox.Text = "alice"
            form.CopiesTextBox.Text = "s3cret"
            form.FromPageTextBox.Text = "Alice Smith"
            form.UserSaveButton.PerformClick()
            Assert.Contains("You will be prompted to enter the username and password the next time you start 321-Contact.Net", Dialogs.Shown)
            Assert.Equal("Changes to User were Saved", form.StatusLine.Text)
            Assert.Equal("alice|s3cret|Alice Smith", install.Scalar("321-ContactMDX.mdb", "SELECT UserName || '|' || UserPassword || '|' || UserFullName FROM Users"))
            form.TrayIcon.Dispose()
            form.Dispose()

            ' Using disposes the timer even when Start fails. The sign-in is queued before Start,
            ' because Start blocks at the login.
            Using signIn As Timer = SignInWhenAsked("alice", "s3cret")
                install.Start()
                ' A stopped timer proves a login window was shown and answered with the new name.
                Assert.False(signIn.Enabled, "no sign-in window")
            End Using
            Assert.Equal("Alice Smith", SharedState.CurrentUserFullName)
            Assert.Equal("alice", install.Scalar("Users.mdb", "SELECT LastLoginUserName FROM SystemParameters"))
        End Using
    End Sub

    <Fact>
    Public Sub AUserNeedsANameAndAPasswordUnlessTheNameIsDefault()
        Using install As New Install()
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPgOptionsUsers)
            form.ToPageTextBox.Text = ""
            ' An empty name is refused, then a name without a password. Each refusal shows one
            ' message and saves nothing.
            form.UserSaveButton.PerformClick()
            form.ToPageTextBox.Text = "bob"
            form.UserSaveButton.PerformClick()
            form.ToPageTextBox.Text = "default"
            form.FromPageTextBox.Text = "Home PC"
            ' The name "default" needs no password. Saving it turns protection off from the next
            ' start onward.
            form.UserSaveButton.PerformClick()
            Assert.Equal({"User Name field must be filled in." & vbCrLf & "To disable password protection specify 'default' for the User Name and leave the password field empty.",
                          "You must specify a password in the Password field.",
                          "Password protection is disabled. The changes will be applied the next time you start 321-Contact.Net"}, Dialogs.Shown)
            Assert.Equal("default||Home PC", install.Scalar("321-ContactMDX.mdb", "SELECT UserName || '|' || UserPassword || '|' || UserFullName FROM Users"))
            form.TrayIcon.Dispose()
            form.Dispose()

            ' A timer that is still enabled after Start shows that no login window opened for the
            ' default user.
            Using signIn As Timer = SignInWhenAsked("default", "")
                install.Start()
                Assert.True(signIn.Enabled, "a sign-in window")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub OutlookAndEudoraImportsSayTheyAreStillUnderDevelopment()
        Using install As New Install()
            Dim form As ContactForm = StartOn(install, Function(f) f.NotesTab)
            ' Choosing this import type fills the path box with a placeholder instead of a file.
            form.SortByTitleRadio.PerformClick()
            Assert.Equal("(Microsoft Outlook Contacts Folder)", form.ExportPathTextBox.Text)
            form.BrowseButton3.PerformClick()
            Assert.Equal({"MS-Office Outlook Import is still under development."}, Dialogs.Shown)

            form.RadioFirst.PerformClick()
            ' Only the text up to and including the first ". " is compared.
            Assert.Equal("Import from Eudora: Importing from Eudora is not available in this version. ", Dialogs.Shown(1).Substring(0, Dialogs.Shown(1).IndexOf(". ") + 2))
            ' Both browse buttons are hidden for this import type, and nothing was imported.
            Assert.False(form.ImportFileBrowseButton.Visible Or form.BrowseButton3.Visible)
            Assert.Equal("0", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM Contacts"))
        End Using
    End Sub

    <Fact>
    Public Sub AnImportFileWithNoContactsOrNoFileIsRefused()
        Using install As New Install()
            Dim csv As String = IO.Path.Combine(install.Folder, "book.csv")
            ' A header line with no data rows.
            IO.File.WriteAllText(csv, "First Name,Last Name,E-mail Address" & vbCrLf)
            Dim form As ContactForm = StartOn(install, Function(f) f.NotesTab)
            form.SortByDateRadio.PerformClick()
            ' The file window's choice is its FileName. (Mono's window can first complain that the
            ' folder it last showed is gone; that message is closed as OK.)
            Dialogs.Answer(Sub(f)
                               ' The file name is set inside the answer, because the file window
                               ' is modal and only this callback runs while it is open.
                               form.ImportFileDialog2.FileName = csv
                               f.DialogResult = DialogResult.OK
                           End Sub)
            form.ImportFileBrowseButton.PerformClick()
            Assert.Equal(csv, form.ExportPathTextBox.Text)
            Assert.Equal("Click the 'Import' to begin the import process.", form.LabelFifth.Text)

            ' The empty file is refused with an exception naming the file, and no temporary .tmp
            ' copy is left beside it.
            Assert.Equal(csv & " contains no data.", Assert.Throws(Of ApplicationException)(Sub() form.BrowseButton3.PerformClick()).Message)
            Assert.False(IO.File.Exists(IO.Path.ChangeExtension(csv, ".tmp")))
            IO.File.Delete(csv)
            ' Once the file is deleted, the same button reports the path as not found.
            Assert.Equal(csv & " not found.", Assert.Throws(Of ApplicationException)(Sub() form.BrowseButton3.PerformClick()).Message)
            Assert.Equal("0", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM Contacts"))
        End Using
    End Sub

    <Fact>
    Public Sub BackupCopiesTheThreeDatabasesToThePickedFolderAndRemembersIt()
        Using install As New Install()
            Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(install.Folder, "Saved")).FullName
            install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 0, 0);")
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            ' The folder answer is queued before the browse button opens the folder window.
            PickFolder(form.FolderDialog, folder)
            form.ButtonEleventh.PerformClick()
            Assert.Equal(folder, form.TextFifth.Text)
            Dialogs.Shown.Clear()
            form.ButtonTenth.PerformClick()

            Assert.Equal({"Database Backup Complete."}, Dialogs.Shown)
            ' Resource.mdb is compared byte for byte. The other two databases are checked by a
            ' query each against the copy.
            Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(install.Folder, "Data", "Resource.mdb")), IO.File.ReadAllBytes(IO.Path.Combine(folder, "Resource.mdb")))
            Assert.Equal("1", install.Scalar(IO.Path.Combine(folder, "Users.mdb"), "SELECT COUNT(*) FROM Preferences"))
            Assert.Equal("Ann", install.Scalar(IO.Path.Combine(folder, "321-ContactMDX.mdb"), "SELECT FirstName FROM Contacts"))
            ' The target folder is remembered in SystemParameters and also shown in the restore
            ' box.
            Assert.Equal(folder, install.Scalar("Users.mdb", "SELECT LastBackupLocationUsed FROM SystemParameters"))
            Assert.Equal(folder, form.TextSixth.Text)
        End Using
    End Sub

    <Fact>
    Public Sub BackupRefusesAMissingOrTheSourceFolderAndOffersADefaultForNone()
        Using install As New Install()
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            Dim missing As String = IO.Path.Combine(install.Folder, "Missing")
            ' A folder that does not exist makes the copy fail, and the folder is not created.
            form.TextFifth.Text = missing
            form.ButtonTenth.PerformClick()
            ' "Data\" names the source folder itself, so the backup is refused as source and
            ' target being the same.
            form.TextFifth.Text = "Data\"
            form.ButtonTenth.PerformClick()
            form.TextFifth.Text = ""
            ' No declines the offered default folder, so nothing is backed up and no location is
            ' remembered.
            Dialogs.Answer(DialogResult.No)
            form.ButtonTenth.PerformClick()

            ' The failed path is joined with "/" on this platform, while the offered default is
            ' written with "\Data\Backup".
            Assert.Equal({"Backup Failed!" & vbCrLf & "Could not find a part of the path """ & missing & "/Resource.mdb"".",
                          "Source folder and Target folder cannot be the same," & vbCrLf & "Please create or select a different folder.",
                          "You have not specified a folder for the backup," & vbCrLf & "Use the default of: " & Application.StartupPath & "\Data\Backup?"}, Dialogs.Shown)
            Assert.False(IO.Directory.Exists(missing))
            Assert.Equal("", install.Scalar("Users.mdb", "SELECT LastBackupLocationUsed FROM SystemParameters"))
        End Using
    End Sub

    <Fact>
    Public Sub RestorePutsTheBackupInPlaceAndAsksForARestart()
        Using install As New Install()
            Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(install.Folder, "Saved")).FullName
            ' The current databases are copied as the backup before the changes below, so the
            ' restore must undo those changes.
            For Each db As String In Databases
                IO.File.Copy(IO.Path.Combine(install.Folder, "Data", db), IO.Path.Combine(folder, db))
            Next
            install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Late', 'Entry', 0, 0);")
            install.Sql("Users.mdb", "UPDATE SystemParameters SET LastBackupLocationUsed = 'after the backup';")
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            PickFolder(form.FolderDialog, folder)
            ' This button picks the restore folder through the same folder window.
            form.ButtonThirteenth.PerformClick()
            Assert.Equal(folder, form.TextSixth.Text)
            Dialogs.Shown.Clear()
            Dialogs.StopProgram()
            ' A finished restore asks for a restart. The stop ends the program at that message.
            Assert.Throws(Of StopProgramException)(Sub() form.ButtonTwelfth.PerformClick())

            Assert.Equal({"Database Restore Complete." & vbCrLf & "You need to restart 321-Contact.Net"}, Dialogs.Shown)
            Assert.Equal("0", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM Contacts"))
            Assert.Equal("", install.Scalar("Users.mdb", "SELECT LastBackupLocationUsed FROM SystemParameters"))
            ' Nothing but the three databases is left in Data, so no temporary or rollback copies
            ' remain.
            Assert.Equal(Databases.OrderBy(Function(d) d), IO.Directory.GetFiles(IO.Path.Combine(install.Folder, "Data")).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(d) d))
        End Using
    End Sub

    <Fact>
    Public Sub ARestoreThatFailsPutsBackTheDatabasesItHadReplaced()
        Using install As New Install()
            Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(install.Folder, "Saved")).FullName
            ' The backup lacks the contact database, so the restore fails part way.
            For Each db As String In {"Resource.mdb", "Users.mdb"}
                IO.File.Copy(IO.Path.Combine(install.Folder, "Data", db), IO.Path.Combine(folder, db))
            Next
            ' This marker exists only in the backup's Users.mdb.
            install.Sql(IO.Path.Combine(folder, "Users.mdb"), "UPDATE SystemParameters SET LastBackupLocationUsed = 'from the backup';")
            install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Kept', 'Entry', 0, 0);")
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            ' The first click, with no folder chosen, only shows the message asking for one.
            form.ButtonTwelfth.PerformClick()
            form.TextSixth.Text = folder
            form.ButtonTwelfth.PerformClick()

            Assert.Equal("You must select the location where the backup files are stored.", Dialogs.Shown(0))
            Assert.Equal("Restore Failed!" & vbCrLf & "Could not find file """ & folder & "/321-ContactMDX.mdb""", Dialogs.Shown(1))
            ' The Users.mdb that had already been replaced is put back. The marker from the backup
            ' is gone and the added contact is still there.
            Assert.Equal("", install.Scalar("Users.mdb", "SELECT LastBackupLocationUsed FROM SystemParameters"))
            Assert.Equal("Kept", install.Scalar("321-ContactMDX.mdb", "SELECT FirstName FROM Contacts"))
            Assert.Equal(Databases.OrderBy(Function(d) d), IO.Directory.GetFiles(IO.Path.Combine(install.Folder, "Data")).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(d) d))
        End Using
    End Sub

    <Fact>
    Public Sub CompactAndRepairRewritesEachDatabaseKeepingABackupThenAsksForARestart()
        Using install As New Install()
            ' Adds 200 notes of 4000 hex characters each, then deletes them all. The file keeps
            ' the freed pages, so a real compact must shrink it.
            install.Sql("321-ContactMDX.mdb", "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 200)" &
                " INSERT INTO ContactNotes (Contact_ID, ContactNote) SELECT 0, hex(randomblob(2000)) FROM n; DELETE FROM ContactNotes;")
            Dim data As String = IO.Path.Combine(install.Folder, "Data")
            Dim before As Long = New IO.FileInfo(IO.Path.Combine(data, "321-ContactMDX.mdb")).Length
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            Dialogs.StopProgram()
            Assert.Throws(Of StopProgramException)(Sub() form.ButtonNinth.PerformClick())

            Assert.Equal({"Database Compact and Repair Complete." & vbCrLf & "You need to restart 321-Contact.Net"}, Dialogs.Shown)
            ' The compacted file is under a quarter of its earlier size, while the Backup_ copy
            ' keeps the old length.
            Assert.True(New IO.FileInfo(IO.Path.Combine(data, "321-ContactMDX.mdb")).Length < before / 4)
            Assert.Equal(before, New IO.FileInfo(IO.Path.Combine(data, "Backup_321-ContactMDX.mdb")).Length)
            For Each db As String In Databases
                Assert.True(IO.File.Exists(IO.Path.Combine(data, "Backup_" & db)))
                Assert.Equal("ok", install.Scalar(db, "PRAGMA integrity_check"))
            Next
            Assert.Equal("1", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM Users"))
            ' The temporary Compacted_ files are removed after success.
            Assert.Empty(IO.Directory.GetFiles(data, "Compacted_*"))
        End Using
    End Sub

    <Fact>
    Public Sub ACompactThatFailsPutsTheLastGoodCopyBackAndStops()
        Using install As New Install()
            Dim data As String = IO.Path.Combine(install.Folder, "Data")
            ' A copy left over from an earlier attempt is in the way of the new one.
            IO.File.WriteAllText(IO.Path.Combine(data, "Compacted_Users.mdb"), "left over")
            Dim form As ContactForm = StartOn(install, Function(f) f.TabPageMain)
            ' OK answers the failure message, and the two queued stops follow it.
            Dialogs.Answer(DialogResult.OK)
            ' The program's catch-all around its roll-back also catches the stop, so the stop is
            ' made again at the message that catch-all shows.
            Dialogs.StopProgram()
            Dialogs.StopProgram()
            Assert.Throws(Of StopProgramException)(Sub() form.ButtonNinth.PerformClick())

            Assert.StartsWith("Database Compact and Repair Failed." & vbNewLine, Dialogs.Shown(0))
            Assert.EndsWith("file is not a database", Dialogs.Shown(0))
            Assert.Equal("Last good copy of the database was restored." & vbNewLine & "You need to re-start 321-Contact.Net", Dialogs.Shown(1))
            ' No backup of the contact database exists, so the run stopped at Users.mdb, whose
            ' leftover copy is not a database.
            Assert.Equal({"Backup_Resource.mdb", "Backup_Users.mdb"}, IO.Directory.GetFiles(data, "Backup_*").Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(d) d))
            ' The leftover copy is removed, and the restored Users.mdb is intact with its
            ' Preferences row.
            Assert.False(IO.File.Exists(IO.Path.Combine(data, "Compacted_Users.mdb")))
            Assert.Equal("ok", install.Scalar("Users.mdb", "PRAGMA integrity_check"))
            Assert.Equal("1", install.Scalar("Users.mdb", "SELECT COUNT(*) FROM Preferences"))
        End Using
    End Sub

    ''' <summary>A DbMods row: the table, field and index columns ApplyDbModifications reads.</summary>
    Private Shared Sub AddMod(ByVal mods As DataTable, ByVal table As String, ByVal field As String, ByVal type As String, ByVal size As Integer, ByVal nullable As Boolean, ByVal autoIncrement As Boolean,
                              Optional ByVal index As String = "", Optional ByVal primaryKey As Boolean = False, Optional ByVal keys As String() = Nothing)
        ' ItemArray fills the first nine columns in order, with Action always set to "Append".
        Dim row As DataRow = mods.NewRow()
        row.ItemArray = {table, field, type, size, nullable, autoIncrement, "Append", index, primaryKey}
        For i As Integer = 1 To 5
            ' Each key is a field name, optionally followed by its order. For example,
            ' "ConditionType Descending" gives field ConditionType and order Descending. A key
            ' with no order gets "Asc", and the unused slots up to five get an empty field.
            row("IndexFld" & i) = If(keys IsNot Nothing AndAlso i <= keys.Length, keys(i - 1).Split(" "c)(0), "")
            row("IndexOrd" & i) = If(keys IsNot Nothing AndAlso i <= keys.Length AndAlso keys(i - 1).Contains(" "), keys(i - 1).Split(" "c)(1), "Asc")
        Next
        mods.Rows.Add(row)
    End Sub

    ''' <summary>A lookup table as the program's own export writes it: with its schema.</summary>
    Private Shared Sub WriteLookup(ByVal file As String, ByVal table As String, ByVal ParamArray rows As Object()())
        Dim export As New DataSet()
        Dim t As DataTable = export.Tables.Add(table)
        ' Column names come from the table name with its trailing "s" removed. For example,
        ' "TreatmentTypes" gives "TreatmentType_ID" and "TreatmentType".
        t.Columns.Add(table.TrimEnd("s"c) & "_ID", GetType(Long))
        t.Columns.Add(table.TrimEnd("s"c), GetType(String))
        ' A row with a third value adds a RootConditionType_ID column. The first row decides this
        ' for the whole table.
        If rows(0).Length > 2 Then t.Columns.Add("RootConditionType_ID", GetType(Long))
        For Each r As Object() In rows
            t.Rows.Add(r)
        Next
        ' The schema is written too, so the id columns are read back as Long rather than as text.
        export.WriteXml(file, XmlWriteMode.WriteSchema)
    End Sub

    <Fact>
    Public Sub SchemaChangesAndLookupFilesInTheDataFolderAreAppliedOnceAtStart()
        Using install As New Install()
            Dim data As String = IO.Path.Combine(install.Folder, "Data")
            Dim mods As New DataSet()
            Dim t As DataTable = mods.Tables.Add("DbMods")
            ' Every DbMods column is added as a string column. The nine values of AddMod's
            ' ItemArray fill these columns in this order.
            For Each c As String In {"TableName", "FieldName", "FieldType", "FieldSize", "Nullable", "AutoIncrement", "Action", "IndexName", "IsPrimaryKey",
                                     "IndexFld1", "IndexOrd1", "IndexFld2", "IndexOrd2", "IndexFld3", "IndexOrd3", "IndexFld4", "IndexOrd4", "IndexFld5", "IndexOrd5"}
                t.Columns.Add(c)
            Next
            ' The id is marked as primary key with itself as the only key field, which the
            ' uniqueness check below looks for.
            AddMod(t, "TreatmentTypes", "TreatmentType_ID", "Integer", 0, False, True, "PrimaryKey", True, {"TreatmentType_ID"})
            AddMod(t, "TreatmentTypes", "TreatmentType", "VarWChar", 50, True, False)
            AddMod(t, "RootConditionTypes", "RootConditionType_ID", "Integer", 0, False, True)
            AddMod(t, "RootConditionTypes", "RootConditionType", "VarWChar", 50, True, False)
            AddMod(t, "ConditionTypes", "ConditionType_ID", "Integer", 0, False, True)
            AddMod(t, "ConditionTypes", "ConditionType", "VarWChar", 50, True, False)
            ' A two-field index whose second field is descending. The index check below expects
            ' desc 0 and then 1.
            AddMod(t, "ConditionTypes", "RootConditionType_ID", "Integer", 0, True, False, "RootCondition", False, {"RootConditionType_ID", "ConditionType Descending"})
            AddMod(t, "Contacts", "TreatmentType_ID", "Integer", 0, True, False)
            ' A field that is already there is left as it is.
            AddMod(t, "Contacts", "FirstName", "Integer", 0, True, False)
            mods.WriteXml(IO.Path.Combine(data, "DbMods.xml"))
            WriteLookup(IO.Path.Combine(data, "TreatmentTypes.xml"), "TreatmentTypes", {1L, "Massage"}, {2L, "Physiotherapy"})
            WriteLookup(IO.Path.Combine(data, "RootConditionTypes.xml"), "RootConditionTypes", {1L, "Injury"}, {2L, "Illness"})
            WriteLookup(IO.Path.Combine(data, "ConditionTypes.xml"), "ConditionTypes", {1L, "Sprain", 1L}, {2L, "Flu", 2L})
            Dialogs.StartWatching()
            install.Start()

            Assert.Equal("Massage,Physiotherapy", install.Scalar("321-ContactMDX.mdb", "SELECT group_concat(TreatmentType) FROM TreatmentTypes ORDER BY TreatmentType_ID"))
            Assert.Equal("Sprain Injury,Flu Illness", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(ConditionType || ' ' || RootConditionType) FROM ConditionTypes JOIN RootConditionTypes USING (RootConditionType_ID) ORDER BY ConditionType_ID"))
            Assert.Equal("RootConditionType_ID:0,ConditionType:1", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(i.name || ':' || i.""desc"") FROM sqlite_master m, pragma_index_xinfo(m.name) i WHERE m.type = 'index' AND m.tbl_name = 'ConditionTypes' AND i.key"))
            Assert.Equal("TreatmentType_ID", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(i.name) FROM pragma_index_list('TreatmentTypes') l, pragma_index_info(l.name) i WHERE l.""unique"""))
            ' FirstName stays TEXT despite the Integer entry, while the new field is added as
            ' INTEGER.
            Assert.Equal("FirstName TEXT,TreatmentType_ID INTEGER", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(name || ' ' || type) FROM pragma_table_info('Contacts') WHERE name IN ('TreatmentType_ID', 'FirstName')"))
            ' Every XML file in Data has been used and removed, so nothing is applied twice.
            Assert.Empty(IO.Directory.GetFiles(data, "*.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub AnUnreadableLookupFileStopsTheStartAndStaysForTheNext()
        Using install As New Install()
            ' The welcome message is marked as disposed, so the only messages are those about the
            ' broken file.
            install.Sql("Users.mdb", "UPDATE AppMessage SET Disposed = 1 WHERE AppMessage_ID = 950;")
            install.Sql("321-ContactMDX.mdb", "CREATE TABLE TreatmentTypes (TreatmentType_ID INTEGER PRIMARY KEY AUTOINCREMENT, TreatmentType TEXT); INSERT INTO TreatmentTypes (TreatmentType) VALUES ('Old');")
            Dim file As String = IO.Path.Combine(install.Folder, "Data", "TreatmentTypes.xml")
            ' The XML is cut off and cannot be parsed.
            IO.File.WriteAllText(file, "<NewDataSet><TreatmentTypes><TreatmentType>Massage")
            Dialogs.Answer(DialogResult.OK)
            Dialogs.StopProgram()
            Assert.Throws(Of StopProgramException)(Sub() install.Start())

            Assert.Equal({"Could not read XML Table Import file: Data\TreatmentTypes.xml", "321-Contact.Net will now close."}, Dialogs.Shown)
            ' The unreadable file is kept for the next start, and the table still holds only its
            ' old row.
            Assert.True(IO.File.Exists(file))
            Assert.Equal("Old", install.Scalar("321-ContactMDX.mdb", "SELECT group_concat(TreatmentType) FROM TreatmentTypes"))
        End Using
    End Sub

    <Fact>
    Public Sub ALookupFileWhoseRowsCannotBeAddedLeavesTheOldRows()
        Using install As New Install()
            ' TreatmentType is UNIQUE, so two "Massage" rows cannot both be added.
            install.Sql("321-ContactMDX.mdb", "CREATE TABLE TreatmentTypes (TreatmentType_ID INTEGER PRIMARY KEY AUTOINCREMENT, TreatmentType TEXT UNIQUE); INSERT INTO TreatmentTypes (TreatmentType) VALUES ('Old');")
            WriteLookup(IO.Path.Combine(install.Folder, "Data", "TreatmentTypes.xml"), "TreatmentTypes", {1L, "Massage"}, {2L, "Massage"})
            Dialogs.StartWatching()
            install.Start()

            ' When adding the new rows fails, the old row remains as the table's only content.
            Assert.Equal("Old", install.Scalar("321-ContactMDX.mdb", "SELECT group_concat(TreatmentType) FROM TreatmentTypes"))
        End Using
    End Sub

End Class
