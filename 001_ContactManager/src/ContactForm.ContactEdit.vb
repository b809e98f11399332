' Runs the contact form through three modes kept in SharedState.ContactEditMode: browse (0), add
' (1) and edit (2). Edit mode starts on the first user change to a watched field. The change, add,
' save and cancel handlers all read and write the same SharedState flags and ids. An add clears
' and enables the inputs and hides the tabs that need a saved contact. A save writes only the
' sections whose changed flags are set and then restores the tabs. A cancel reloads a contact by
' id before it resets the mode. Option Strict Off allows the late-bound use of sender's Enabled,
' Tag and colour properties.
Option Strict Off
Option Explicit On 

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Fills ModeBox with the ContactSubGroup values of the rows whose ContactGroup_ID equals the
  ''' argument. The list is cleared first, so an id with no matching rows leaves ModeBox empty. It
  ''' is called when the group combo changes and when an add begins.
  ''' </summary>
  Private Sub LoadSubGroupItems(ByVal lngContactGroup_ID As Long)
    Dim dtrGroup_Rows As DataRow
    Dim dtrGroup_Row(SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Count) As DataRow
    ' The numeric id goes into the filter unquoted, so id 4 gives "ContactGroup_ID = 4". Select
    ' returns its own array of matches, which may be empty.
    dtrGroup_Row = SharedState.AlertDataSet.Tables("ContactSubGroup").Select("ContactGroup_ID = " & lngContactGroup_ID)
    ModeBox.Items.Clear()
    Dim i As Integer
    ' The loop runs from 1 to Length and reads index i - 1, so three matches read rows 0, 1 and 2,
    ' and zero matches skip the loop.
    For i = 1 To dtrGroup_Row.Length
      dtrGroup_Rows = dtrGroup_Row(i - 1)
      ModeBox.Items.Add(dtrGroup_Rows("ContactSubGroup"))
    Next i
  End Sub
  ''' <summary>
  ''' Marks the contact as changed and flags the sending control through its Tag whenever a watched
  ''' text changes.
  ''' </summary>
  Private Sub OnContactFieldChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DescriptionInput.TextChanged, FolderBox.TextChanged, FolderInput.TextChanged, ModeBox.TextChanged, LanguageBox.TextChanged, SearchTextBox.TextChanged, FilterTextBox.TextChanged
    ' Events from a disabled control are ignored, so code that disables a field before writing to
    ' it does not start edit mode or set any flags.
    If sender.Enabled = False Then Exit Sub
    SharedState.IsContactChanged = True
    ' ContactEditMode 0 is browse mode, so the first change switches to edit mode (2). Add mode (1) is
    ' set only by BeginAddContact.
    If SharedState.ContactEditMode = 0 Then
      ' Swaps the browse buttons for Apply and Cancel, so the edit has to be applied or cancelled
      ' before the add, remove, timer or filter actions can be used again.
      SharedState.ContactEditMode = 2
      ContactSaveButton.Text = "Apply"
      ContactSaveButton.Visible = True
      ContactCancelButton.Visible = True
      AddButton2.Visible = False
      ContactRemoveButton.Visible = False
      btnCallTimerStartStop.Visible = False
      ApplyFilterButton.Visible = False
      StatusLine.Text = "Editing Contact"
    ElseIf SharedState.ContactEditMode = 1 Then
      ' In add mode both group combos are marked as touched on any field change, whichever control
      ' raised the event.
      LanguageBox.Tag = True
      ModeBox.Tag = True
    End If
    ' The type-name test matches ComboBox exactly, so a subclass of ComboBox would skip the
    ' autocomplete call. Autocomplete runs on every text change of LanguageBox and ModeBox.
    If sender.GetType.Name = "ComboBox" Then
      Dim aNewComboBox As ComboBox = CType(sender, ComboBox)
      Helpers.AutoCompleteComboBox(aNewComboBox)
      sender = aNewComboBox
    End If
    ' The sender's Tag is set in every mode, after any mode switch above.
    sender.Tag = True
  End Sub
  ''' <summary>
  ''' Clears ModeBox's text and reloads its list for the newly selected group. The group row is
  ''' found in EventDataSet, while LoadSubGroupItems reads AlertDataSet. If no group row matches,
  ''' the text is cleared but the old list items stay.
  ''' </summary>
  Private Sub OnContactGroupChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LanguageBox.SelectedIndexChanged
    If sender.Enabled = False Then Exit Sub
    Dim atmpDataRowArray(0) As DataRow
    Dim dtrGroupRow As DataRow
    ModeBox.Text = ""
    ' Single quotes are doubled for the filter expression, so O'Neil becomes 'O''Neil'. Only the
    ' first matching row is used.
    atmpDataRowArray = SharedState.EventDataSet.Tables("ContactGroup").Select("ContactGroup = '" & Replace(LanguageBox.Text, "'", "''") & "'")
    If atmpDataRowArray.Length > 0 Then dtrGroupRow = atmpDataRowArray(0)
    If Not dtrGroupRow Is Nothing Then
      LoadSubGroupItems(dtrGroupRow("ContactGroup_ID"))
    End If
  End Sub
  ''' <summary>
  ''' ApplyFocusedStyle and ApplyDefaultStyle handle the same seven controls. If a control is added
  ''' to one Handles list but not the other, it can be left with the focus colours after focus
  ''' leaves it.
  ''' </summary>
  Private Sub ApplyFocusedStyle(ByVal sender As Object, ByVal e As System.EventArgs) Handles DescriptionInput.Enter, FolderBox.Enter, FolderInput.Enter, ModeBox.Enter, LanguageBox.Enter, SearchTextBox.Enter, FilterTextBox.Enter
    sender.ForeColor = Color.DarkBlue
    sender.BackColor = Color.White
  End Sub
  Private Sub ApplyDefaultStyle(ByVal sender As Object, ByVal e As System.EventArgs) Handles DescriptionInput.Leave, FolderBox.Leave, FolderInput.Leave, ModeBox.Leave, LanguageBox.Leave, SearchTextBox.Leave, FilterTextBox.Leave
    sender.ForeColor = AppSettings.DefaultTextColor
    sender.BackColor = AppSettings.DefaultBackgroundColor
  End Sub
  ''' <summary>
  ''' Starts a new contact: it keeps the previous id, resets the shared counters and ids, clears
  ''' every section, hides the actions that need a saved contact, and then enables the inputs.
  ''' </summary>
  Private Sub BeginAddContact(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton2.Click
    ' Blocked only when the Register table is empty and EvalDates holds exactly 31 rows. At 30
    ' rows, or with any Register row, the add goes ahead.
    If (SharedState.SessionDataSet.Tables("Register").Rows.Count = 0) AndAlso (SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 31) Then
      MsgBox("Add Contact functionality disabled until you register " & AppSettings.SettingText01 & ".")
      Exit Sub
    End If

    ' Acts only from browse mode. In add or edit mode the click does nothing.
    If SharedState.ContactEditMode = 0 Then
      If (SharedState.ProgressStep = 0) Then
        Helpers.LogAppMessage(2)
      End If
      SharedWindowRegistry.MainWindow.Activate()
      Me.NotesTabControl.SelectedTab = AddressTabPage
      Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewAddressMenuItem)
      ' Keeps the current contact id so CancelContactEdit can reload it if the add is cancelled. With no
      ' contact loaded, PauseTicks is left as it was.
      If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks
      ' The section modes are set and the inputs disabled before clearing, so the clears below do
      ' not fire OnContactFieldChanged. The inputs are enabled again only after the defaults are
      ' filled in.
      SharedState.ContactEditMode = 1
      SharedState.PhoneNumberEditMode = 1
      SharedState.AddressEditMode = 1
      DisableContactFields()
      DisablePhoneNumberInputs()
      DisableAddressInputs()
      DisableEmailFields()
      DisableInternetFields()
      DisableProfileInputs()
      ClearContactFields()
      ClearPhoneNumberInputs()
      ClearAddressInputs()
      ClearEmailFields()
      ClearInternetFields()
      ClearProfileInputs()
      ContactPhoneNumbersSet.Clear()
      RelatedDataSetTwo.Clear()
      EmailAddressData.Clear()
      NoteData.Clear()
      ' Removes the tabs that depend on a saved contact. SaveContact adds them back in the same
      ' order, at the end of each tab control.
      ListTabs.TabPages.Remove(ContactTreeTabPage)
      NotesTabControl.TabPages.Remove(InternetTabPage)
      NotesTabControl.TabPages.Remove(AdvancedPage)
      NotesTabControl.TabPages.Remove(TabPgPicture)
      NotesTabControl.TabPages.Remove(NotesTabPage)
      NotesTabControl.TabPages.Remove(SecondTabPage)
      ' StopTicks is the contact id that the save handler uses for every load. CancelContactEdit
      ' passes ElapsedHours, ElapsedSeconds and ColumnCount to the address, phone and profile
      ' loaders, so zeroing them here means those reloads run only if the values are set again
      ' before a cancel.
      SharedState.PhoneNumberCount = 0
      SharedState.EmailAddressCount = 0
      SharedState.AddressCount = 0
      SharedState.NoteCount = 0
      SharedState.StopTicks = 0
      SharedState.CopySize = 0
      SharedState.CopyPosition = 0
      SharedState.MaxBackupSize = 0
      SharedState.ElapsedSeconds = 0
      SharedState.ElapsedHours = 0
      SharedState.LastRestoreTicks = 0
      SharedState.MinBackupSize = 0
      SharedState.SkipCount = 0
      SharedState.Checksum = 0
      SharedState.UsageCounter = 0
      SharedState.RowCount = 0
      SharedState.TargetSize = 0
      SharedState.LastSessionId = 0
      SharedState.NextSessionId = 0
      SharedState.SessionTicks = 0
      SharedState.ReportOffset = 0
      SharedState.ReportLength = 0
      SharedState.ColumnCount = 0
      SharedState.PageNumber = 0
      SharedState.TotalRecords = 0
      SharedState.SkippedRecords = 0
      SharedState.ErrorCount = 0
      SharedState.WarningCount = 0
      SharedState.CallCount = 0
      SharedState.TotalCallLength = 0
      SharedState.ReportPageCount = 0
      SharedState.ReportLineCount = 0
      ' Toggles Enabled around the clear, the same pattern as the section Disable, Clear and
      ' Enable calls.
      txtContactNote.Enabled = False
      txtContactNote.Text = ""
      txtContactNote.Enabled = True
      lblContactNotesDateTimeModified.Text = ""
      LblContactImageDisplayTitle.Text = ""
      PicContactImage.Image = Nothing
      ClearContactStatistics()
      ' Fills the inputs with the defaults held in _contactRecord.
      LanguageBox.Text = _contactRecord.Reference
      ModeBox.Text = _contactRecord.Category
      ' Takes the subgroup list from the first Preferences row, so that table must hold at least
      ' one row.
      LoadSubGroupItems(SharedState.NoteDataSet.Tables("Preferences").Rows(0).Item("ContactGroup_ID"))
      ' A non-empty label is wrapped as "(Mr) " with a trailing space. An empty label leaves the
      ' field as it was cleared.
      If Len(_contactRecord.Label) > 0 Then TextSecond.Text = "(" & _contactRecord.Label & ") "
      ComboFourth.Text = _contactRecord.Summary
      ' Skipped only when hours and minutes are both 0 and IsRunning is False. For example, 9, 5
      ' and True give "09:05" with "AM". Errors from the mask control are swallowed so the rest of
      ' the prefill still runs.
      If Not (_contactRecord.Hours = 0 And _contactRecord.Minutes = 0 And _contactRecord.IsRunning = False) Then
        Try
          StartDateMaskBox.CtlText = Format(_contactRecord.Hours, "00") & ":" & Format(_contactRecord.Minutes, "00")
          If _contactRecord.IsRunning = True Then
            EncodingBox.Text = "AM"
          Else
            EncodingBox.Text = "PM"
          End If
        Catch ex As Exception
        End Try
      End If
      ' The same rule applies to the end time, using Seconds, Priority and IsArchived.
      If Not (_contactRecord.Seconds = 0 And _contactRecord.Priority = 0 And _contactRecord.IsArchived = False) Then
        Try
          EndDateMaskBox.CtlText = Format(_contactRecord.Seconds, "00") & ":" & Format(_contactRecord.Priority, "00")
          If _contactRecord.IsArchived = True Then
            ProtocolBox.Text = "AM"
          Else
            ProtocolBox.Text = "PM"
          End If
        Catch ex As Exception
        End Try
      End If
      SecondaryComboBox.Text = _contactRecord.Status
      MainComboBox.Text = _contactRecord.Owner
      TimeoutBox.Text = _contactRecord.Location
      ComboFirst.Text = _contactRecord.Code
      ContactSaveButton.Visible = True
      ContactCancelButton.Visible = True
      AddButton2.Visible = False
      ContactRemoveButton.Visible = False
      ApplyFilterButton.Visible = False
      FirstButton.Visible = False
      DeleteButton.Visible = False
      SaveButton2.Visible = False
      ButtonEighth.Visible = False
      AddressAddButton.Visible = False
      AddressRemoveButton.Visible = False
      AddressSetDefaultButton.Visible = False
      AddressRemoveButton.Visible = False
      Button4.Visible = False
      CommandButton58.Visible = False
      CommandButton59.Visible = False
      IcqButton.Visible = False
      MsnButton.Visible = False
      btnInternetWebAddressSurfTo1.Visible = False
      WebAddress2GoButton.Visible = False
      IpAddressButton.Visible = False
      ImagePrintButton.Visible = False
      btnContactImageRemove.Visible = False
      btnContactImageInsert.Visible = False
      DetailButton.Visible = False
      BtnContactNotesFindNextInText.Visible = False
      CommandButton64.Visible = False
      BtnNotesPrint.Visible = False
      CommandButton63.Visible = False
      AddAddressMenuItem.Enabled = False
      AddPhoneNumberMenuItem.Enabled = False
      AddEmailAddressMenuItem.Enabled = False
      AddNoteMenuItem.Enabled = False
      ViewContactDetailsMenuItem.Enabled = False
      ViewContactTreeMenuItem.Enabled = False
      ViewAddressMenuItem.Enabled = False
      ViewInternetMenuItem.Enabled = False
      ViewMiscMenuItem.Enabled = False
      ViewImageMenuItem.Enabled = False
      ViewNotesMenuItem.Enabled = False
      ViewMenuItem.Enabled = False
      PrintContactSummaryMenuItem.Enabled = False
      EnableContactFields()
      EnablePhoneNumberInputs()
      EnableAddressInputs()
      EnableEmailFields()
      EnableProfileInputs()
      EnableInternetFields()
      With Me
        .ActiveControl = FolderBox
      End With
    End If
  End Sub
  ''' <summary>
  ''' Commits an add or an edit and then returns the form to browse mode.
  ''' </summary>
  Private Sub SaveContact(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactSaveButton.Click
    Me.Cursor = Cursors.WaitCursor
    ' In add mode each section is saved only if its changed flag is set. An unchanged contact
    ' section is cleared instead.
    If SharedState.ContactEditMode = 1 Then 'Add
      If SharedState.IsContactChanged = True Then
        SaveContact()
        ' StopTicks is read after SaveContact() and is used as the contact id by every later load
        ' in this handler.
        ModifyContactTree(LanguageBox.Text, ModeBox.Text, DescriptionInput.Text & " " & FolderInput.Text, SharedState.StopTicks, 1)
        FillContactNotes(SharedState.StopTicks)
        EnableContactFields()
      Else
        DisableContactFields()
        ClearContactFields()
      End If
      If SharedState.IsAddressChanged = True Then
        SaveAddress()
        EnableAddressInputs()
        ' The remove button appears with at least one address, and the set-default button with two
        ' or more.
        SharedState.AddressCount = LoadContactAddresses(SharedState.StopTicks)
        If SharedState.AddressCount > 0 Then
          AddressRemoveButton.Visible = True
          If SharedState.AddressCount > 1 Then AddressSetDefaultButton.Visible = True
        End If
      Else
        ' Disabling before clearing resets the unchanged address inputs without flagging them as
        ' edited.
        DisableAddressInputs()
        ClearAddressInputs()
        EnableAddressInputs()
      End If
      If SharedState.IsPhoneNumberChanged = True Then
        SavePhoneNumber()
        EnablePhoneNumberInputs()
        SharedState.PhoneNumberCount = LoadContactPhoneNumbers(SharedState.StopTicks)
        If SharedState.PhoneNumberCount > 0 Then
          SaveButton2.Visible = True
          If SharedState.PhoneNumberCount > 1 Then DeleteButton.Visible = True
        End If
      Else
        DisablePhoneNumberInputs()
        ClearPhoneNumberInputs()
        EnablePhoneNumberInputs()
        ' The returned count is not stored here, so PhoneNumberCount keeps the 0 set when the add
        ' began.
        LoadContactPhoneNumbers(SharedState.StopTicks)
      End If
      ' A non-zero LastRestoreTicks is used as the key of an EmailAddress row, which is attached
      ' to the new contact by setting its Contact_ID to StopTicks and pushing the table through
      ' QueueAdapter. Only concurrency errors are caught; any other exception from Update
      ' propagates.
      If SharedState.LastRestoreTicks > 0 Then
        Dim dtrEmailAddress_Row As DataRow = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(SharedState.LastRestoreTicks)
        If Not dtrEmailAddress_Row Is Nothing Then
          dtrEmailAddress_Row.BeginEdit()
          dtrEmailAddress_Row.Item("Contact_ID") = SharedState.StopTicks
          dtrEmailAddress_Row.EndEdit()
          Try
            SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
            ApplyFilterButton.Visible = True
          Catch oDBConcurrency As DBConcurrencyException
            MsgBox("DB Concurrency Error updating Email Address")
          End Try
        End If
      End If
      ' All changed flags and section modes are cleared before the tabs and menus return.
      SharedState.IsContactChanged = False
      SharedState.IsPhoneNumberChanged = False
      SharedState.IsAddressChanged = False
      SharedState.IsProfileChanged = False
      SharedState.ContactEditMode = 0
      SharedState.PhoneNumberEditMode = 0
      SharedState.AddressEditMode = 0
      SharedState.ProfileEditMode = 0
      ListTabs.TabPages.Add(ContactTreeTabPage)
      NotesTabControl.TabPages.Add(InternetTabPage)
      NotesTabControl.TabPages.Add(AdvancedPage)
      NotesTabControl.TabPages.Add(TabPgPicture)
      NotesTabControl.TabPages.Add(NotesTabPage)
      NotesTabControl.TabPages.Add(SecondTabPage)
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
      btnContactImageInsert.Visible = True
      ' DetailButton is shown only when the platform reports exactly "Win32NT".
      If System.Environment.OSVersion.Platform.ToString = "Win32NT" Then DetailButton.Visible = True
      StatusLine.Text = "New Contact was Added"
    ElseIf SharedState.ContactEditMode = 2 Then 'Edit
      ' Edit mode is entered only through the watched contact fields, so only the contact section
      ' is saved and reset here.
      If SharedState.IsContactChanged = True Then
        SaveContact()
        ModifyContactTree(LanguageBox.Text, ModeBox.Text, DescriptionInput.Text & " " & FolderInput.Text, SharedState.StopTicks, 2)
      End If
      SharedState.IsContactChanged = False
      SharedState.ContactEditMode = 0
      StatusLine.Text = "Changes to Contact were Saved"
    End If
    ' Runs after both branches, and also if the mode was already 0. The email buttons appear with
    ' at least one address, and CommandButton58 with two or more.
    SharedState.EmailAddressCount = LoadEmailAddresses(SharedState.StopTicks)
    If SharedState.EmailAddressCount > 0 Then
      ApplyFilterButton.Visible = True
      CommandButton59.Visible = True
      CommandButton55.Visible = True
      If SharedState.EmailAddressCount > 1 Then CommandButton58.Visible = True
    End If
    ContactSaveButton.Visible = False
    ContactCancelButton.Visible = False
    AddButton2.Visible = True
    btnCallTimerStartStop.Visible = True
    ContactRemoveButton.Visible = True
    AddressAddButton.Visible = True
    FirstButton.Visible = True
    Button4.Visible = True
    CommandButton64.Visible = True
    ' Refreshes the summary for the current contact id, then moves focus to StatusLine.
    ShowContactSummary(SharedState.StopTicks)
    Me.Cursor = Cursors.Arrow
    With Me
      .ActiveControl = StatusLine
    End With
  End Sub
  ''' <summary>
  ''' Discards the add or edit, reloads the contact that was showing (if there is one), and returns
  ''' to browse mode.
  ''' </summary>
  Private Sub CancelContactEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactCancelButton.Click
    DisableContactFields()
    DisablePhoneNumberInputs()
    DisableAddressInputs()
    DisableProfileInputs()
    ClearContactFields()
    ClearPhoneNumberInputs()
    ClearAddressInputs()
    ClearProfileInputs()
    ' The id defaults to 0, so nothing is reloaded unless one of the branches sets it.
    Dim lngContact_ID As Long
    If SharedState.ContactEditMode = 1 Then 'Add
      ' An add cancelled with no earlier contact (PauseTicks 0) falls through to the branch that
      ' disables the contact menus.
      If SharedState.PauseTicks > 0 Then
        StatusLine.Text = "Re-loading previous Contact..."
        lngContact_ID = SharedState.PauseTicks
      End If
    ElseIf SharedState.ContactEditMode = 2 Then 'Edit
      lngContact_ID = SharedState.StopTicks
    End If
    If lngContact_ID > 0 Then
      DisableContactFields()
      LoadContact(lngContact_ID)
      EnableContactFields()
      ContactRemoveButton.Visible = True
      ' ContactEditMode still holds the mode here because it is reset further down; moving that reset
      ' above this check would stop the previous contact's details from reloading.
      If SharedState.ContactEditMode = 1 Then
        If SharedState.ElapsedHours > 0 Then
          DisableAddressInputs()
          LoadAddress(SharedState.ElapsedHours)
          EnableAddressInputs()
          AddressAddButton.Visible = True
          AddressSetDefaultButton.Visible = True
          AddressRemoveButton.Visible = True
        End If
        If SharedState.ElapsedSeconds > 0 Then
          LoadPhoneNumber(SharedState.ElapsedSeconds)
          FirstButton.Visible = True
          DeleteButton.Visible = True
          SaveButton2.Visible = True
        End If
        If SharedState.ColumnCount > 0 Then LoadContactProfile(SharedState.ColumnCount)
        CommandButton64.Visible = True
        StatusLine.Text = "Re-loaded previous Contact..."
      End If
    Else
      ' With no contact to show, the menus that act on a contact are disabled.
      AddAddressMenuItem.Enabled = False
      AddPhoneNumberMenuItem.Enabled = False
      AddEmailAddressMenuItem.Enabled = False
      AddNoteMenuItem.Enabled = False
      ViewContactDetailsMenuItem.Enabled = False
      ViewContactTreeMenuItem.Enabled = False
      ViewAddressMenuItem.Enabled = False
      ViewInternetMenuItem.Enabled = False
      ViewMiscMenuItem.Enabled = False
      ViewImageMenuItem.Enabled = False
      ViewNotesMenuItem.Enabled = False
      ViewMenuItem.Enabled = False
      PrintContactSummaryMenuItem.Enabled = False
    End If
    ' An add resets every section's flag and mode. An edit resets only the contact section,
    ' because that is the only section edit mode touches.
    If SharedState.ContactEditMode = 1 Then
      SharedState.IsContactChanged = False
      SharedState.IsPhoneNumberChanged = False
      SharedState.IsAddressChanged = False
      SharedState.IsProfileChanged = False
      SharedState.ContactEditMode = 0
      SharedState.PhoneNumberEditMode = 0
      SharedState.AddressEditMode = 0
      SharedState.ProfileEditMode = 0
      StatusLine.Text = "New Contact Add was Cancelled"
    ElseIf SharedState.ContactEditMode = 2 Then
      SharedState.IsContactChanged = False
      SharedState.ContactEditMode = 0
      StatusLine.Text = "Changes to Contact were Cancelled"
    End If
    ' Restores the caption that OnContactFieldChanged set to "Apply" when editing began.
    ContactSaveButton.Text = "Save"
    ' Hides Save and Cancel and brings back Add and the call timer, whichever mode was cancelled.
    ContactSaveButton.Visible = False
    ContactCancelButton.Visible = False
    AddButton2.Visible = True
    btnCallTimerStartStop.Visible = True
    With Me
      .ActiveControl = StatusLine
    End With
  End Sub
End Class
