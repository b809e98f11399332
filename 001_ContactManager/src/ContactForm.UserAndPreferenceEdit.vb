Imports System.Data.OleDb


Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps CategoryComboBox in step with IncludeEmailAddressCheck. Checking it sets
    ''' ShowEmailAddress and adds "Email Address" as the third entry; unchecking clears the flag and
    ''' removes that entry by its text. Checking it while both IncludePhoneNumberCheck and
    ''' IncludeStreetAddressCheck are on turns the street check off, so this handler does not leave
    ''' all three checks on.
    ''' </summary>
    Private Sub OnEmailAddressCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles IncludeEmailAddressCheck.CheckedChanged

        ' Inserting at index 2 needs the combo to hold at least two items already, or Items.Insert
        ' throws an ArgumentOutOfRangeException.
        If IncludeEmailAddressCheck.Checked = True Then
            ShowEmailAddress = True
            ' add the email address item to the comboboxes
            CategoryComboBox.Items.Insert(2, "Email Address")
            ' First Name and Last Name conditions
            If IncludePhoneNumberCheck.Checked = True Then
                ' Both inner checks must be true; if either the phone or the street check is off,
                ' the street check is left as it is.
                If IncludeStreetAddressCheck.Checked = True Then
                    ' ShowFirstName is cleared before the uncheck below, so it is already False
                    ' when the CheckedChanged event of IncludeStreetAddressCheck is raised by that
                    ' uncheck.
                    ShowFirstName = False    'used by the FirstName checkbox to set the sort names back to Spouse, Last Name because FirstName checkbox is being turned off
                    IncludeStreetAddressCheck.Checked = False
                End If
            End If
        Else
            ShowEmailAddress = False
            'remove the email address item from the comboboxes
            CategoryComboBox.Items.Remove("Email Address")
            ' When the combo has no text left after the removal, it shows "First Name" so the
            ' category is not blank.
            If Len(CategoryComboBox.Text) = 0 Then
                CategoryComboBox.Text = "First Name"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Shared by FromPageTextBox, ToPageTextBox and CopiesTextBox. Because sender is typed as
    ''' Object, ForeColor and BackColor are set through late binding on whichever box gained focus.
    ''' </summary>
    Private Sub HighlightUserFieldOnEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromPageTextBox.Enter, ToPageTextBox.Enter, CopiesTextBox.Enter

        ' set the screen control colours
        sender.ForeColor = System.Drawing.Color.DarkBlue
        sender.BackColor = System.Drawing.Color.White

    End Sub

    ''' <summary>
    ''' The box gets the current AppSettings default colours, not the colours it had before the
    ''' Enter.
    ''' </summary>
    Private Sub RestoreUserFieldColorsOnLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromPageTextBox.Leave, ToPageTextBox.Leave, CopiesTextBox.Leave


        ' set the screen control colours
        sender.ForeColor = AppSettings.DefaultTextColor
        sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub

    ''' <summary>
    ''' Switches the user fields into edit mode (UserEditMode 2) on the first text change after they
    ''' are loaded, which is the value SaveUser and CancelUserEdit check before acting.
    ''' LoadUserFields holds IsUserLoaded False while it fills the boxes, so its own assignments do
    ''' not start an edit. Once IsUserChanged is True or the mode is not 0, further typing does
    ''' nothing here.
    ''' </summary>
    Private Sub BeginEditUser(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromPageTextBox.TextChanged, ToPageTextBox.TextChanged, CopiesTextBox.TextChanged

        If SharedState.IsUserLoaded And Not SharedState.IsUserChanged And SharedState.UserEditMode = 0 Then
            SharedState.IsUserChanged = True
            SharedState.UserEditMode = 2
            UserSaveButton.Visible = True
            UserCancelButton.Visible = True
            StatusLine.Text = "Editing User"
        End If
    End Sub


    ''' <summary>
    ''' Acts only in edit mode 2. A failed save resets nothing, so Save and Cancel stay shown and
    ''' the edit can be retried, and focus moves to StatusLine either way. The message follows what
    ''' was saved: user name "default" with a password means only a password will be asked for,
    ''' "default" with no password means protection is off, and any other name means both name and
    ''' password will be asked for.
    ''' </summary>
    Private Sub SaveUser(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserSaveButton.Click
        If SharedState.UserEditMode = 2 Then
            If TrySaveUserRecord() = True Then
                ' Refills the three boxes from Users in ContactDataSet, which TrySaveUserRecord
                ' has just reloaded, before the checks below read ToPageTextBox and CopiesTextBox.
                LoadUserFields()
                If ToPageTextBox.Text = "default" Then
                    If CopiesTextBox.Text.Length > 0 Then
                        MsgBox("You will be prompted to enter the password the next time you start " & AppSettings.SettingText01)
                    Else
                        MsgBox("Password protection is disabled. The changes will be applied the next time you start " & AppSettings.SettingText01)
                    End If

                Else
                    MsgBox("You will be prompted to enter the username and password the next time you start " & AppSettings.SettingText01)
                End If
                ' With IsUserChanged cleared and the mode back at 0, the next text change can
                ' start a new edit in BeginEditUser.
                UserSaveButton.Visible = False
                UserCancelButton.Visible = False
                SharedState.IsUserChanged = False
                SharedState.IsUserLoaded = True
                SharedState.UserEditMode = 0

                StatusLine.Text = "Changes to User were Saved"
            End If
            Me.ActiveControl = StatusLine
        End If
    End Sub
    ''' <summary>
    ''' Discards the edit by refilling the boxes from row 0 of Users in ContactDataSet.
    ''' LoadUserFields also clears IsUserChanged, so once the mode is 0 the next change starts a new
    ''' edit. The buttons are hidden even when no edit was open.
    ''' </summary>
    Private Sub CancelUserEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserCancelButton.Click

        If SharedState.UserEditMode = 2 Then
            LoadUserFields()
            SharedState.UserEditMode = 0
            Me.ActiveControl = StatusLine
            StatusLine.Text = "Changes to User were cancelled"
        End If
        UserSaveButton.Visible = False
        UserCancelButton.Visible = False
    End Sub
    ''' <summary>
    ''' Returns True only when both checks pass and the database update succeeds. A blank user name
    ''' is refused; "default" may have an empty password, while any other name needs one. Users is
    ''' read afresh through a new adapter and command builder on MainConnection, which replace the
    ''' adapter, builder and DataSet held in SharedState. Only the first row is edited, so the table
    ''' must hold at least one row.
    ''' </summary>
    Private Function TrySaveUserRecord() As Boolean

        Dim userRow As DataRow
        Dim sql As String, result As Boolean 'Return Value

        If ToPageTextBox.Text.Length = 0 Then
            MsgBox("User Name field must be filled in." & vbCrLf & "To disable password protection specify 'default' for the User Name and leave the password field empty.")
            result = False
            Return result
        ElseIf ToPageTextBox.Text <> "default" AndAlso CopiesTextBox.Text.Length = 0 Then
            MsgBox("You must specify a password in the Password field.")
            result = False
            Return result
        End If

        ' Set up the ADO.NET Data Adapter
        sql = "SELECT * FROM Users"
        ' The command builder derives the UPDATE and DELETE statements from the SELECT, which it
        ' can do only when Users has a primary key it can find.
        SharedState.ContactAdapter = New OleDb.OleDbDataAdapter(sql, SharedState.MainConnection)
        SharedState.ContactCommandBuilder = New OleDb.OleDbCommandBuilder(SharedState.ContactAdapter)
        SharedState.ContactAdapter.UpdateCommand = SharedState.ContactCommandBuilder.GetUpdateCommand
        SharedState.ContactAdapter.DeleteCommand = SharedState.ContactCommandBuilder.GetDeleteCommand
        SharedState.ContactDataSet = New DataSet
        SharedState.ContactAdapter.Fill(SharedState.ContactDataSet, "Users")

        ' Fill creates Users in the new DataSet. If the table is missing, the function ends
        ' without setting its result and so returns False.
        If Not SharedState.ContactDataSet.Tables("Users") Is Nothing Then
            userRow = SharedState.ContactDataSet.Tables("Users").Rows(0)
            'update the screen data into the data table
            userRow("UserName") = ToPageTextBox.Text
            userRow("UserPassWord") = CopiesTextBox.Text
            userRow("UserFullName") = FromPageTextBox.Text

            Try
                ' Only a DBConcurrencyException is caught, leaving result False. Any other
                ' exception from Update passes up through SaveUser, which does not catch it.
                SharedState.ContactAdapter.Update(SharedState.ContactDataSet, "Users")  'update the database from the data table
                result = True       'Return Value
            Catch dbEx As DBConcurrencyException
                MsgBox("Users Update Failed:" & vbCrLf & dbEx.Message)
            End Try

            ' Users is reloaded through the same adapter whether or not the update succeeded.
            ' After a success, SaveUser shows the reloaded row through LoadUserFields; after a
            ' failure, the screen keeps the typed values.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.ContactAdapter, SharedState.ContactCommandBuilder, SharedState.ContactDataSet, "Users", "", Nothing, "User_ID", True)

            Return result
        End If
    End Function
    ''' <summary>
    ''' Copies row 0 of Users into the boxes: UserName to ToPageTextBox, UserPassWord to
    ''' CopiesTextBox and UserFullName to FromPageTextBox. Concatenating with "" turns a DBNull
    ''' field into an empty string. IsUserLoaded stays False during the copy, so BeginEditUser
    ''' ignores the TextChanged events it raises.
    ''' </summary>
    Private Sub LoadUserFields()

        SharedState.IsUserChanged = False
        SharedState.IsUserLoaded = False

        Dim userRow As DataRow
        userRow = SharedState.ContactDataSet.Tables("Users").Rows(0)

        ToPageTextBox.Text = "" & userRow("UserName")
        CopiesTextBox.Text = "" & userRow("UserPassWord")
        FromPageTextBox.Text = "" & userRow("UserFullName")

        SharedState.IsUserLoaded = True

    End Sub
    ''' <summary>
    ''' Gives the twelve preference controls listed the same highlight as the user fields, set
    ''' through late binding on sender.
    ''' </summary>
    Private Sub HighlightPreferenceFieldOnEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.Enter, cboOptionsPreferencesContactSubGroup.Enter, cboOptionsPreferencesCountry.Enter, cboOptionsPreferencesProvinceState.Enter, cboOptionsPreferencesCityTown.Enter, mskOptionsPreferencesCTEnd.Enter, MaskedDateBox.Enter, FirstRecipientCombo.Enter, SecondRecipientCombo.Enter, ThirdRecipientCombo.Enter, FourthRecipientCombo.Enter, SecondMaskedDateBox.Enter
        ' set the screen control colours
        sender.ForeColor = System.Drawing.Color.DarkBlue
        sender.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub RestorePreferenceFieldColorsOnLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.Leave, cboOptionsPreferencesContactSubGroup.Leave, cboOptionsPreferencesCountry.Leave, cboOptionsPreferencesProvinceState.Leave, cboOptionsPreferencesCityTown.Leave, mskOptionsPreferencesCTEnd.Leave, MaskedDateBox.Leave, FirstRecipientCombo.Leave, SecondRecipientCombo.Leave, ThirdRecipientCombo.Leave, FourthRecipientCombo.Leave, SecondMaskedDateBox.Leave


        ' set the screen control colours
        sender.ForeColor = AppSettings.DefaultTextColor
        sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub

    ''' <summary>
    ''' Starts a preferences edit the way BeginEditUser starts a user edit. It also records the
    ''' current default colours in SavedForeColor and SavedBackColor so CancelPreferencesEdit can
    ''' put them back. It handles five controls that the Enter and Leave handlers do not
    ''' (FilterCombo, TextThird, ListFilterCombo, TextFourth and StatusCombo), so changing those
    ''' starts an edit without the highlight.
    ''' </summary>
    Private Sub BeginEditPreferences(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.TextChanged, cboOptionsPreferencesContactSubGroup.TextChanged, cboOptionsPreferencesCountry.TextChanged, cboOptionsPreferencesProvinceState.TextChanged, cboOptionsPreferencesCityTown.TextChanged, mskOptionsPreferencesCTEnd.Change, MaskedDateBox.Change, FirstRecipientCombo.TextChanged, SecondRecipientCombo.TextChanged, ThirdRecipientCombo.TextChanged, FourthRecipientCombo.TextChanged, SecondMaskedDateBox.Change, _
      FilterCombo.TextChanged, TextThird.TextChanged, ListFilterCombo.TextChanged, TextFourth.TextChanged, StatusCombo.TextChanged

        ' set the edting flags
        If SharedState.ArePreferencesLoaded And Not SharedState.ArePreferencesChanged And SharedState.PreferencesEditMode = 0 Then
            SharedState.ArePreferencesChanged = True
            SharedState.PreferencesEditMode = 2
            PreferencesSaveButton.Visible = True      'display save button
            PreferencesCancelButton.Visible = True      'display cancel button
            StatusLine.Text = "Editing Preferences"
            SavedForeColor = AppSettings.DefaultTextColor            '"original fore colour"
            SavedBackColor = AppSettings.DefaultBackgroundColor            '"original back colour"
        End If

        ' Auto-complete runs on every text change, whether or not an edit is open, but only when
        ' the sender's type is exactly ComboBox. A control of a class derived from ComboBox has a
        ' different type name and is skipped.
        If sender.GetType.Name = "ComboBox" Then
            Dim senderCombo As ComboBox
            senderCombo = sender
            Helpers.AutoCompleteComboBox(senderCombo)
            sender = senderCombo
        End If

    End Sub
    ''' <summary>
    ''' Order matters here. The contact preferences are written and reloaded before the colours are
    ''' written and reloaded, and the controls are refreshed last from both. The flags are reset
    ''' only after that, so while the mode is still 2 the text changes raised by the reloads do not
    ''' open a new edit.
    ''' </summary>
    Private Sub SavePreferences(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesSaveButton.Click
        If SharedState.PreferencesEditMode = 2 Then
            SaveContactPreferences()
            LoadPreferences()
            SaveColorPreferences()
            LoadColorPreferences()
            RefreshPreferenceControls()
            PreferencesSaveButton.Visible = False
            PreferencesCancelButton.Visible = False
            SharedState.ArePreferencesChanged = False
            SharedState.ArePreferencesLoaded = True
            SharedState.PreferencesEditMode = 0

            ' check if we came here from the first-start prompt; if so, go back to the
            ' Search tab once the settings are saved
            If SharedState.IsFirstRunSetup = True Then
                ' After the first-run setup, the user is returned to SearchTabPage and told by a
                ' message box; otherwise only StatusLine reports the save.
                MainTabs.SelectedTab = SearchTabPage
                SharedState.IsFirstRunSetup = False
                MsgBox("Your Preferences were saved.")
            Else
                StatusLine.Text = "Changes to Preferences were Saved"
                Me.ActiveControl = StatusLine
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the preference controls and puts back the default colours recorded when the edit
    ''' began, both in AppSettings and on the pickers and the preview box; the colour preferences
    ''' are not written. Save and Cancel are hidden even when no edit was open.
    ''' </summary>
    Private Sub CancelPreferencesEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesCancelButton.Click


        If SharedState.PreferencesEditMode = 2 Then
            ' The reload runs while the mode is still 2, so the TextChanged events it raises do
            ' not reopen an edit in BeginEditPreferences.
            LoadPreferences()
            SharedState.PreferencesEditMode = 0
            SharedState.ArePreferencesChanged = False
            StatusLine.Text = "Changes to Preferences were cancelled"
            Me.ActiveControl = StatusLine

            AppSettings.DefaultTextColor = SavedForeColor
            AppSettings.DefaultBackgroundColor = SavedBackColor
            DefaultForeColorPicker.Enabled = False
            DefaultBackColorPicker.Enabled = False
            DefaultForeColorPicker.SetColor(AppSettings.DefaultTextColor)                 'fore colour for the screen data entry controls
            DefaultBackColorPicker.SetColor(AppSettings.DefaultBackgroundColor)                 'back colour for the screen data entry controls
            DefaultForeColorPicker.Enabled = True
            DefaultBackColorPicker.Enabled = True
            TxtOptionsColorPreview.ForeColor = AppSettings.DefaultTextColor
            TxtOptionsColorPreview.BackColor = AppSettings.DefaultBackgroundColor
        End If
        PreferencesSaveButton.Visible = False
        PreferencesCancelButton.Visible = False
    End Sub
    ''' <summary>
    ''' Resolves the five lookup names on screen to IDs and writes them, with the other preference
    ''' fields, to row 0 of Preferences. Each name is looked up in its table. When found, its ID is
    ''' used. When new, a row is added and sent to the database with
    ''' Helpers.HandleRowUpdatedIdentity attached to the adapter's RowUpdated event, its ID is read
    ''' back, and the name is added to the two combos that list it. A blank name gives ID 0. The
    ''' group must come before the sub group, and country before province before city, because each
    ''' new child row stores its parent's ID.
    ''' </summary>
    Private Sub SaveContactPreferences()
        ' ****
        ' Purpose: to save and set the Group, Sub Group, Country, Province State, City Town lookup tables in Codes
        ' ****

        Dim foundRows(0) As DataRow
        Dim cityRow As DataRow, countryRow As DataRow, provinceRow As DataRow, groupRow As DataRow, subGroupRow As DataRow 'manage the lookup tables for the new or edited contact name
        Dim preferenceRow As DataRow 'manages the user preferences row
        Dim cityId, groupId, subGroupId, countryId, preferenceId, provinceId As Long   'used to store the codes parent id for the country , province state table etc

        ' see if the user wants to add one or more of thier own info in the data controls
        If Len(ComboBox9.Text) > 0 Then
            ' Single quotes are doubled for the Select filter, so a group typed as Kids' Club is
            ' matched with ContactGroup = 'Kids'' Club'.
            foundRows = SharedState.EventDataSet.Tables("ContactGroup").Select("ContactGroup = '" & ComboBox9.Text.Replace("'", "''") & "'")
            If foundRows.Length > 0 Then
                groupRow = foundRows(0)
            End If

            If Not groupRow Is Nothing Then
                'default name already exists
                groupId = groupRow("ContactGroup_ID")
            Else
                groupRow = SharedState.EventDataSet.Tables("ContactGroup").NewRow()
                groupRow("ContactGroup") = ComboBox9.Text
                SharedState.EventDataSet.Tables("ContactGroup").Rows.Add(groupRow)
                ' groupId is read from the row after Update, while HandleRowUpdatedIdentity is
                ' attached. If Update throws, the message is shown and groupId stays 0, so the
                ' preference is saved with no group.
                Try
                    AddHandler SharedState.EventAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.EventAdapter.Update(SharedState.EventDataSet, "ContactGroup")
                    groupId = groupRow("ContactGroup_ID")
                    RemoveHandler SharedState.EventAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' now re-load the combos
                    ComboBox9.Items.Add(ComboBox9.Text)
                    LanguageBox.Items.Add(ComboBox9.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            groupId = 0
        End If

        If Len(cboOptionsPreferencesContactSubGroup.Text) > 0 Then
            foundRows = SharedState.AlertDataSet.Tables("ContactSubGroup").Select("ContactSubGroup = '" & cboOptionsPreferencesContactSubGroup.Text.Replace("'", "''") & "'")
            If foundRows.Length > 0 Then
                subGroupRow = foundRows(0)
            End If

            If Not subGroupRow Is Nothing Then
                'default name already exists
                subGroupId = subGroupRow("ContactSubGroup_ID")
            Else
                subGroupRow = SharedState.AlertDataSet.Tables("ContactSubGroup").NewRow()
                subGroupRow("ContactSubGroup") = cboOptionsPreferencesContactSubGroup.Text
                ' The new sub group stores groupId, which is 0 when ComboBox9 is blank or its save
                ' failed.
                subGroupRow("ContactGroup_ID") = groupId
                SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Add(subGroupRow)
                Try
                    AddHandler SharedState.AlertAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.AlertAdapter.Update(SharedState.AlertDataSet, "ContactSubGroup")
                    subGroupId = subGroupRow("ContactSubGroup_ID")
                    RemoveHandler SharedState.AlertAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' now re-load the combos
                    cboOptionsPreferencesContactSubGroup.Items.Add(cboOptionsPreferencesContactSubGroup.Text)
                    ModeBox.Items.Add(cboOptionsPreferencesContactSubGroup.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            subGroupId = 0
        End If

        If Len(cboOptionsPreferencesCountry.Text) > 0 Then
            foundRows = SharedState.FilterDataSet.Tables("Country").Select("Country = '" & cboOptionsPreferencesCountry.Text.Replace("'", "''") & "'")
            If foundRows.Length > 0 Then
                countryRow = foundRows(0)
            End If

            If Not countryRow Is Nothing Then
                'default name already exists
                countryId = countryRow("Country_ID")
            Else
                countryRow = SharedState.FilterDataSet.Tables("Country").NewRow()
                countryRow("Country") = cboOptionsPreferencesCountry.Text
                SharedState.FilterDataSet.Tables("Country").Rows.Add(countryRow)
                Try
                    AddHandler SharedState.FilterAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.FilterAdapter.Update(SharedState.FilterDataSet, "Country")
                    countryId = countryRow("Country_ID")
                    RemoveHandler SharedState.FilterAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' now re-load the combos
                    cboOptionsPreferencesCountry.Items.Add(cboOptionsPreferencesCountry.Text)
                    TimeoutBox.Items.Add(cboOptionsPreferencesCountry.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            countryId = 0
        End If

        If Len(cboOptionsPreferencesProvinceState.Text) > 0 Then
            foundRows = SharedState.ViewDataSet.Tables("ProvinceState").Select("ProvinceState = '" & cboOptionsPreferencesProvinceState.Text.Replace("'", "''") & "'")
            If foundRows.Length > 0 Then
                provinceRow = foundRows(0)
            End If

            If Not provinceRow Is Nothing Then
                'default name already exists
                provinceId = provinceRow("ProvinceState_ID")
            Else
                provinceRow = SharedState.ViewDataSet.Tables("ProvinceState").NewRow()
                provinceRow("ProvinceState") = cboOptionsPreferencesProvinceState.Text
                ' The new province stores countryId, which is 0 when the country is blank or its
                ' save failed.
                provinceRow("Country_ID") = countryId
                SharedState.ViewDataSet.Tables("ProvinceState").Rows.Add(provinceRow)
                Try
                    AddHandler SharedState.ViewAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.ViewAdapter.Update(SharedState.ViewDataSet, "ProvinceState")
                    provinceId = provinceRow("ProvinceState_ID")
                    RemoveHandler SharedState.ViewAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' now re-load the combos
                    cboOptionsPreferencesProvinceState.Items.Add(cboOptionsPreferencesProvinceState.Text)
                    MainComboBox.Items.Add(cboOptionsPreferencesProvinceState.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            provinceId = 0
        End If

        If Len(cboOptionsPreferencesCityTown.Text) > 0 Then
            foundRows = SharedState.FormDataSet.Tables("CityTown").Select("CityTown = '" & cboOptionsPreferencesCityTown.Text.Replace("'", "''") & "'")
            If foundRows.Length > 0 Then
                cityRow = foundRows(0)
            End If

            If Not cityRow Is Nothing Then
                'default name already exists
                cityId = cityRow("CityTown_ID")
            Else
                cityRow = SharedState.FormDataSet.Tables("CityTown").NewRow()
                cityRow("CityTown") = cboOptionsPreferencesCityTown.Text
                ' The new city stores provinceId, which is 0 when the province is blank or its
                ' save failed.
                cityRow("ProvinceState_ID") = provinceId
                SharedState.FormDataSet.Tables("CityTown").Rows.Add(cityRow)
                Try
                    AddHandler SharedState.FormAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.FormAdapter.Update(SharedState.FormDataSet, "CityTown")
                    cityId = cityRow("CityTown_ID")
                    RemoveHandler SharedState.FormAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity

                    ' now re-load the combos
                    cboOptionsPreferencesCityTown.Items.Add(cboOptionsPreferencesCityTown.Text)
                    SecondaryComboBox.Items.Add(cboOptionsPreferencesCityTown.Text)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            cityId = 0
        End If

        ' Only the first Preferences row is used, so the table must hold at least one row.
        ' preferenceId is kept so that row can be reloaded after the update.
        preferenceRow = SharedState.NoteDataSet.Tables("Preferences").Rows(0)
        preferenceId = preferenceRow("Preference_ID")

        preferenceRow.BeginEdit()
        'update the screen data into the data table
        preferenceRow("ContactGroup_ID") = groupId
        preferenceRow("ContactSubGroup_ID") = subGroupId
        preferenceRow("CityTown_ID") = cityId
        preferenceRow("ProvinceState_ID") = provinceId
        preferenceRow("Country_ID") = countryId
        preferenceRow("AddressDesc") = FourthRecipientCombo.Text
        preferenceRow("PhoneNumberDesc") = ThirdRecipientCombo.Text
        'write the area code out using the field length by passing it through the clipped screen control
        If SecondMaskedDateBox.ClipText.Length > 0 Then
            ' ClipText drops the mask literals, so ClipText "123" stores AreaCode 123 as a Single;
            ' a blank box stores "" instead.
            preferenceRow("AreaCode") = CType(SecondMaskedDateBox.ClipText, Single)
        Else
            preferenceRow("AreaCode") = ""
        End If

        'time 1
        If MaskedDateBox.ClipText = "" Then
        Else
            'write the area start code using the field length by passing it through the clipped screen control
            preferenceRow("CallBetStartHr") = CType(Strings.Left(MaskedDateBox.ClipText, 2), Double)
            ' The first two characters of ClipText are the hour and the last two the minutes.
            ' "1430" gives hour 14 and minute 30, and since 14 is over 12 the start is marked PM
            ' (CallBetStartAm False). For "0915" the result follows SecondRecipientCombo: PM stays
            ' PM, and anything else becomes AM with CallBetStartAm True. The hour is stored as
            ' typed, not as a 12-hour value, and a blank box leaves the stored start time
            ' unchanged.
            preferenceRow("CallBetStartMin") = CType(Strings.Right(MaskedDateBox.ClipText, 2), Double)
            'create a reliable AM/PM indicator for SQL
            If CType(Strings.Left(MaskedDateBox.ClipText, 2), Byte) > 12 Or SecondRecipientCombo.Text = "PM" Then
                ' Setting SecondRecipientCombo.Text raises its TextChanged, which reaches
                ' BeginEditPreferences; with the mode still 2, that handler starts no new edit.
                SecondRecipientCombo.Text = "PM"
                preferenceRow("CallBetStartAm") = False
            Else
                SecondRecipientCombo.Text = "AM"
                preferenceRow("CallBetStartAm") = True
            End If
        End If

        'time 2
        If mskOptionsPreferencesCTEnd.ClipText = "" Then
        Else
            'write the area end code using the field length by passing it through the clipped screen control
            preferenceRow("CallBetEndHr") = CType(Strings.Left(mskOptionsPreferencesCTEnd.ClipText, 2), Double)
            ' The end time follows the same rule with FirstRecipientCombo and CallBetEndAm. For
            ' example, "0730" with FirstRecipientCombo at PM gives hour 7, minute 30 and
            ' CallBetEndAm False.
            preferenceRow("CallBetEndMin") = CType(Strings.Right(mskOptionsPreferencesCTEnd.ClipText, 2), Double)
            'create a reliable AM/PM indicator for SQL
            If CType(Strings.Left(mskOptionsPreferencesCTEnd.ClipText, 2), Byte) > 12 Or FirstRecipientCombo.Text = "PM" Then
                FirstRecipientCombo.Text = "PM"
                preferenceRow("CallBetEndAm") = False
            Else
                FirstRecipientCombo.Text = "AM"
                preferenceRow("CallBetEndAm") = True
            End If
        End If

        ' The search choices are stored as the combos' text, not as IDs.
        preferenceRow("SearchContactsUsing") = FilterCombo.Text
        preferenceRow("SearchBusinessesUsing") = ListFilterCombo.Text
        preferenceRow("SearchWebSitesUsing") = StatusCombo.Text

        preferenceRow.EndEdit()

        Try
            ' Only a DBConcurrencyException is caught. Preferences is then reloaded through
            ' Helpers.LoadTableWithAdapter on RepairConnection for this preferenceId, whether or
            ' not the update succeeded.
            SharedState.NoteAdapter.Update(SharedState.NoteDataSet, "Preferences")  'update the database from the data table
        Catch dbEx As DBConcurrencyException
            MsgBox("Preferences Update Failed:" & vbCrLf & dbEx.Message)
        End Try
        Helpers.LoadTableWithAdapter(SharedState.RepairConnection, SharedState.NoteAdapter, SharedState.NoteCommandBuilder, SharedState.NoteDataSet, "Preferences", "Preference_ID", preferenceId, "Preference_ID", False)
        ' The trimmed SMTP fields go into row 0 of ConversationTable and are written through
        ' ConversationAdapter as SystemParameters in ConversationDataSet, after which
        ' LicenseManager.LoadSystemParameters is called. Any exception in this block, including
        ' one from that call, is shown in a message box, and the preferences written above stay
        ' written.
        Try
            SharedState.ConversationTable.Rows(0).BeginEdit()
            SharedState.ConversationTable.Rows(0).Item("SMTPAddress") = Trim(TextFourth.Text)
            SharedState.ConversationTable.Rows(0).Item("SMTPEmailAddress") = Trim(TextThird.Text)
            SharedState.ConversationTable.Rows(0).EndEdit()
            SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")
            LicenseManager.LoadSystemParameters()
        Catch m As Exception
            MsgBox(m.Message)
        End Try


    End Sub
End Class
