' Drives the phone-number tab of the contact form: a read-only DataGrid lists the contact's
' numbers, a cell click loads one into seven input controls, and buttons run an add, save and
' cancel cycle plus remove, make-default and assign-to-address actions. Handlers share state
' through SharedState: PhoneNumberEditMode (0 idle, 1 adding, 2 changing), ElapsedSeconds holding
' the loaded PhoneNumber_ID, ElapsedMinutes the one loaded before it, StopTicks the contact's key
' and ElapsedHours the address key that numbers are assigned to. Each action writes through a data
' adapter. LoadContactPhoneNumbers then refills the grid, and its returned row count, kept in
' PhoneNumberCount, decides which buttons are visible. The hidden ID columns set up by
' BuildPhoneNumbersGridStyle are read by position in the click and assign handlers.
#Region " Imports "

Imports System.Math
Imports System.Data.Oledb
Imports ContactManager.Helpers
Imports ContactManager.AppSettings
Imports System.Net.Mail
Imports System.Web.Mail
Imports ADOX
Imports Controls.SelectionGrid
Imports System.ComponentModel


#End Region

Partial Public Class ContactForm
    Inherits Form


#Region " Windows Form Designer generated code "

#End Region

#Region " Phone Number Tab Event Procedures     (PNumber) "

    ''' <summary>
    ''' Only a click on a data cell changes the loaded number: the row's ID goes to ElapsedSeconds
    ''' and LoadPhoneNumber fills the inputs from it. Clicks on headers, resize borders or empty
    ''' space return early.
    ''' </summary>
    Private Sub PhoneNumbersGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ContactPhoneNumbersGrid.MouseDown

        Dim myHitTestInfo As DataGrid.HitTestInfo
        Dim pt As New Point(e.X, e.Y)

        myHitTestInfo = ContactPhoneNumbersGrid.HitTest(pt)

        ' DataSource is read late-bound as the DataTable bound in LoadContactPhoneNumbers. With no
        ' rows there is nothing to select, so every kind of click is ignored.
        If ContactPhoneNumbersGrid.DataSource.Rows.Count = 0 Then
            Exit Sub
        End If

        ' A row-header click makes the row current and focuses the grid but, unlike a cell click,
        ' leaves ElapsedSeconds and the loaded inputs as they were.
        If myHitTestInfo.Type = DataGrid.HitTestType.RowHeader Then
            ContactPhoneNumbersGrid.CurrentCell = New DataGridCell(myHitTestInfo.Row, 0)
            ContactPhoneNumbersGrid.Focus()
            Exit Sub
        End If

        If myHitTestInfo.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub
        End If

        If myHitTestInfo.Type = DataGrid.HitTestType.ColumnResize Then
            Exit Sub
        End If

        ' A click below the last row meets no number.
        If myHitTestInfo.Type = DataGrid.HitTestType.None Then
            Exit Sub
        End If

        ContactPhoneNumbersGrid.CurrentCell = New DataGridCell(myHitTestInfo.Row, 0)

        ' The ID being replaced is kept in ElapsedMinutes, which CancelPhoneNumberEdit reloads in
        ' preference to ElapsedSeconds when it is above zero. A zero ID, meaning nothing is
        ' loaded, does not overwrite it.
        If SharedState.ElapsedSeconds > 0 Then
            SharedState.ElapsedMinutes = SharedState.ElapsedSeconds
        End If

        ' Column 0 is the hidden PhoneNumber_ID column, so it must stay first in
        ' BuildPhoneNumbersGridStyle.
        SharedState.ElapsedSeconds = ContactPhoneNumbersGrid(ContactPhoneNumbersGrid.CurrentRowIndex, 0)
        LoadPhoneNumber(SharedState.ElapsedSeconds)

    End Sub

    Protected Sub DbGrdContactPhoneNumbers_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles ContactPhoneNumbersGrid.Scroll
        ContactPhoneNumbersGrid.Focus()
    End Sub

    ''' <summary>
    ''' One Enter handler serves all seven phone inputs. Because sender is typed Object, ForeColor,
    ''' BackColor and Name are reached by late binding, and the handler works for any of them
    ''' without a cast.
    ''' </summary>
    Private Sub HighlightSenderColors(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProtocolBox.Enter, EncodingBox.Enter, PathInput.Enter, StartDateMaskBox.Enter, EndDateMaskBox.Enter, ComboFourth.Enter, TextSecond.Enter

        sender.ForeColor = Color.DarkBlue
        sender.BackColor = Color.White

        If sender.Name = TextSecond.Name Then
        End If

    End Sub

    ''' <summary>
    ''' Returns the control to the form-wide DefaultTextColor and DefaultBackgroundColor rather than
    ''' to colours saved on Enter, so every input ends with the same pair.
    ''' </summary>
    Private Sub RestoreSenderColors(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProtocolBox.Leave, EncodingBox.Leave, PathInput.Leave, StartDateMaskBox.Leave, EndDateMaskBox.Leave, ComboFourth.Leave, TextSecond.Leave
        sender.ForeColor = DefaultTextColor
        sender.BackColor = DefaultBackgroundColor
    End Sub

    ''' <summary>
    ''' Starts a new number only from the idle mode 0; a click while adding or changing does
    ''' nothing. The current ID is parked in ElapsedMinutes for a cancel, and ElapsedSeconds is set
    ''' to 0 to mark that no stored number is loaded. The inputs are then pre-filled from
    ''' _contactRecord, and only the save and cancel buttons are left visible.
    ''' </summary>
    Private Sub BeginAddPhoneNumber(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstButton.Click

        If SharedState.PhoneNumberEditMode = 0 Then ' check for currently editing a different phone number.
            If SharedState.ElapsedSeconds > 0 Then
                SharedState.ElapsedMinutes = SharedState.ElapsedSeconds
            End If
            SharedState.PhoneNumberEditMode = 1
            DisablePhoneNumberInputs()
            ClearPhoneNumberInputs()
            SharedState.ElapsedSeconds = 0
            ' Label is wrapped in parentheses with a trailing space, e.g. "212" becomes "(212) ".
            ' An empty Label leaves the box blank.
            If Len(_contactRecord.Label) > 0 Then
                TextSecond.Text = "(" & _contactRecord.Label & ") "
            End If
            ComboFourth.Text = _contactRecord.Summary
            ' Zero Hours and Minutes with IsRunning False count as no start time and leave the
            ' cleared "__:__" mask. Otherwise Hours 9 and Minutes 5 give "09:05", and IsRunning
            ' picks AM (True) or PM (False). Any exception while filling is swallowed, so the add
            ' still goes ahead.
            If _contactRecord.Hours = 0 And _contactRecord.Minutes = 0 And _contactRecord.IsRunning = False Then
            Else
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
            ' The same rule applies to the end time, using Seconds, Priority and IsArchived: 0, 0
            ' and False leave it blank, while Seconds 17 and Priority 30 give "17:30".
            If _contactRecord.Seconds = 0 And _contactRecord.Priority = 0 And _contactRecord.IsArchived = False Then
            Else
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
            PhoneNumberSaveButton.Visible = True
            PhoneNumberCancelButton.Visible = True
            FirstButton.Visible = False
            DeleteButton.Visible = False
            SaveButton2.Visible = False
            ButtonEighth.Visible = False
            EnablePhoneNumberInputs()
            StatusLine.Text = "Add new Phone Number"
            Me.ActiveControl = TextSecond
        ElseIf SharedState.PhoneNumberEditMode = 1 Or SharedState.PhoneNumberEditMode = 2 Then
        End If

    End Sub

    ''' <summary>
    ''' Handles the save button in both modes and calls the parameterless SavePhoneNumber overload
    ''' for the actual write. Whatever happened, it then clears the change flag, reloads the grid
    ''' for contact StopTicks, restores the buttons from the new count and returns the mode to 0.
    ''' </summary>
    Private Sub SavePhoneNumber(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PhoneNumberSaveButton.Click

        ' 1 is a new number and 2 is a change to an existing one. IsPhoneNumberChanged decides whether
        ' anything is written. A new number without it is simply discarded.
        If SharedState.PhoneNumberEditMode = 1 Then
            If SharedState.IsPhoneNumberChanged = True Then
                SavePhoneNumber()
                StatusLine.Text = "New Phone Number Saved"
            Else
                DisablePhoneNumberInputs()
                ClearPhoneNumberInputs()
            End If
        ElseIf SharedState.PhoneNumberEditMode = 2 Then
            ' In mode 2 an unchanged number writes nothing and leaves the inputs as they are.
            If SharedState.IsPhoneNumberChanged = True Then
                SavePhoneNumber()
                EnablePhoneNumberInputs()
                StatusLine.Text = "Changes to Phone Number Saved"
            End If
        End If
        ' Cleared whatever the outcome, so the next add or change starts with no pending edit.
        SharedState.IsPhoneNumberChanged = 0

        PhoneNumberSaveButton.Visible = False
        PhoneNumberCancelButton.Visible = False
        ' The refreshed count drives the buttons below. DeleteButton, which runs
        ' SetDefaultPhoneNumber, is only switched on here when the count is above 1.
        SharedState.PhoneNumberCount = LoadContactPhoneNumbers(SharedState.StopTicks)
        FirstButton.Visible = True
        If SharedState.PhoneNumberCount > 1 Then
            DeleteButton.Visible = True
        End If
        SaveButton2.Visible = True
        ButtonEighth.Visible = True
        If SharedState.PhoneNumberEditMode = 2 Then
            ' Only a change to an existing number rewrites the contact's row in FilteredContacts
            ' from the form's current texts, with TextSecond carrying the number. The array starts
            ' with the StopTicks key, and the same key is passed last. FilteredBusinesses is
            ' updated only when FilterTextBox is non-empty.
            Helpers.UpdateRowFromArray(FilteredContactsSet, "FilteredContacts", New Object() {SharedState.StopTicks, DescriptionInput.Text, FolderInput.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            If FilterTextBox.Text.Length > 0 Then
                Helpers.UpdateRowFromArray(FilteredBusinessesSet, "FilteredBusinesses", New Object() {SharedState.StopTicks, FilterTextBox.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            End If
        End If
        ' The mode is reset after the search lists are updated, so later clicks start from the
        ' idle state.
        SharedState.PhoneNumberEditMode = 0
        ContactPhoneNumbersGrid.Focus()
        ' An empty grid gets no current cell: .NET ignores it, Mono's DataGrid throws.
        If SharedState.PhoneNumberCount > 0 Then ContactPhoneNumbersGrid.CurrentCell = New DataGridCell(0, 0)

    End Sub

    ''' <summary>
    ''' Throws away the inputs and reloads the number that was showing before the edit. For example,
    ''' with ID 12 selected, BeginAddPhoneNumber sets ElapsedMinutes to 12 and ElapsedSeconds to 0,
    ''' so cancel reloads 12; with nothing remembered (0), it falls back to ElapsedSeconds.
    ''' </summary>
    Private Sub CancelPhoneNumberEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PhoneNumberCancelButton.Click

        DisablePhoneNumberInputs()
        ClearPhoneNumberInputs()

        If SharedState.ElapsedMinutes > 0 Then
            LoadPhoneNumber(SharedState.ElapsedMinutes)
        Else
            LoadPhoneNumber(SharedState.ElapsedSeconds)
        End If

        ' The status text depends on the mode, so it is read before PhoneNumberEditMode is reset
        ' below.
        If SharedState.PhoneNumberEditMode = 1 Then
            StatusLine.Text = "Cancelled new Phone Number add"
        ElseIf SharedState.PhoneNumberEditMode = 2 Then
            StatusLine.Text = "Aborted changes to Phone Number"
        End If

        SharedState.IsPhoneNumberChanged = 0
        SharedState.PhoneNumberEditMode = 0
        PhoneNumberSaveButton.Text = "Save"
        PhoneNumberSaveButton.Visible = False
        PhoneNumberCancelButton.Visible = False
        FirstButton.Visible = True

        ' SaveButton2 (remove) and ButtonEighth (assign) need at least one number, and
        ' DeleteButton (make default) more than one.
        If SharedState.PhoneNumberCount > 0 Then
            SaveButton2.Visible = True
            ButtonEighth.Visible = True
            If SharedState.PhoneNumberCount > 1 Then
                DeleteButton.Visible = True
            End If
        End If

        ContactPhoneNumbersGrid.Focus()

    End Sub

    ''' <summary>
    ''' Removes the loaded number (ElapsedSeconds) after a Yes/No prompt, reloads the grid, then
    ''' keeps the contact's default PhoneNumber_ID in the Contacts table pointing at a number that
    ''' still exists. The number's text is taken from TextSecond before the inputs are cleared, for
    ''' the prompt and the final status line.
    ''' </summary>
    Private Sub RemovePhoneNumber(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton2.Click

        Dim dr As DataRow
        Dim strStateName As String

        strStateName = TextSecond.Text
        Dim response As DialogResult = MessageBox.Show("Permanently Remove " & strStateName & " from this Contact?", "Remove Contact Phone Number", MessageBoxButtons.YesNo)

        If response = DialogResult.No Then
            Exit Sub
        End If

        DisablePhoneNumberInputs()
        ClearPhoneNumberInputs()
        EnablePhoneNumberInputs()
        DeletePhoneNumber(SharedState.ElapsedSeconds)
        SharedState.PhoneNumberCount = LoadContactPhoneNumbers(SharedState.StopTicks)
        ' Below two numbers DeleteButton (make default) is hidden; at zero, SaveButton2 and
        ' ButtonEighth are hidden as well.
        If SharedState.PhoneNumberCount < 2 Then
            DeleteButton.Visible = False
            If SharedState.PhoneNumberCount = 0 Then
                DeleteButton.Visible = False
                SaveButton2.Visible = False
                ButtonEighth.Visible = False
            End If
        End If
        ' Rows.Find looks the contact up by the Contacts table's primary key and returns Nothing
        ' when StopTicks matches no row; the default is then left untouched.
        dr = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
        'check for removing default value

        If Not dr Is Nothing Then
            ' Prefixing "0" turns a null default into "0" and 7 into "07", which still compares
            ' equal to 7. If the deleted number was the default, the first remaining grid row
            ' becomes the new default and is loaded; with none left, the default becomes 0.
            If SharedState.ElapsedSeconds = (0 & dr.Item("PhoneNumber_ID")) Then
                dr.BeginEdit()
                If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count > 0 Then
                    MsgBox(strStateName & " is the Contact's default Phone Number, " & vbCrLf & "The first number in the Phone Number grid will be used as the new default.")
                    SharedState.ElapsedSeconds = ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows(0).Item("PhoneNumber_ID")
                    dr.Item("PhoneNumber_ID") = SharedState.ElapsedSeconds
                Else 'means this was only phone number, so none is default
                    dr.Item("PhoneNumber_ID") = 0
                    SharedState.ElapsedSeconds = 0
                End If
                dr.EndEdit()
                ' Only a DBConcurrencyException from the write is caught and shown, and the edited
                ' row stays changed in ReportDataSet.
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                Catch ex As DBConcurrencyException
                    MsgBox("Update Failed:" & vbCrLf & ex.Message)
                End Try
            Else
                ' A non-default number was removed. If that emptied the grid, the default is
                ' cleared to 0; otherwise ElapsedSeconds takes the current default, so that number
                ' is loaded next.
                If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count = 0 Then
                    dr.BeginEdit()
                    dr.Item("PhoneNumber_ID") = 0
                    dr.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch ex As DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & ex.Message)
                    End Try
                Else
                    SharedState.ElapsedSeconds = (0 & dr.Item("PhoneNumber_ID"))
                End If
            End If
        End If
        ' A positive ElapsedSeconds is the number that will now show: it is loaded, and the
        ' contact's search-list rows are rewritten with it. At 0, meaning no number remains, the
        ' inputs stay cleared.
        If SharedState.ElapsedSeconds > 0 Then
            LoadPhoneNumber(SharedState.ElapsedSeconds)
            Helpers.UpdateRowFromArray(FilteredContactsSet, "FilteredContacts", New Object() {SharedState.StopTicks, DescriptionInput.Text, FolderInput.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            If FilterTextBox.Text.Length > 0 Then
                Helpers.UpdateRowFromArray(FilteredBusinessesSet, "FilteredBusinesses", New Object() {SharedState.StopTicks, FilterTextBox.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            End If
        End If

        StatusLine.Text = "Removed Phone Number: " & strStateName
        ContactPhoneNumbersGrid.Focus()
        ' An empty grid gets no current cell: .NET ignores it, Mono's DataGrid throws.
        If SharedState.PhoneNumberCount > 0 Then ContactPhoneNumbersGrid.CurrentCell = New DataGridCell(0, 0)

    End Sub

    ''' <summary>
    ''' Makes the loaded number (ElapsedSeconds) the contact's default by storing its ID in the
    ''' Contacts row for StopTicks and writing through ReportAdapter. It then marks ComboFourth and
    ''' refreshes the search lists. Nothing happens if the contact row is not found.
    ''' </summary>
    Private Sub SetDefaultPhoneNumber(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim dr As DataRow

        dr = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
        If Not dr Is Nothing Then
            ' Leaves without asking when the selected number is already the default. Prefixing "0"
            ' lets a null default compare as no default.
            If (0 & dr.Item("PhoneNumber_ID")) = SharedState.ElapsedSeconds Then
                MsgBox(TextSecond.Text & " is already the Default Number.")
                Exit Sub
            End If
            Dim response As DialogResult = MessageBox.Show("Make " & TextSecond.Text & " the Default Phone Number for this Contact?", "Change Default Phone Number", MessageBoxButtons.YesNo)
            If response = DialogResult.No Then
                Exit Sub
            End If
            dr.BeginEdit()
            dr.Item("PhoneNumber_ID") = SharedState.ElapsedSeconds
            dr.EndEdit()
            Try
                SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                StatusLine.Text = "Changed Default Phone Number to: " & TextSecond.Text
            Catch ex As DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & ex.Message)
            End Try
            ' ComboFourth gets a " (Default)" suffix, e.g. "Office" becomes "Office (Default)",
            ' and is disabled for the change and enabled again after.
            ComboFourth.Enabled = False
            ComboFourth.Text = ComboFourth.Text & " (Default)"
            ComboFourth.Enabled = True
            Helpers.UpdateRowFromArray(FilteredContactsSet, "FilteredContacts", New Object() {SharedState.StopTicks, DescriptionInput.Text, FolderInput.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            If FilterTextBox.Text.Length > 0 Then
                Helpers.UpdateRowFromArray(FilteredBusinessesSet, "FilteredBusinesses", New Object() {SharedState.StopTicks, FilterTextBox.Text, TextSecond.Text, SearchTextBox.Text, LanguageBox.Text, ModeBox.Text}, SharedState.StopTicks)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ties the loaded number to the address in ElapsedHours by setting its Address_ID in
    ''' BatchDataSet's PhoneNumbers table and writing through BatchAdapter. It then reloads the grid
    ''' and highlights every row whose hidden column 1 (Address_ID) equals ElapsedHours.
    ''' </summary>
    Private Sub AssignPhoneNumberToAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEighth.Click

        Dim Dr As DataRow
        Dim skipSelection As Boolean
        Dr = SharedState.BatchDataSet.Tables("PhoneNumbers").Rows.Find(SharedState.ElapsedSeconds)
        If Not Dr Is Nothing Then 'if invalid searchkey then dr is nothing.  SharedState.ElapsedSeconds (PhoneNumber_ID) should always be valid
            If Dr("Address_ID") = SharedState.ElapsedHours Then
                MsgBox(TextSecond.Text & " is already assigned to the current Address.")
                Exit Sub
            End If

            Dim response As DialogResult = MessageBox.Show("Assign " & TextSecond.Text & " to the current Address?", "Assign Phone Number", MessageBoxButtons.YesNo)
            If response = DialogResult.No Then
                Exit Sub
            End If

            Dr.BeginEdit()
            Dr("Address_ID") = SharedState.ElapsedHours
            Dr.EndEdit()
            Try ' update to access db
                SharedState.BatchAdapter.Update(SharedState.BatchDataSet, "PhoneNumbers")
                StatusLine.Text = "Assigned " & TextSecond.Text & " to the current Address."
            Catch ex As DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & ex.Message)
            End Try
            ' The returned count is dropped: an assignment does not change how many numbers the
            ' contact has, so PhoneNumberCount stays valid.
            LoadContactPhoneNumbers(SharedState.StopTicks)
            Dim ctr As Long
            ' Highlighting happens only with two or more rows. The loop runs 1 to Count and
            ' indexes rows as ctr - 1, so three rows visit rows 0, 1 and 2; matching rows are
            ' selected and all others unselected.
            If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count > 1 Then
                For ctr = 1 To ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count
                    If ContactPhoneNumbersGrid(ctr - 1, 1) = SharedState.ElapsedHours And Not skipSelection Then
                        ContactPhoneNumbersGrid.Select(ctr - 1)
                    Else
                        ContactPhoneNumbersGrid.UnSelect(ctr - 1)
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Locks the same seven inputs that have the Enter and Leave colour handlers.
    ''' EnablePhoneNumberInputs is its exact opposite, and the add, save, cancel and remove handlers
    ''' pair them with ClearPhoneNumberInputs.
    ''' </summary>
    Private Sub DisablePhoneNumberInputs()

        TextSecond.Enabled = False
        PathInput.Enabled = False
        ComboFourth.Enabled = False
        StartDateMaskBox.Enabled = False
        EncodingBox.Enabled = False
        EndDateMaskBox.Enabled = False
        ProtocolBox.Enabled = False

    End Sub

    Private Sub EnablePhoneNumberInputs()

        TextSecond.Enabled = True
        PathInput.Enabled = True
        ComboFourth.Enabled = True
        StartDateMaskBox.Enabled = True
        EncodingBox.Enabled = True
        EndDateMaskBox.Enabled = True
        ProtocolBox.Enabled = True

    End Sub

    ''' <summary>
    ''' The two masked time boxes go back to the "__:__" placeholder through CtlText. SelectedIndex
    ''' -1 leaves no list item selected in the three combo boxes.
    ''' </summary>
    Private Sub ClearPhoneNumberInputs()

        TextSecond.Text = ""
        PathInput.Text = ""
        ComboFourth.Text = ""
        StartDateMaskBox.CtlText = "__:__"
        EncodingBox.Text = ""
        EndDateMaskBox.CtlText = "__:__"
        ProtocolBox.Text = ""

        ComboFourth.SelectedIndex = -1
        EncodingBox.SelectedIndex = -1
        ProtocolBox.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' MappingName must equal the table name filled in LoadContactPhoneNumbers for the DataGrid to
    ''' apply this style. Columns follow the SELECT's order. PhoneNumber_ID and Address_ID have
    ''' width 0, so they are hidden but still readable by position, and the five visible columns add
    ''' up to 97+37+98+62+62 = 356 pixels.
    ''' </summary>
    Private Sub BuildPhoneNumbersGridStyle()

        Dim tsEmails As New DataGridTableStyle
        tsEmails.MappingName = "ContactPhoneNumbers"

        Dim TextCol As New DataGridTextBoxColumn
        TextCol.MappingName = "PhoneNumber_ID"
        TextCol.Width = 0
        TextCol.HeaderText = ""
        ' NullText " " shows database nulls as blanks instead of the grid's default null text.
        TextCol.NullText = " "
        tsEmails.GridColumnStyles.Add(TextCol)

        ' Address_ID must stay second, because AssignPhoneNumberToAddress reads column 1 to find
        ' the rows on the current address.
        Dim TextCol2 As New DataGridTextBoxColumn
        TextCol2.MappingName = "Address_ID"
        TextCol2.Width = 0
        TextCol2.HeaderText = ""
        TextCol2.NullText = " "
        tsEmails.GridColumnStyles.Add(TextCol2)

        Dim TextCol3 As New DataGridTextBoxColumn
        TextCol3.MappingName = "PhoneNumber"
        TextCol3.Width = 97
        TextCol3.HeaderText = "Number"
        TextCol3.NullText = " "
        tsEmails.GridColumnStyles.Add(TextCol3)

        Dim TextCol4 As New DataGridTextBoxColumn
        TextCol4.MappingName = "PhoneExt"
        TextCol4.Width = 37
        TextCol4.HeaderText = "Ext."
        TextCol4.NullText = " "
        TextCol4.ReadOnly = True
        tsEmails.GridColumnStyles.Add(TextCol4)

        Dim TextCol5 As New DataGridTextBoxColumn
        TextCol5.MappingName = "PhoneNumberDesc"
        TextCol5.Width = 98
        TextCol5.HeaderText = "Description"
        TextCol5.NullText = " "
        TextCol5.ReadOnly = True
        tsEmails.GridColumnStyles.Add(TextCol5)

        Dim TextCol6 As New DataGridTextBoxColumn
        ' CallBetStart and CallBetEnd are the text columns built by the query's iif expressions,
        ' not stored fields.
        TextCol6.MappingName = "CallBetStart"
        TextCol6.Width = 62
        TextCol6.HeaderText = "From"
        TextCol6.NullText = " "
        TextCol6.Alignment = HorizontalAlignment.Center
        TextCol6.ReadOnly = True
        tsEmails.GridColumnStyles.Add(TextCol6)

        Dim TextCol7 As New DataGridTextBoxColumn
        TextCol7.MappingName = "CallBetEnd"
        TextCol7.Width = 62
        TextCol7.HeaderText = "To"
        TextCol7.NullText = " "
        TextCol7.Alignment = HorizontalAlignment.Center
        TextCol7.ReadOnly = True
        tsEmails.GridColumnStyles.Add(TextCol7)

        tsEmails.RowHeadersVisible = False

        ' Add the new grid table style to the datagrid for display. 
        tsEmails.AlternatingBackColor = Color.LightCyan
        ContactPhoneNumbersGrid.TableStyles.Add(tsEmails)
        ' Grid-wide ReadOnly blocks in-place editing, so changes go through the inputs and the
        ' save button.
        ContactPhoneNumbersGrid.ReadOnly = True
        ContactPhoneNumbersGrid.SelectionEnabled = True

    End Sub

    ''' <summary>
    ''' Reloads every phone number of contact lngContact_ID into ContactPhoneNumbersSet, rebinds the
    ''' grid and returns the row count. Each call builds a new PhoneNumberAdapter on
    ''' SharedState.MainConnection.
    ''' </summary>
    Public Function LoadContactPhoneNumbers(ByVal lngContact_ID As Long) As Long

        Dim strQuery As String

        ' Both call times are formatted in SQL as hour, colon, minutes padded to two digits, then
        ' am or pm. For example, CallBetStartHr 9, CallBetStartMin 5 and CallBetStartAm True give
        ' "9:05 am", while hour and minutes both 0 give an empty string. The contact ID is
        ' appended as a Long, so only digits and a sign reach the query text.
        strQuery = "SELECT [PhoneNumbers].PhoneNumber_ID, [PhoneNumbers].Address_ID, PhoneNumber, PhoneExt, PhoneNumberDesc, " _
                    & "iif(CallBetStartHr > 0 or CallBetStartMin > 0, trim  (str(CallBetStartHr))+':'+iif(len(trim(str(CallBetStartMin)))>1, trim(str(CallBetStartMin)), '0'+trim (str(CallBetStartMin)))+iif(CallBetStartAm, ' am', ' pm'),'') as CallBetStart, " _
                    & "iif(CallBetEndHr > 0 or CallBetEndMin > 0, trim  (str(CallBetEndHr))+':'+iif (len(trim(str(CallBetEndMin)))>1, trim(str(CallBetEndMin)), '0'+trim(str(CallBetEndMin)))+iif(CallBetEndAm, ' am', ' pm'), '') as CallBetEnd" _
                    & " FROM PhoneNumbers" _
                    & " WHERE Contact_ID = " & lngContact_ID
        PhoneNumberAdapter = New OleDbDataAdapter(strQuery, SharedState.MainConnection)
        ' Mono's DataGrid does not follow a refill of its table: it is unbound while the table is
        ' refilled and bound again below.
        ContactPhoneNumbersGrid.DataSource = Nothing
        ' DataSet.Clear empties every table of the set, so Fill holds only this contact's rows
        ' rather than adding them to the previous contact's.
        ContactPhoneNumbersSet.Clear()

        Try
            ' A failed Fill is reported with the full exception text, and the method still goes on
            ' to rebind the grid.
            PhoneNumberAdapter.Fill(ContactPhoneNumbersSet, "ContactPhoneNumbers")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        If Not ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count = 0 Then
            If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count >= 6 Then
                If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count > 5 Then
                End If
            End If
        End If

        ' Rows are never added in the grid; this also keeps Mono's DataGrid from failing to take
        ' the focus while the table is empty.
        ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").DefaultView.AllowNew = False
        ContactPhoneNumbersGrid.DataSource = ContactPhoneNumbersSet.Tables("ContactPhoneNumbers")
        ' Callers store this count in PhoneNumberCount to decide which buttons to show.
        LoadContactPhoneNumbers = ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count

    End Function

#End Region

End Class
