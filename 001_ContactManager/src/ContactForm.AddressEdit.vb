' Manages the address part of the contact form: a grid of the contact's addresses, the inputs for
' one address, and the Add, Save/Apply, Cancel, Remove and Set Default buttons. The workflow is
' kept in SharedState. AddressEditMode is 0 when idle, 1 when adding and 2 when editing.
' IsAddressChanged flags an edit. ElapsedHours holds the shown Address_ID, LastBackupTicks holds
' the one shown before, and StopTicks holds the contact ID. Typing in an enabled input starts an
' edit, Add starts an add, and Save or Cancel return to idle, refilling the grid through
' LoadContactAddresses. Inputs are disabled around every programmatic clear or fill, so those
' changes never count as edits.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

#End Region

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " LOCAL variable declarations "

#End Region

    ''' <summary>
    ''' Removes the address with the given Address_ID from the shared Addresses table and writes the
    ''' deletion to the database through JobAdapter. If no row has that key, the delete is skipped
    ''' but the adapter update and the statistics refresh still run.
    ''' </summary>
    Private Sub DeleteAddress(ByVal lngAddress_ID As Long)

        ' Rows.Find searches by primary key, so the Addresses table in JobDataSet needs one for
        ' this lookup.
        Dim foundRow As DataRow = SharedState.JobDataSet.Tables("Addresses").Rows.Find(lngAddress_ID)
        If Not foundRow Is Nothing Then
            foundRow.Delete()
        End If
        Try
            ' Only a DBConcurrencyException is caught and shown. Any other exception from the
            ' update leaves the method before the statistics calls below.
            SharedState.JobAdapter.Update(SharedState.JobDataSet, "Addresses")
        Catch myException As DBConcurrencyException
            MsgBox("Update Failed:" & ControlChars.CrLf & myException.Message)
        End Try

        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)

    End Sub

#Region " GUI Events "

    ''' <summary>
    ''' Shared change handler for all fifteen address inputs (CheckedChanged for the mailing check
    ''' box). It is the only place that flags an edit and moves the form from idle into edit mode.
    ''' </summary>
    Private Sub StartEditing(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles AddressNotesTextBox.TextChanged, UserInput.TextChanged, TimeoutBox.TextChanged, MainComboBox.TextChanged, SecondaryComboBox.TextChanged, TertiaryComboBox.TextChanged, MainTextBox.TextChanged, QuaternaryComboBox.TextChanged, FooterTextBox.TextChanged, NoteTextBox.TextChanged, CaptionTextBox.TextChanged, PromptTextBox.TextChanged, MailingAddressCheckBox.CheckedChanged, FooterTextBox2.TextChanged, ComboFirst.TextChanged
        ' AddNewAddress, CancelAddressEdit and RemoveAddress clear or fill the inputs while they
        ' are disabled, so this test keeps those changes from counting as user edits. sender is
        ' late-bound, so the control must expose Enabled.
        If Not sender.Enabled Then Exit Sub
        ' Any change made while enabled sets IsAddressChanged; SaveAddressChanges only calls SaveAddress
        ' when it is True.
        SharedState.IsAddressChanged = True
        ' AddressEditMode 0 is idle, 1 adding, 2 editing. A first change while idle switches to edit
        ' mode.
        If SharedState.AddressEditMode = 0 Then
            SharedState.AddressEditMode = 2
            ' The address shown when editing starts is kept, so CancelAddressEdit reloads it and
            ' drops the unsaved edits.
            SharedState.LastBackupTicks = SharedState.ElapsedHours
            ' change Save button to Apply button on form
            AddressSaveButton.Text = "Apply"
            ' Only Apply and Cancel stay visible, so Add, Set Default and Remove can't be used
            ' until the edit is applied or cancelled.
            AddressSaveButton.Visible = True
            AddressCancelButton.Visible = True
            AddressAddButton.Visible = False
            AddressSetDefaultButton.Visible = False
            AddressRemoveButton.Visible = False
            StatusLine.Text = "Editing Address"
        ElseIf SharedState.AddressEditMode = 1 Then
            ' In add mode any change sets Tag to True on these seven controls. This includes the
            ' four that AddNewAddress prefilled from the contact record, so they carry the same
            ' mark as a control the user typed in.
            QuaternaryComboBox.Tag = True
            TertiaryComboBox.Tag = True
            SecondaryComboBox.Tag = True
            MainComboBox.Tag = True
            TimeoutBox.Tag = True
            UserInput.Tag = True
            ComboFirst.Tag = True
        End If
        ' The exact runtime type name is compared, so only a plain ComboBox gets auto-completion,
        ' not a derived class.
        If sender.GetType.Name = "ComboBox" Then
            Helpers.AutoCompleteComboBox(sender)
        End If
        sender.Tag = True
    End Sub

    ''' <summary>
    ''' Loads the clicked grid row's address into the inputs and selects the matching rows of the
    ''' contact's phone numbers grid.
    ''' </summary>
    Private Sub AddressGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles PhoneNumberGrid.MouseDown

        Dim HitTestInfo As System.Windows.Forms.DataGrid.HitTestInfo
        Dim MouseDownPoint As System.Drawing.Point
        Dim bDataGridPrimarySelectionActivity As Boolean
        MouseDownPoint = New System.Drawing.Point(e.X, e.Y)
        HitTestInfo = PhoneNumberGrid.HitTest(MouseDownPoint)
        Dim lngCounter As Long


        ' With an empty table there is no Address_ID to read, so the click is ignored.
        If PhoneNumberGrid.DataSource.Rows.Count = 0 Then
            Exit Sub
        End If


        ' A row-header click only moves the current cell and focus without loading the address.
        ' Clicks on column headers or resize borders change nothing.
        If HitTestInfo.Type = DataGrid.HitTestType.RowHeader Then
            PhoneNumberGrid.CurrentCell = New DataGridCell(HitTestInfo.Row, 0)
            PhoneNumberGrid.Focus()
            Exit Sub

        ElseIf HitTestInfo.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub

        ElseIf HitTestInfo.Type = DataGrid.HitTestType.ColumnResize Then
            Exit Sub

        End If
        ' currentrowindex property
        PhoneNumberGrid.CurrentCell = New DataGridCell(HitTestInfo.Row, 0)

        ' Keep the previously shown address; an add or edit that begins replaces it with the
        ' address then shown, which CancelAddressEdit returns to.
        If SharedState.ElapsedHours > 0 Then SharedState.LastBackupTicks = SharedState.ElapsedHours
        ' Column 0 is the hidden Address_ID column set up in ConfigureAddressGrid. ElapsedHours
        ' then holds the shown ID that Remove, Set Default and Cancel use.
        SharedState.ElapsedHours = PhoneNumberGrid.Item(PhoneNumberGrid.CurrentRowIndex, 0)

        LoadAddress(SharedState.ElapsedHours)

        ' Phone rows are only reselected when there is more than one. A row is selected when its
        ' column 1 equals the loaded Address_ID. Example: column 1 values 7, 9, 7 with address 7
        ' selects rows 0 and 2 and unselects row 1.
        If ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count > 1 Then

            ' The counter runs from 1 to the row count and each use subtracts 1, giving zero-based
            ' row indexes.
            For lngCounter = 1 To ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count
                If (ContactPhoneNumbersGrid(lngCounter - 1, 1) = SharedState.ElapsedHours) And Not bDataGridPrimarySelectionActivity Then
                    ContactPhoneNumbersGrid.Select(lngCounter - 1)
                Else
                    ContactPhoneNumbersGrid.UnSelect(lngCounter - 1)
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Entering an address input gives it dark blue text on white. ApplyAddressDefaultStyle
    ''' restores the configured colors on Leave.
    ''' </summary>
    Private Sub ApplyAddressHighlightStyle(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles AddressNotesTextBox.Enter, UserInput.Enter, TimeoutBox.Enter, MainComboBox.Enter, SecondaryComboBox.Enter, TertiaryComboBox.Enter, MainTextBox.Enter, QuaternaryComboBox.Enter, FooterTextBox.Enter, NoteTextBox.Enter, CaptionTextBox.Enter, PromptTextBox.Enter, FooterTextBox2.Enter, ComboFirst.Enter
        sender.ForeColor = Color.DarkBlue
        sender.BackColor = Color.White
    End Sub

    Private Sub ApplyAddressDefaultStyle(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles AddressNotesTextBox.Leave, UserInput.Leave, TimeoutBox.Leave, MainComboBox.Leave, SecondaryComboBox.Leave, TertiaryComboBox.Leave, MainTextBox.Leave, QuaternaryComboBox.Leave, FooterTextBox.Leave, NoteTextBox.Leave, CaptionTextBox.Leave, PromptTextBox.Leave, FooterTextBox2.Leave, ComboFirst.Leave
        sender.ForeColor = AppSettings.DefaultTextColor
        sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub

    ''' <summary>
    ''' Starts adding an address, but only when idle (AddressEditMode 0), so a click during an add
    ''' or edit does nothing.
    ''' </summary>
    Private Sub AddNewAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressAddButton.Click
        If SharedState.AddressEditMode = 0 Then
            ' The shown address ID is kept for CancelAddressEdit, and ElapsedHours becomes 0 below
            ' because the new address has no ID yet.
            SharedState.LastBackupTicks = SharedState.ElapsedHours
            SharedState.AddressEditMode = 1
            ' Inputs are disabled before clearing and prefilling, so StartEditing ignores those
            ' events and IsAddressChanged stays False until the user types.
            DisableAddressInputs()
            ClearAddressInputs()
            SharedState.ElapsedHours = 0
            ' These shared counters are reset to 0 along with the address ID for the new address.
            SharedState.MinBackupSize = 0
            SharedState.SkipCount = 0
            SharedState.Checksum = 0
            SharedState.UsageCounter = 0
            SharedState.RowCount = 0
            ' Four fields start with the current contact record's values. Because the inputs are
            ' still disabled, these defaults alone don't count as a change, so Save without typing
            ' just clears the form.
            SecondaryComboBox.Text = _contactRecord.Status
            MainComboBox.Text = _contactRecord.Owner
            TimeoutBox.Text = _contactRecord.Location
            ComboFirst.Text = _contactRecord.Code
            AddressSaveButton.Visible = True
            AddressCancelButton.Visible = True
            AddressAddButton.Visible = False
            AddressSetDefaultButton.Visible = False
            AddressRemoveButton.Visible = False
            EnableAddressInputs()
            StatusLine.Text = "Add new Address"
            Me.ActiveControl = PromptTextBox
        End If

    End Sub

    ''' <summary>
    ''' Ends an add or edit. It calls SaveAddress only when something changed, then returns to idle
    ''' and refills the grid for the contact in StopTicks.
    ''' </summary>
    Private Sub SaveAddressChanges(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressSaveButton.Click

        Me.Cursor = Cursors.WaitCursor
        ' IsAddressChanged is the change flag set in StartEditing. In add mode without a change the form
        ' is only cleared; in edit mode without a change nothing is saved.
        If SharedState.AddressEditMode = 1 Then
            If SharedState.IsAddressChanged Then
                SaveAddress()
                StatusLine.Text = "New Address was Added"
            Else
                DisableAddressInputs()
                ClearAddressInputs()
            End If
        ElseIf SharedState.AddressEditMode = 2 Then
            If SharedState.IsAddressChanged Then
                SaveAddress()
                StatusLine.Text = "Changes to Address were Saved"
            End If
        End If

        ' The reset runs in every mode, even when nothing was saved, so the form is always idle
        ' afterwards.
        SharedState.IsAddressChanged = False
        SharedState.AddressEditMode = 0
        AddressSaveButton.Visible = False
        AddressCancelButton.Visible = False
        AddressAddButton.Visible = True
        ' Buttons are rebuilt from the refilled count. With 0 addresses only Add shows, 1 also
        ' shows Remove, and 2 or more also show Set Default.
        SharedState.AddressCount = CInt(LoadContactAddresses(SharedState.StopTicks))
        If SharedState.AddressCount > 0 Then
            AddressRemoveButton.Visible = True
            If SharedState.AddressCount > 1 Then AddressSetDefaultButton.Visible = True
        End If
        Me.Cursor = Cursors.Arrow
        PhoneNumberGrid.Focus()
        Me.ActiveControl = StatusLine

    End Sub

    ''' <summary>
    ''' Drops the add or edit in progress, clears the inputs and reloads the address shown before it
    ''' began.
    ''' </summary>
    Private Sub CancelAddressEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressCancelButton.Click

        DisableAddressInputs()
        ClearAddressInputs()
        ' Example: while showing address 12, pressing Add sets LastBackupTicks to 12 and
        ' ElapsedHours to 0, so Cancel reloads 12. When LastBackupTicks is 0, the current
        ' ElapsedHours is loaded instead.
        If SharedState.LastBackupTicks > 0 Then
            LoadAddress(SharedState.LastBackupTicks)
        Else
            LoadAddress(SharedState.ElapsedHours)
        End If
        ' The message is picked before AddressEditMode is reset below. Resetting first would show
        ' neither message.
        If SharedState.AddressEditMode = 1 Then
            StatusLine.Text = "Address Add was Cancelled"
        ElseIf SharedState.AddressEditMode = 2 Then
            StatusLine.Text = "Editing of Address was Cancelled"
        End If
        PhoneNumberGrid.Focus()
        SharedState.AddressEditMode = 0
        SharedState.IsAddressChanged = False
        ' Restores the caption that StartEditing changed to "Apply".
        AddressSaveButton.Text = "Save"
        AddressSaveButton.Visible = False
        AddressCancelButton.Visible = False
        AddressAddButton.Visible = True
        ' Buttons are rebuilt from the AddressCount of the last grid load, since nothing was added
        ' or deleted.
        If SharedState.AddressCount > 0 Then
            AddressRemoveButton.Visible = True
            If SharedState.AddressCount > 1 Then AddressSetDefaultButton.Visible = True
        End If
        Me.ActiveControl = StatusLine
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the shown address and refills the grid. If that address was the
    ''' contact's default, the contact's Address_ID is pointed at the first remaining address, or at
    ''' 0 when none is left.
    ''' </summary>
    Private Sub RemoveAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressRemoveButton.Click
        Dim contactRow As DataRow ' Contacts
        Dim answer As DialogResult ' return value of message box
        Dim strDesc As String
        ' Matches the StreetAddress format: Caption "4", Prompt "12" and Quaternary "Main St" give
        ' "#4-12 Main St", and an empty caption drops the "#...-" part. It is built before
        ' clearing, so later messages can still name the removed address.
        strDesc = IIf(CaptionTextBox.Text.Length > 0, "#" + CaptionTextBox.Text + "-", "") & PromptTextBox.Text & " " & QuaternaryComboBox.Text
        answer = MessageBox.Show("Permanently Remove " & strDesc & " from this Contact?", "Remove Contact Address", MessageBoxButtons.YesNo)
        If answer = DialogResult.No Then Exit Sub
        ' Clearing between disable and enable keeps StartEditing from treating the emptied fields
        ' as an edit.
        DisableAddressInputs()
        ClearAddressInputs()
        EnableAddressInputs()

        ' ElapsedHours still holds the removed ID here and is replaced below by the default's ID
        ' or 0.
        DeleteAddress(SharedState.ElapsedHours)
        SharedState.AddressCount = CInt(LoadContactAddresses(SharedState.StopTicks))

        ' One address left hides Set Default, and none left also hides Remove.
        If SharedState.AddressCount < 2 Then
            AddressSetDefaultButton.Visible = False
            If SharedState.AddressCount = 0 Then
                AddressSetDefaultButton.Visible = False
                AddressRemoveButton.Visible = False
            End If
        End If

        AddressAddButton.Visible = True
        ' if only 1 address left, notify user it will be used as the new default.
        ' update contact

        contactRow = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)

        If Not contactRow Is Nothing Then
            ' & binds tighter than =, so "0" followed by Address_ID is compared as a number. An
            ' Address_ID of 12 gives "012", which equals 12. A null Address_ID gives "0", so a
            ' contact without a default only matches ID 0.
            If SharedState.ElapsedHours = 0 & contactRow("Address_ID") Then
                contactRow.BeginEdit()
                ' The refilled grid's first row becomes the new default. With no rows left, the
                ' default becomes 0.
                If RelatedDataSetTwo.Tables("Addresses").Rows.Count > 0 Then
                    MsgBox(strDesc & " is the Contact's default Address, " & ControlChars.CrLf & "The first address in the address grid will be used as the new default.")
                    SharedState.ElapsedHours = RelatedDataSetTwo.Tables("Addresses").Rows(0).Item("Address_ID")
                    contactRow.Item("Address_ID") = SharedState.ElapsedHours
                Else
                    contactRow.Item("Address_ID") = 0
                    SharedState.ElapsedHours = 0
                End If
                contactRow.EndEdit()

                ' The changed Contacts row is written back through ReportAdapter, and only
                ' concurrency failures are caught and shown.
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                Catch myException As DBConcurrencyException
                    MsgBox("Update Failed:" & ControlChars.CrLf & myException.Message)
                End Try

            Else
                ' The removed address was not the default. With no addresses left the contact's
                ' Address_ID is still set to 0. Otherwise the existing default becomes the shown
                ' address.
                If RelatedDataSetTwo.Tables("Addresses").Rows.Count() = 0 Then
                    If Not contactRow Is Nothing Then
                        contactRow.BeginEdit()
                        contactRow.Item("Address_ID") = 0
                        contactRow.EndEdit()
                    End If
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch myException As DBConcurrencyException
                        MsgBox("Update Failed:" & ControlChars.CrLf & myException.Message)
                    End Try
                Else
                    ' Same "0" & conversion, so a null Address_ID gives 0 and nothing is loaded
                    ' below.
                    SharedState.ElapsedHours = 0 & contactRow.Item("Address_ID")
                End If
            End If
        End If
        ' An ID of 0 means no address is left to show, so the inputs stay empty.
        If SharedState.ElapsedHours > 0 Then
            LoadAddress(SharedState.ElapsedHours)
        End If
        StatusLine.Text = "Removed Address: " & strDesc
        PhoneNumberGrid.Focus()
        ' An empty grid gets no current cell: .NET ignores it, Mono's DataGrid throws.
        If SharedState.AddressCount > 0 Then PhoneNumberGrid.CurrentCell = New DataGridCell(0, 0)


    End Sub

    ''' <summary>
    ''' After confirmation, makes the shown address (ElapsedHours) the contact's default Address_ID,
    ''' unless it already is.
    ''' </summary>
    Private Sub SetDefaultAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddressSetDefaultButton.Click
        Dim contactRow As DataRow ' Contacts 
        contactRow = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
        If Not contactRow Is Nothing Then
            Dim answer As DialogResult ' return value of message box
            Dim strDesc As String
            strDesc = IIf(Len(CaptionTextBox.Text) > 0, "#" + CaptionTextBox.Text + "-", "") & PromptTextBox.Text & " " & QuaternaryComboBox.Text
            ' Same comparison as in RemoveAddress: "0" & Address_ID is compared as a number, so a
            ' null default counts as 0.
            If SharedState.ElapsedHours = 0 & contactRow.Item("Address_ID") Then
                MsgBox(strDesc & " is already the Default Address.")
            Else
                answer = MessageBox.Show("Make " & strDesc & " the Default Address for this Contact?", "Change Default Address", MessageBoxButtons.YesNo)
                If answer = DialogResult.No Then Exit Sub
                contactRow.BeginEdit()
                contactRow.Item("Address_ID") = SharedState.ElapsedHours
                contactRow.EndEdit()
                ' The status line changes only when the update succeeds. On a concurrency failure
                ' only the message box appears.
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    StatusLine.Text = "Changed Default Address to: " & strDesc
                Catch myException As DBConcurrencyException
                    MsgBox("Update Failed:" & ControlChars.CrLf & myException.Message)
                End Try

            End If
        End If

    End Sub

    Private Sub ShowFeatureNotice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddressPickAddress.Click
        MsgBox("This feature still under development.")
    End Sub

#End Region

#Region "Address Functions"
    ''' <summary>
    ''' Disabling these fifteen inputs is what makes StartEditing ignore their change events, so
    ''' callers call this before clearing or filling them.
    ''' </summary>
    Private Sub DisableAddressInputs()

        PromptTextBox.Enabled = False
        CaptionTextBox.Enabled = False
        NoteTextBox.Enabled = False
        FooterTextBox.Enabled = False
        MainTextBox.Enabled = False
        QuaternaryComboBox.Enabled = False
        TertiaryComboBox.Enabled = False
        SecondaryComboBox.Enabled = False
        MainComboBox.Enabled = False
        TimeoutBox.Enabled = False
        UserInput.Enabled = False
        AddressNotesTextBox.Enabled = False
        ComboFirst.Enabled = False
        MailingAddressCheckBox.Enabled = False
        FooterTextBox2.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables the same fifteen inputs, after which any user change starts an edit.
    ''' </summary>
    Private Sub EnableAddressInputs()

        PromptTextBox.Enabled = True
        CaptionTextBox.Enabled = True
        NoteTextBox.Enabled = True
        FooterTextBox.Enabled = True
        MainTextBox.Enabled = True
        QuaternaryComboBox.Enabled = True
        TertiaryComboBox.Enabled = True
        SecondaryComboBox.Enabled = True
        MainComboBox.Enabled = True
        TimeoutBox.Enabled = True
        UserInput.Enabled = True
        AddressNotesTextBox.Enabled = True
        ComboFirst.Enabled = True
        MailingAddressCheckBox.Enabled = True
        FooterTextBox2.Enabled = True

    End Sub

    ''' <summary>
    ''' Empties every input and deselects the combo boxes. This raises change events, so callers
    ''' disable the inputs first.
    ''' </summary>
    Private Sub ClearAddressInputs()

        ' clear form
        PromptTextBox.Text = ""
        CaptionTextBox.Text = ""
        NoteTextBox.Text = ""
        FooterTextBox.Text = ""
        MainTextBox.Text = ""
        QuaternaryComboBox.Text = ""
        TertiaryComboBox.Text = ""
        SecondaryComboBox.Text = ""
        MainComboBox.Text = ""
        TimeoutBox.Text = ""
        UserInput.Text = ""
        AddressNotesTextBox.Text = ""
        ComboFirst.Text = ""
        FooterTextBox2.Text = ""
        ' clear all combo boxes
        QuaternaryComboBox.SelectedIndex = -1
        TertiaryComboBox.SelectedIndex = -1
        SecondaryComboBox.SelectedIndex = -1
        MainComboBox.SelectedIndex = -1
        TimeoutBox.SelectedIndex = -1
        ' ComboFirst is only deselected when it has items.
        If ComboFirst.Items.Count > 0 Then
            ComboFirst.SelectedIndex = -1
        End If
        MailingAddressCheckBox.Checked = False
    End Sub

    ''' <summary>
    ''' Builds the address grid's table style. Its MappingName must equal the "Addresses" table name
    ''' filled by LoadContactAddresses, or the style is not applied.
    ''' </summary>
    Private Sub ConfigureAddressGrid()

        ' create tablestyle object
        Dim tsBookXContacts As New DataGridTableStyle

        ' create column objects
        Dim tcBookXContacts_ID As DataGridTextBoxColumn
        Dim tcStreetAddress As DataGridTextBoxColumn
        Dim tcComments As DataGridTextBoxColumn

        ' initizlize DataGridTableStyle
        tsBookXContacts.MappingName = "Addresses"
        ' initializa DataGridTextBoxColumn
        tcBookXContacts_ID = New DataGridTextBoxColumn()
        tcBookXContacts_ID.MappingName = "Address_ID"
        ' Width 0 hides the ID but keeps it as column 0, which AddressGridMouseDown reads to load
        ' an address.
        tcBookXContacts_ID.Width = 0
        tcBookXContacts_ID.HeaderText = ""
        ' NullText " " shows null values as a blank cell.
        tcBookXContacts_ID.NullText = " "
        tsBookXContacts.GridColumnStyles.Add(tcBookXContacts_ID)

        tcStreetAddress = New DataGridTextBoxColumn()
        tcStreetAddress.MappingName = "StreetAddress"
        tcStreetAddress.Width = 250
        tcStreetAddress.HeaderText = "Street Address"
        tcStreetAddress.NullText = " "
        tsBookXContacts.GridColumnStyles.Add(tcStreetAddress)

        tcComments = New DataGridTextBoxColumn()
        tcComments.MappingName = "AddressDesc"
        tcComments.Width = 106
        tcComments.HeaderText = "Description"
        tcComments.NullText = " "
        ' Only the Description column is marked read-only itself, and the whole grid is also set
        ' read-only below.
        tcComments.ReadOnly = True
        tsBookXContacts.GridColumnStyles.Add(tcComments)

        tsBookXContacts.RowHeadersVisible = False

        tsBookXContacts.AlternatingBackColor = Color.LightCyan

        PhoneNumberGrid.TableStyles.Add(tsBookXContacts)
        PhoneNumberGrid.ReadOnly = True
        PhoneNumberGrid.SelectionEnabled = True
    End Sub

    ''' <summary>
    ''' Refills RelatedDataSetTwo's Addresses table with the given contact's addresses, rebinds the
    ''' grid and returns the row count. The count is 0 when the contact has none or the fill fails.
    ''' </summary>
    Public Function LoadContactAddresses(ByVal lngContact_ID As Long) As Long
        Dim strSQL As String
        ' StreetAddress is built in the query from "#unit-" (only for a non-blank UnitNumber), the
        ' street number, a space, the street name, a comma and the city. Example: 4, 12, Main St
        ' and Springfield give "#4-12 Main St, Springfield". The LEFT JOINs keep addresses with no
        ' matching street or city. The Long contact ID is appended as digits.
        strSQL = "SELECT [Addresses].Address_ID, " & _
        "iif(len(trim(UnitNumber))>0,'#'+trim  (UnitNumber)+'-','')+trim([Addresses].StreetNumber)+' '+trim  ([StreetNames].StreetName)+', '+trim ([CityTown].CityTown) AS StreetAddress, " & _
            "AddressDesc FROM (Addresses LEFT JOIN StreetNames ON [Addresses].StreetName_ID = [StreetNames].StreetName_ID) " & _
            "LEFT JOIN CityTown ON [Addresses].CityTown_ID = [CityTown].CityTown_ID " & _
            "WHERE Contact_ID = " & CStr(lngContact_ID)

        ' A new adapter is created on each call and kept in _addressAdapter.
        _addressAdapter = New OleDbDataAdapter(strSQL, SharedState.MainConnection)
        ' Mono's DataGrid does not follow a refill of its table: it is unbound while the table is
        ' refilled and bound again below.
        PhoneNumberGrid.DataSource = Nothing
        ' Clear empties every table in RelatedDataSetTwo, so a failed fill leaves the grid empty
        ' instead of showing the previous contact's addresses.
        RelatedDataSetTwo.Clear()
        Try
            ' A fill error is shown as a message, and the method goes on with whatever rows were
            ' loaded.
            _addressAdapter.Fill(RelatedDataSetTwo, "Addresses")
        Catch myException As Exception
            MsgBox(myException.ToString)
        End Try

        ' Rows are never added in the grid; this also keeps Mono's DataGrid from failing to take
        ' the focus while the table is empty.
        RelatedDataSetTwo.Tables("Addresses").DefaultView.AllowNew = False
        PhoneNumberGrid.DataSource = RelatedDataSetTwo.Tables("Addresses")
        ' Assigning to the function name sets the return value, which callers convert with CInt
        ' into SharedState.AddressCount.
        LoadContactAddresses = RelatedDataSetTwo.Tables("Addresses").Rows.Count


    End Function

#End Region


End Class
