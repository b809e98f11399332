' Removes a contact together with its related rows, and loads, saves and deletes single
' phone-number records for the form's current contact. RemoveContact deletes the child rows table
' by table through parameterized OleDb commands on two shared connections. It clears and disables
' each UI section as it goes, deletes the Contacts row last and then zeroes many SharedState
' counters. Phone numbers go through a cached DataSet and adapter in SharedState: LoadPhoneNumber
' fills the inputs from a row found by key, OnPhoneNumberFieldChanged flags each edited control
' through its Tag and sets the edit mode, and SavePhoneNumber writes back only the flagged fields
' as an insert (mode 1) or an update (mode 2). The current contact id is kept in
' SharedState.StopTicks and the current phone number id in SharedState.ElapsedSeconds, so these
' methods depend on those being set first.
Imports System.Data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Contact Room "
    ''' <summary>
    ''' Asks for confirmation, then deletes every row tied to the contact id in
    ''' SharedState.StopTicks across the child tables, then the Contacts row itself, leaving the
    ''' form with no current contact.
    ''' </summary>
    Private Sub RemoveContact(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactRemoveButton.Click
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim answer As DialogResult
        Dim strSql As String
        Dim s As String

        ' Builds the name shown in the prompt and status line: description and folder joined by a
        ' space, then the filter text in parentheses. For example "Ann", "Smith" and "Acme" give
        ' "Ann Smith (Acme)". If description and folder are both empty, s is just the filter text.
        If Len(DescriptionInput.Text) > 0 Then s = s & DescriptionInput.Text
        If Len(FolderInput.Text) > 0 Then s = s & IIf(Len(DescriptionInput.Text) > 0, " " & FolderInput.Text, FolderInput.Text)
        If Len(s) > 0 Then
            If Len(FilterTextBox.Text) > 0 Then s = s & " (" & FilterTextBox.Text & ")"
        Else
            s = s & FilterTextBox.Text
        End If

        ' Only No cancels; nothing has been changed on screen or in the database before this
        ' point.
        answer = MessageBox.Show("Permanently Remove " & s & " from " & AppSettings.SettingText01 & "?", "Remove Contact", MessageBoxButtons.YesNo)
        If answer = DialogResult.No Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        'delete related records

        ListTabs.TabPages.Remove(ContactTreeTabPage)
        ' The detail tabs are taken off the tab controls first, so the user does not see the
        ' sections while they are being emptied.
        NotesTabControl.TabPages.Remove(InternetTabPage)
        NotesTabControl.TabPages.Remove(AdvancedPage)
        NotesTabControl.TabPages.Remove(TabPgPicture)
        NotesTabControl.TabPages.Remove(NotesTabPage)
        NotesTabControl.TabPages.Remove(SecondTabPage)


        DisableAddressInputs()
        ClearAddressInputs()

        ' ImageGraphics is deleted through RepairConnection and every other table through
        ' MainConnection; both stay open until the Close calls near the end.
        SharedState.MainConnection.Open()
        SharedState.RepairConnection.Open()

        ' OleDb binds ? placeholders by position, not by name, so each command has exactly one
        ' parameter added, in the same order as its placeholder.
        strSql = "DELETE * FROM [Addresses] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()
        ' Reloading with the same contact id refreshes the address list after the delete and
        ' stores the count that the loader returns.
        SharedState.AddressCount = LoadContactAddresses(SharedState.StopTicks)

        AddressAddButton.Visible = False
        AddressSetDefaultButton.Visible = False
        AddressRemoveButton.Visible = False

        DisablePhoneNumberInputs()
        ClearPhoneNumberInputs()

        strSql = "DELETE * FROM [PhoneNumbers] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        SharedState.PhoneNumberCount = LoadContactPhoneNumbers(SharedState.StopTicks)

        FirstButton.Visible = False
        SaveButton2.Visible = False
        DeleteButton.Visible = False

        DisableEmailFields()
        ClearEmailFields()

        strSql = "DELETE * FROM [EmailAddress] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()
        SharedState.EmailAddressCount = LoadEmailAddresses(SharedState.StopTicks)
        Button4.Visible = False
        CommandButton55.Visible = False
        CommandButton58.Visible = False
        CommandButton59.Visible = False

        DisableInternetFields()
        ClearInternetFields()

        strSql = "DELETE * FROM [ICQ] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        strSql = "DELETE * FROM [IPAddress] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        strSql = "DELETE * FROM [MSNMessenger] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        strSql = "DELETE * FROM [WebAddress] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        IcqButton.Visible = False
        MsnButton.Visible = False
        btnInternetWebAddressSurfTo1.Visible = False
        WebAddress2GoButton.Visible = False
        IpAddressButton.Visible = False

        DisableProfileInputs()
        ClearProfileInputs()
        strSql = "DELETE * FROM [ContactProfile] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()
        CommandButton47.Visible = False

        ClearContactStatistics()
        ' This table is keyed by ContactStatistic_ID, and the value comes from
        ' SharedState.TotalCallLength rather than from the contact id.
        strSql = "DELETE * FROM [ContactStatistics] WHERE ([ContactStatistic_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@ContactStatistic_ID", OleDbType.Integer).Value = SharedState.TotalCallLength
        cmd.ExecuteNonQuery()

        strSql = "DELETE * FROM [ImageGraphics] WHERE ([Contact_ID] = ?)"
        ' Image rows are deleted on RepairConnection, the second connection opened above.
        cmd = New OleDbCommand(strSql, SharedState.RepairConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()
        PicContactImage.Image = Nothing
        NoteLabel3.Text = ""
        LblContactImageDisplayTitle.Text = ""
        LblContactImageTitle.Text = ""

        btnContactImageInsert.Visible = False
        DetailButton.Visible = False
        btnContactImageRemove.Visible = False

        ' The note box is cleared while disabled. In the same way, OnPhoneNumberFieldChanged
        ' ignores changes that come from a disabled control.
        txtContactNote.Enabled = False
        txtContactNote.Text = ""
        txtContactNote.Enabled = True
        lblContactNotesDateTimeModified.Text = ""

        strSql = "DELETE * FROM [ContactNotes] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        SharedState.NoteCount = FillContactNotes(SharedState.StopTicks)
        CommandButton64.Visible = False
        CommandButton65.Visible = False
        BtnNotesPrint.Visible = False
        CommandButton63.Visible = False

        SummaryTextBox.Text = ""

        ' Removes the contact from the cached filtered sets as well. The businesses set is touched
        ' only when the filter text is not empty.
        Helpers.DeleteRowByKey(FilteredContactsSet, "FilteredContacts", SharedState.StopTicks)
        If FilterTextBox.Text.Length > 0 Then Helpers.DeleteRowByKey(FilteredBusinessesSet, "FilteredBusinesses", SharedState.StopTicks)

        DisableContactFields()
        ClearContactFields()

        ' The Contacts row goes last, after all the child tables above, so within this sequence no
        ' child row outlives its contact.
        strSql = "DELETE * FROM [Contacts] WHERE ([Contact_ID] = ?)"
        cmd = New OleDbCommand(strSql, SharedState.MainConnection)
        cmd.Parameters.Add("@Contact_ID", OleDbType.Integer).Value = SharedState.StopTicks
        cmd.ExecuteNonQuery()

        ModifyContactTree(LanguageBox.Text, ModeBox.Text, DescriptionInput.Text & " " & FolderInput.Text, SharedState.StopTicks, 3)

        ApplyFilterButton.Visible = False
        ContactRemoveButton.Visible = False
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

        ' Both connections are closed before the shared state is reset.
        SharedState.MainConnection.Close()
        SharedState.RepairConnection.Close()

        ' Zeroing StopTicks leaves no current contact id for later calls that read it; the other
        ' counters are zeroed as well.
        SharedState.StopTicks = 0
        SharedState.ElapsedSeconds = 0
        SharedState.ElapsedHours = 0
        SharedState.ColumnCount = 0
        SharedState.LastRestoreTicks = 0
        SharedState.ReportLineCount = 0
        SharedState.ReportPageCount = 0
        SharedState.CopySize = 0
        SharedState.CopyPosition = 0
        SharedState.MaxBackupSize = 0
        SharedState.MinBackupSize = 0
        SharedState.SkipCount = 0
        SharedState.Checksum = 0
        SharedState.UsageCounter = 0
        SharedState.RowCount = 0
        SharedState.ColumnCount = 0
        SharedState.PageNumber = 0
        SharedState.TotalRecords = 0
        SharedState.SkippedRecords = 0
        SharedState.ErrorCount = 0
        SharedState.WarningCount = 0
        SharedState.CallCount = 0

        ' s was built before the fields were cleared, so it still holds the removed contact's
        ' name.
        StatusLine.Text = "Removed Contact: " & s
        Me.Cursor = Cursors.Arrow

    End Sub


    ''' <summary>
    ''' Runs on ApplyFilterButton.Click. It builds a mailto: URI from SearchTextBox and opens it
    ''' through the shell, so the system's default mail handler receives it. UseShellExecute must be
    ''' True for a URI to be opened this way.
    ''' </summary>
    Private Sub ComposeEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyFilterButton.Click
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        Dim mailProcess As System.Diagnostics.Process
        Dim strMail As String

        strMail = "mailto:" & SearchTextBox.Text
        startInfo.FileName = strMail
        startInfo.UseShellExecute = True
        mailProcess = Helpers.ShellOpen(startInfo)

    End Sub


    ''' <summary>
    ''' Disables the main contact inputs. Change handlers that check Enabled, as
    ''' OnPhoneNumberFieldChanged does, then ignore edits made from code.
    ''' </summary>
    Private Sub DisableContactFields()
        FolderBox.Enabled = False
        DescriptionInput.Enabled = False
        FolderInput.Enabled = False
        FilterTextBox.Enabled = False
        LanguageBox.Enabled = False
        ModeBox.Enabled = False
        SearchTextBox.Enabled = False

    End Sub

    ''' <summary>
    ''' Re-enables the same seven controls that DisableContactFields turns off.
    ''' </summary>
    Private Sub EnableContactFields()
        FolderBox.Enabled = True
        DescriptionInput.Enabled = True
        FolderInput.Enabled = True
        FilterTextBox.Enabled = True
        LanguageBox.Enabled = True
        ModeBox.Enabled = True
        SearchTextBox.Enabled = True

    End Sub

    ''' <summary>
    ''' Blanks the contact inputs. Text is set to "" and the combo selections are also reset with
    ''' SelectedIndex -1.
    ''' </summary>
    Private Sub ClearContactFields()
        FolderBox.Text = ""
        DescriptionInput.Text = ""
        FolderInput.Text = ""
        FilterTextBox.Text = ""
        LanguageBox.Text = ""
        ModeBox.Text = ""
        SearchTextBox.Text = ""
        FolderBox.SelectedIndex = -1
        LanguageBox.SelectedIndex = -1
        ModeBox.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' The inputs are always disabled and cleared first, so a zero or unknown id leaves an empty,
    ''' disabled phone section. An early exit returns False, the default value of a Boolean
    ''' function.
    ''' </summary>
    Private Function LoadPhoneNumber(ByVal lngContactPhoneNumber_ID As Long) As Boolean
        'returns true if data row found, False if not found or if invalid phone number id is given

        DisablePhoneNumberInputs()
        ClearPhoneNumberInputs()

        ' Id 0 means no phone number and ends here with False.
        If lngContactPhoneNumber_ID = 0 Then Exit Function

        ' Rows.Find looks the id up in the table's primary key. The row found stays in
        ' SharedState.BatchRow, and its id is copied to ElapsedSeconds, which SavePhoneNumber uses
        ' in edit mode 2.
        SharedState.BatchRow = SharedState.BatchDataSet.Tables("PhoneNumbers").Rows.Find(lngContactPhoneNumber_ID)
        If Not SharedState.BatchRow Is Nothing Then
            SharedState.ElapsedSeconds = SharedState.BatchRow.Item("PhoneNumber_ID")

            ' If PhoneNumber is DBNull the assignment throws and PhoneExt is skipped as well. The
            ' empty Catch leaves those boxes blank and loading carries on.
            Try
                TextSecond.Text = SharedState.BatchRow.Item("PhoneNumber")
                PathInput.Text = SharedState.BatchRow.Item("PhoneExt")
            Catch
            End Try

            ' Prefixing "0" turns a null into "0" and 7 into "07", so each value compares
            ' numerically with 0. A stored 00:00 with the AM flag False counts as no time and the
            ' mask box stays empty. Hour 9, minute 5 with AM True shows "09:05" and "AM".
            If 0 & SharedState.BatchRow.Item("CallBetStartHr") = 0 And 0 & SharedState.BatchRow.Item("CallBetStartMin") = 0 And SharedState.BatchRow.Item("CallBetStartAm") = False Then
            Else
                Try
                    StartDateMaskBox.CtlText = Format(SharedState.BatchRow.Item("CallBetStartHr"), "00") & ":" & Format(SharedState.BatchRow.Item("CallBetStartMin"), "00")
                    If SharedState.BatchRow.Item("CallBetStartAm") = True Then
                        EncodingBox.Text = "AM"
                    Else
                        EncodingBox.Text = "PM"
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Same test and formatting for the end of the call window, with ProtocolBox holding
            ' its AM/PM value.
            If 0 & SharedState.BatchRow.Item("CallBetEndHr") = 0 And 0 & SharedState.BatchRow.Item("CallBetEndMin") = 0 And SharedState.BatchRow.Item("CallBetEndAm") = False Then
            Else
                Try
                    EndDateMaskBox.CtlText = Format(SharedState.BatchRow.Item("CallBetEndHr"), "00") & ":" & Format(SharedState.BatchRow.Item("CallBetEndMin"), "00")
                    If SharedState.BatchRow.Item("CallBetEndAm") = True Then
                        ProtocolBox.Text = "AM"
                    Else
                        ProtocolBox.Text = "PM"
                    End If
                Catch ex As Exception
                End Try
            End If

            ' The "" prefix turns a null description into an empty string.
            ComboFourth.Text = "" & SharedState.BatchRow.Item("PhoneNumberDesc")

            ' The inputs are enabled only after all fields are filled. The change handler ignores
            ' disabled controls, so filling them here is not taken as an edit.
            LoadPhoneNumber = True
            EnablePhoneNumberInputs()
        End If
    End Function

    ''' <summary>
    ''' Writes the flagged phone inputs to the cached PhoneNumbers table and sends them to the
    ''' database. After an insert it may also set the contact's default phone number, then refreshes
    ''' the statistics and clears the flags.
    ''' </summary>
    Private Sub SavePhoneNumber()
        Dim rows(0) As DataRow
        Dim contactRow As DataRow
        Dim row As DataRow

        ' Nothing is saved unless at least one control was marked by OnPhoneNumberFieldChanged.
        If ComboFourth.Tag = False And TextSecond.Tag = False And PathInput.Tag = False And StartDateMaskBox.Tag = False _
        And EncodingBox.Tag = False And EndDateMaskBox.Tag = False And ProtocolBox.Tag = False Then Exit Sub

        ' Mode 1 creates a new row stamped with the current time and user fields. Mode 2 edits the
        ' row whose id LoadPhoneNumber left in ElapsedSeconds.
        If SharedState.PhoneNumberEditMode = 1 Then
            row = SharedState.BatchDataSet.Tables("PhoneNumbers").NewRow
            row.Item("User_ID") = SharedState.BytesCopied
            row.Item("UserGroup_ID") = SharedState.BytesTotal
            row.Item("DateTimeStamp") = Date.Now
            row.Item("Published") = True

        ElseIf SharedState.PhoneNumberEditMode = 2 Then
            row = SharedState.BatchDataSet.Tables("PhoneNumbers").Rows.Find(SharedState.ElapsedSeconds)
            row.BeginEdit()
        End If

        ' Only controls whose Tag is True are written, so in an update any field the user did not
        ' touch keeps its stored value.
        If TextSecond.Tag = True Then
            row.Item("PhoneNumber") = TextSecond.Text
        End If
        If PathInput.Tag = True Then
            row.Item("PhoneExt") = PathInput.Text
        End If

        ' ClipText holds only the typed digits, without the colon. The first two digits are the
        ' hour and the last two the minutes, so "0930" saves 9 and 30. An hour over 12 forces PM
        ' but is stored unchanged, so "1430" saves hour 14 with the AM flag False. A change of the
        ' time or of its AM/PM box writes both.
        If StartDateMaskBox.ClipText <> "" And (StartDateMaskBox.Tag Or EncodingBox.Tag) Then
            row.Item("CallBetStartHr") = CDbl(Strings.Left(StartDateMaskBox.ClipText, 2))
            row.Item("CallBetStartMin") = CDbl(Strings.Right(StartDateMaskBox.ClipText, 2))
            If CByte(Strings.Left(StartDateMaskBox.ClipText, 2)) > 12 Or EncodingBox.Text = "PM" Then
                EncodingBox.Text = "PM"
                row.Item("CallBetStartAm") = False
            Else
                EncodingBox.Text = "AM"
                row.Item("CallBetStartAm") = True
            End If
        End If

        ' The end time follows the same rules as the start time above, using ProtocolBox for
        ' AM/PM.
        If EndDateMaskBox.ClipText <> "" And (EndDateMaskBox.Tag Or ProtocolBox.Tag) Then
            row.Item("CallBetEndHr") = CDbl(Strings.Left(EndDateMaskBox.ClipText, 2))
            row.Item("CallBetEndMin") = CDbl(Strings.Right(EndDateMaskBox.ClipText, 2))
            If CByte(Strings.Left(EndDateMaskBox.ClipText, 2)) > 12 Or ProtocolBox.Text = "PM" Then
                ProtocolBox.Text = "PM"
                row.Item("CallBetEndAm") = False
            Else
                ProtocolBox.Text = "AM"
                row.Item("CallBetEndAm") = True
            End If
        End If

        If ComboFourth.Tag = True Then
            row.Item("PhoneNumberDesc") = ComboFourth.Text
        End If


        ' '*** if inserted new record *** '

        row.Item("Address_ID") = SharedState.ElapsedHours
        ' Both modes link the row to the current address and contact ids held in SharedState.
        row.Item("Contact_ID") = SharedState.StopTicks

        If SharedState.PhoneNumberEditMode = 1 Then
            ' The RowUpdated handler is attached only around this insert so the id assigned by the
            ' database can be read back into the row. That id is then copied to ElapsedSeconds,
            ' and the description is added to the combo's list.
            SharedState.BatchDataSet.Tables("PhoneNumbers").Rows.Add(row)
            Try
                AddHandler SharedState.BatchAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.BatchAdapter.Update(SharedState.BatchDataSet, "PhoneNumbers")
                SharedState.ElapsedSeconds = row.Item("PhoneNumber_ID")
                RemoveHandler SharedState.BatchAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                ComboFourth.Items.Add(ComboFourth.Text)
            Catch daex As DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & daex.Message)
            End Try
            ' After an insert the PhoneNumbers table is reloaded from the database on
            ' MainConnection, whether or not the update succeeded.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.BatchAdapter, SharedState.BatchCommandBuilder, SharedState.BatchDataSet, "PhoneNumbers", "", Nothing, "PhoneNumber_ID", True)

        ElseIf SharedState.PhoneNumberEditMode = 2 Then
            ' EndEdit closes the BeginEdit started above so the changed values are in place before
            ' Update sends them.
            row.EndEdit()
            Try
                SharedState.BatchAdapter.Update(SharedState.BatchDataSet, "PhoneNumbers")
            Catch daex As DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & daex.Message)
            End Try
        End If


        ' '*** after a new phone number record is inserted, make it the contact's
        ' '*** phone number if the contact record has none yet

        If SharedState.PhoneNumberEditMode = 1 Then
            ' ElapsedSeconds now holds the new id. It becomes the contact's phone number only when
            ' the contact has none yet (0 or null; prefixing "0" lets null compare as zero).
            contactRow = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If Not contactRow Is Nothing Then
                If (0 & contactRow.Item("PhoneNumber_ID")) = 0 Then
                    contactRow.BeginEdit()
                    contactRow.Item("PhoneNumber_ID") = SharedState.ElapsedSeconds
                    contactRow.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch daex As DBConcurrencyException
                        MsgBox("Contact Update Failed:" & vbCrLf & daex.Message)
                    End Try
                End If
            End If
        End If

        ' The contact statistics are saved and then reloaded after every phone save, as
        ' DeletePhoneNumber also does.
        SaveContactStatistics()

        LoadContactStatistics(SharedState.TotalCallLength, True)
        ' All flags are reset so the next save writes only edits made after this one.
        ComboFourth.Tag = False
        TextSecond.Tag = False
        PathInput.Tag = False
        StartDateMaskBox.Tag = False
        EncodingBox.Tag = False
        EndDateMaskBox.Tag = False
        ProtocolBox.Tag = False

    End Sub

    ''' <summary>
    ''' Delete marks the cached row for removal, and the adapter's Update sends the DELETE. If no
    ''' row is found, Update still runs and the statistics are still refreshed.
    ''' </summary>
    Private Sub DeletePhoneNumber(ByVal lngContactPhoneNumber_ID As Long)
        Dim row As DataRow

        row = SharedState.BatchDataSet.Tables("PhoneNumbers").Rows.Find(lngContactPhoneNumber_ID)
        If Not row Is Nothing Then row.Delete()

        Try
            SharedState.BatchAdapter.Update(SharedState.BatchDataSet, "PhoneNumbers")
        Catch daex As DBConcurrencyException
            MsgBox("Update Failed:" & vbCrLf & daex.Message)
        End Try
        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)
    End Sub


    Private Sub OnPhoneNumberFieldChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        EncodingBox.TextChanged, ProtocolBox.TextChanged, StartDateMaskBox.Change, EndDateMaskBox.Change, PathInput.TextChanged, _
        TextSecond.TextChanged, ComboFourth.TextChanged

        ' sender is late-bound. A disabled sender means the change came from code, such as loading
        ' or clearing, so it is not counted as an edit.
        If Not sender.Enabled Then Exit Sub
        SharedState.IsPhoneNumberChanged = True

        ' PhoneNumberEditMode 0 means a loaded number has not changed yet, so the first change
        ' switches to edit mode 2. In insert mode 1, every time and description control is
        ' flagged, so all of them are written even if the user never touched them.
        If SharedState.PhoneNumberEditMode = 0 Then
            ' The first real edit of a loaded number swaps the list buttons for Apply and Cancel.
            SharedState.PhoneNumberEditMode = 2
            PhoneNumberSaveButton.Text = "Apply"
            PhoneNumberSaveButton.Visible = True
            PhoneNumberCancelButton.Visible = True
            FirstButton.Visible = False
            DeleteButton.Visible = False
            SaveButton2.Visible = False
            ButtonEighth.Visible = False
            StatusLine.Text = "Editing Phone Number"

        ElseIf SharedState.PhoneNumberEditMode = 1 Then
            ComboFourth.Tag = True
            StartDateMaskBox.Tag = True
            EncodingBox.Tag = True
            EndDateMaskBox.Tag = True
            ProtocolBox.Tag = True
        End If

        ' Combo boxes get autocomplete. Every changed control then marks itself through its Tag so
        ' that SavePhoneNumber writes it.
        If sender.GetType.Name = "ComboBox" Then Helpers.AutoCompleteComboBox(sender)
        sender.Tag = True

    End Sub


#End Region
End Class
