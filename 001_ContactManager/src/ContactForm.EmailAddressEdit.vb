Imports System.Data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form



    Private Sub OnSaveEmailClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton57.Click

        If SharedState.EmailAddressEditMode = 1 Then

            If SharedState.IsEmailAddressChanged = True Then 'we are adding a new email address
                SaveEmailAddress()
                StatusLine.Text = "New Email Address Saved"
            Else
                ' With EmailAddressEditMode 1 but IsEmailAddressChanged False nothing is saved; the fields are only
                ' locked and cleared.
                DisableEmailFields()
                ClearEmailFields()
            End If

        ElseIf SharedState.EmailAddressEditMode = 2 Then
            'We are making a change in Email Address Info.
            If SharedState.IsEmailAddressChanged = True Then
                SaveEmailAddress()
                EnableEmailFields()
                StatusLine.Text = "Changes to Email Address Saved"
            End If
        End If

        CommandButton57.Visible = False
        CommandButton56.Visible = False

        ' Contact and business list rows are refreshed after every edit, but after an add only
        ' when LastRestoreTicks equals TargetSize.
        If SharedState.EmailAddressEditMode = 2 Or (SharedState.EmailAddressEditMode = 1 And SharedState.LastRestoreTicks = SharedState.TargetSize) Then
            'Need to update the current record to show the change in Email Address.

            Dim ContactEdit As Object() = New Object(6) {}

            ContactEdit(0) = SharedState.StopTicks
            ContactEdit(1) = DescriptionInput.Text
            ContactEdit(2) = FolderInput.Text
            ContactEdit(3) = TextSecond.Text
            ContactEdit(4) = SearchTextBox2.Text
            ContactEdit(5) = LanguageBox.Text
            ContactEdit(6) = ModeBox.Text

            Helpers.UpdateRowFromArray(Me.FilteredContactsSet, "FilteredContacts", ContactEdit, SharedState.StopTicks)

            ' The business list row is only rewritten when FilterTextBox has text; otherwise
            ' FilteredBusinessesSet is left as it is.
            If Me.FilterTextBox.Text.Length > 0 Then
                Dim BusinessEdit As Object() = New Object(5) {}
                BusinessEdit(0) = SharedState.StopTicks
                BusinessEdit(1) = FilterTextBox.Text
                BusinessEdit(2) = TextSecond.Text
                BusinessEdit(3) = SearchTextBox2.Text
                BusinessEdit(4) = LanguageBox.Text
                BusinessEdit(5) = ModeBox.Text
                Helpers.UpdateRowFromArray(Me.FilteredBusinessesSet, "FilteredBusinesses", BusinessEdit, SharedState.StopTicks)
            End If

            Me.SearchTextBox.Enabled = False
            Me.SearchTextBox.Text = SearchTextBox2.Text
            Me.SearchTextBox.Enabled = True
        End If

        Button4.Visible = True

        ' CommandButton55 and CommandButton59 need at least
        ' one address, and CommandButton58 needs at least two.
        SharedState.EmailAddressCount = CInt(LoadEmailAddresses(SharedState.StopTicks))

        If SharedState.EmailAddressCount > 0 Then 'There are one or more email addresses.
            CommandButton55.Visible = True
            CommandButton59.Visible = True
            If SharedState.EmailAddressCount > 1 Then
                CommandButton58.Visible = True
            End If

        End If

        ' When the saved address is the contact's only one, it is shown as the current address and
        ' ApplyFilterButton is offered.
        If SharedState.EmailAddressEditMode = 1 And SharedState.EmailAddressCount = 1 Then
            Me.SearchTextBox.Enabled = False
            Me.SearchTextBox.Text = SearchTextBox2.Text
            Me.SearchTextBox.Enabled = True
            Me.ApplyFilterButton.Visible = True
        End If
        SharedState.IsEmailAddressChanged = False

        ' EmailAddressEditMode and IsEmailAddressChanged are both reset here, so later Save or Cancel clicks find
        ' neither an add nor an edit under way.
        SharedState.EmailAddressEditMode = 0
        DbGrdEmailAddresses.Focus()
        ' An empty grid gets no current cell: .NET ignores it, Mono's DataGrid throws.
        If SharedState.EmailAddressCount > 0 Then DbGrdEmailAddresses.CurrentCell = New DataGridCell(0, 0)
    End Sub
    Private Sub OnCancelEmailClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton56.Click

        DisableEmailFields()

        ' After clearing, the address shown comes from LastRepairTicks when it is positive, else
        ' from TargetSize.
        ClearEmailFields()


        'Set email address to default for contact
        If SharedState.LastRepairTicks > 0 Then
            LoadEmailAddress(SharedState.LastRepairTicks) 'show default e mail address for contact with id equal contact default email address
        Else
            LoadEmailAddress(SharedState.TargetSize) 'show default e mail address for contact with id equal contact default email address

        End If

        If SharedState.EmailAddressEditMode = 1 Then

            StatusLine.Text = "Cancelled new Email Address add"

        ElseIf SharedState.EmailAddressEditMode = 2 Then
            'We are making a change in Email Address Info.
            StatusLine.Text = "Aborted changes to Email Address"

        End If
        SharedState.IsEmailAddressChanged = False

        SharedState.EmailAddressEditMode = 0

        CommandButton57.Text = "Save"

        CommandButton57.Visible = False
        CommandButton56.Visible = False
        Button4.Visible = True
        If SharedState.EmailAddressCount > 0 Then 'There are one or more email addresses.

            CommandButton59.Visible = True
            CommandButton55.Visible = True
            If SharedState.EmailAddressCount > 1 Then
                CommandButton58.Visible = True
            End If

        End If
        DbGrdEmailAddresses.Focus()

    End Sub
    Private Sub OnRemoveEmailClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton59.Click

        Dim Resp As System.Windows.Forms.DialogResult
        Dim TheEmailAddress As String

        ' If we are here it is because they want to remove this E Mail Address

        'Find out which Email Address wants to be removed

        TheEmailAddress = SearchTextBox2.Text
        Resp = MessageBox.Show("Permanently Remove " + TheEmailAddress + " from this Contact?", "Remove Contact Email Address", MessageBoxButtons.YesNo)

        If Resp = DialogResult.No Then
            Exit Sub
        End If

        'Set Email_Addresses, Email Description box to blank and clear
        DisableEmailFields()
        ClearEmailFields()
        EnableEmailFields()


        ' The delete runs before the reload, so the count and the default check below see the list
        ' without the removed address.
        DeleteEmailAddress(SharedState.TargetSize)
        'Get all Email Addresses for Contact
        SharedState.EmailAddressCount = CInt(LoadEmailAddresses(SharedState.StopTicks))

        'If there are less than 2 then hide previous, next and remove
        If SharedState.EmailAddressCount < 2 Then
            CommandButton58.Visible = False
            If SharedState.EmailAddressCount = 0 Then
                CommandButton58.Visible = False
                CommandButton59.Visible = False
                CommandButton55.Visible = False
            End If
        End If

        Dim Contact As DataRow
        ' Rows.Find needs a primary key on Contacts. A contact that is not found skips all default
        ' handling.
        Contact = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)

        If Not Contact Is Nothing Then
            ' Prefixing "0" turns a null EmailAddress_ID into "0" and leaves a number's value
            ' alone. For example, 15 becomes "015", which compares as 15. So a contact with no
            ' default never matches a real address.
            If SharedState.TargetSize = (0 & Contact("EmailAddress_ID")) Then
                Contact.BeginEdit()
                If EmailAddressData.Tables("EmailAddress").Rows.Count > 0 Then
                    MsgBox(TheEmailAddress & " is the Contact's default Email Address, " & vbCrLf & "The first Email Address in the Email Addresses grid will be used as the new default.")
                    ' Row 0 is the alphabetically first address, because the query orders by
                    ' EmailAddress. This matches the first grid row, which is sorted the same way.
                    SharedState.TargetSize = CLng(EmailAddressData.Tables("EmailAddress").Rows(0)("EmailAddress_ID"))
                    SharedState.LastRestoreTicks = SharedState.TargetSize
                    Contact("EmailAddress_ID") = SharedState.LastRestoreTicks
                Else
                    Contact("EmailAddress_ID") = 0
                    SharedState.LastRestoreTicks = 0
                    SharedState.TargetSize = 0
                End If

                Contact.EndEdit()


                ' Only concurrency failures are caught; the contact row then keeps its edited
                ' default in the DataSet.
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")


                Catch ex As System.Data.DBConcurrencyException
                    MsgBox("Update Failed:" + vbCrLf + ex.Message)
                End Try

            ElseIf EmailAddressData.Tables("EmailAddress").Rows.Count = 0 Then
                Contact.BeginEdit()
                Contact("EmailAddress_ID") = 0

                Contact.EndEdit()

                SharedState.LastRestoreTicks = 0

                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")


                Catch ex As System.Data.DBConcurrencyException
                    MsgBox("Update Failed:" + vbCrLf + ex.Message)
                End Try
            Else
                ' The same "0" prefix keeps a null default as 0. The removed address was not the
                ' default, so the existing default stays selected.
                SharedState.LastRestoreTicks = 0 & Contact("EmailAddress_ID")
            End If


        End If


        'Select new e mail
        If SharedState.LastRestoreTicks > 0 Then
            LoadEmailAddress(SharedState.LastRestoreTicks)
            SearchTextBox.Enabled = False
            Me.SearchTextBox.Text = SearchTextBox2.Text
            SearchTextBox.Enabled = True


        Else
            SearchTextBox.Enabled = False
            SearchTextBox.Text = ""
            SearchTextBox.Enabled = True

            ApplyFilterButton.Visible = False
        End If

        ' Column 4 takes SearchTextBox, which now holds the contact's default address or is empty.
        Dim ContactEdit As Object() = New Object(6) {}

        ContactEdit(0) = SharedState.StopTicks
        ContactEdit(1) = DescriptionInput.Text
        ContactEdit(2) = FolderInput.Text
        ContactEdit(3) = TextSecond.Text
        ContactEdit(4) = SearchTextBox.Text
        ContactEdit(5) = LanguageBox.Text
        ContactEdit(6) = ModeBox.Text

        Helpers.UpdateRowFromArray(Me.FilteredContactsSet, "FilteredContacts", ContactEdit, SharedState.StopTicks)

        If Me.FilterTextBox.Text.Length > 0 Then
            Dim BusinessEdit As Object() = New Object(5) {}
            BusinessEdit(0) = SharedState.StopTicks
            BusinessEdit(1) = FilterTextBox.Text
            BusinessEdit(2) = TextSecond.Text
            BusinessEdit(3) = SearchTextBox.Text
            BusinessEdit(4) = LanguageBox.Text
            BusinessEdit(5) = ModeBox.Text
            Helpers.UpdateRowFromArray(Me.FilteredBusinessesSet, "FilteredBusinesses", BusinessEdit, SharedState.StopTicks)
        End If

        StatusLine.Text = "Removed Email Address: " + TheEmailAddress
        DbGrdEmailAddresses.Focus()
        ' An empty grid gets no current cell: .NET ignores it, Mono's DataGrid throws.
        If SharedState.EmailAddressCount > 0 Then DbGrdEmailAddresses.CurrentCell = New DataGridCell(0, 0)



    End Sub
    Private Sub OnSetDefaultEmailClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton58.Click

        'First see if that is already the current one
        Dim Contact As DataRow

        Contact = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
        If Not Contact Is Nothing Then
            ' Exits when the selected address already is the default, and also when the contact is
            ' not in Contacts.
            If (0 & Contact("EmailAddress_ID")) = SharedState.LastRestoreTicks Then
                MsgBox(SearchTextBox2.Text & " is already the Default Email Address.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        'Make sure they want to make this default
        Dim TheEmail As String

        TheEmail = SearchTextBox2.Text

        Dim Resp As System.Windows.Forms.DialogResult

        Resp = MessageBox.Show("Make " & TheEmail & " the Default Email Address for this Contact?", "Change Default Email Address", MessageBoxButtons.YesNo)

        If Resp = DialogResult.No Then
            Exit Sub
        End If


        Contact.BeginEdit()
        ' LastRestoreTicks holds the ID of the address being made the default.
        Contact("EmailAddress_ID") = SharedState.LastRestoreTicks

        Contact.EndEdit()


        Try

            SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
            StatusLine.Text = "Changed Default Email Address Number to: " & SearchTextBox2.Text
        Catch ex As System.Data.DBConcurrencyException
            MsgBox("Update Failed:" + vbCrLf + ex.Message)
        End Try

        'Show new Email Addres
        SearchTextBox.Enabled = False
        SearchTextBox.Text = SearchTextBox2.Text
        SearchTextBox.Enabled = True
        'Need to update FilteredContacts and FilteredBusinesses
        Dim ContactEdit As Object() = New Object(6) {}

        ContactEdit(0) = SharedState.StopTicks
        ContactEdit(1) = DescriptionInput.Text
        ContactEdit(2) = FolderInput.Text
        ContactEdit(3) = TextSecond.Text
        ContactEdit(4) = SearchTextBox.Text
        ContactEdit(5) = LanguageBox.Text
        ContactEdit(6) = ModeBox.Text

        Helpers.UpdateRowFromArray(Me.FilteredContactsSet, "FilteredContacts", ContactEdit, SharedState.StopTicks)

        If Me.FilterTextBox.Text.Length > 0 Then
            Dim BusinessEdit As Object() = New Object(5) {}
            BusinessEdit(0) = SharedState.StopTicks
            BusinessEdit(1) = FilterTextBox.Text
            BusinessEdit(2) = TextSecond.Text
            BusinessEdit(3) = SearchTextBox.Text
            BusinessEdit(4) = LanguageBox.Text
            BusinessEdit(5) = ModeBox.Text
            Helpers.UpdateRowFromArray(Me.FilteredBusinessesSet, "FilteredBusinesses", BusinessEdit, SharedState.StopTicks)
        End If


    End Sub
    Private Sub DisableEmailFields()


        SearchTextBox2.Enabled = False
        ComboThird.Enabled = False

    End Sub
    Private Sub EnableEmailFields()
        SearchTextBox2.Enabled = True
        ComboThird.Enabled = True

    End Sub
    Private Sub ClearEmailFields()
        SearchTextBox2.Text = ""
        ComboThird.Text = ""
        ' Clears the selection as well as the text, so no list item stays chosen.
        ComboThird.SelectedIndex = -1

    End Sub
    Private Sub ConfigureEmailGrid()


        Dim TableStyleEmailAddress As New DataGridTableStyle
        ' Must equal the table name passed to Fill, or the grid ignores this style and shows its
        ' default columns.
        TableStyleEmailAddress.MappingName = "EmailAddress"


        ' Create the tableStyle for the left grid.

        ' Create each column and add them to the table style.

        Dim Col1, Col2, Col3, Col4 As DataGridTextBoxColumn

        Col1 = New DataGridTextBoxColumn()
        Col1.MappingName = "EmailAddress_ID"

        ' Set the width of the column header.
        Col1.Width = 0
        ' Set the text in the column header.
        Col1.HeaderText = ""

        ' Set the null text, displayed when no value is present.
        Col1.NullText = " "


        TableStyleEmailAddress.GridColumnStyles.Add(Col1)

        Col2 = New DataGridTextBoxColumn
        Col2.MappingName = "Contact_ID"

        ' Set the width of the column header.

        Col2.Width = 0
        ' Set the text in the column header.

        Col2.HeaderText = ""
        Col2.NullText = " "

        TableStyleEmailAddress.GridColumnStyles.Add(Col2)

        Col3 = New DataGridTextBoxColumn
        Col3.MappingName = "EmailAddress"

        ' Set the width of the column header.
        Col3.Width = 220
        ' Set the text in the column header.

        Col3.HeaderText = "Email Address"
        Col3.NullText = " "

        Col3.ReadOnly = True

        TableStyleEmailAddress.GridColumnStyles.Add(Col3)

        Col4 = New DataGridTextBoxColumn
        Col4.MappingName = "EmailAddressDesc"

        ' Set the width of the column header.
        Col4.Width = 135
        ' Set the text in the column header.
        Col4.HeaderText = "Description"
        Col4.NullText = " "


        Col4.ReadOnly = True

        TableStyleEmailAddress.GridColumnStyles.Add(Col4)

        TableStyleEmailAddress.RowHeadersVisible = False
        TableStyleEmailAddress.AlternatingBackColor = Color.LightCyan
        ' Add the table style to the grid.
        DbGrdEmailAddresses.TableStyles.Add(TableStyleEmailAddress)

        ' The grid only displays and selects rows; addresses are changed through the edit fields,
        ' not in the grid.
        Me.DbGrdEmailAddresses.ReadOnly = True


        Me.DbGrdEmailAddresses.SelectionEnabled = True
    End Sub
    Public Function LoadEmailAddresses(ByVal lngContact_ID As Long) As Long

        '    Returns number of Email Addresses
        '    Loads  EmailAddress data Table
        '

        Dim SQL As String


        SQL = "SELECT EmailAddress_ID, Contact_ID, EmailAddress, EmailAddressDesc " _
              & "FROM EmailAddress " _
               & "WHERE Contact_ID = " & CStr(lngContact_ID) _
              & " ORDER BY EmailAddress"


        '        Create the data Adapter to fill the EmailAddress Table
        EmailAddressAdapter = New OleDb.OleDbDataAdapter(SQL, SharedState.MainConnection)

        ' Mono's DataGrid does not follow a refill of its table: it is unbound while the table is
        ' refilled and bound again below.
        DbGrdEmailAddresses.DataSource = Nothing
        ' Fill adds to whatever the table already holds, so it is cleared first. Otherwise the
        ' previous contact's addresses would stay in the grid and in the returned count.
        EmailAddressData.Clear()
        Try
            '
            'fill the dataset.
            EmailAddressAdapter.Fill(EmailAddressData, "EmailAddress")

        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
        If EmailAddressData.Tables("EmailAddress").Rows.Count = 0 Then


        End If

        ' Rows are never added in the grid; this also keeps Mono's DataGrid from failing to take
        ' the focus while the table is empty.
        EmailAddressData.Tables("EmailAddress").DefaultView.AllowNew = False
        DbGrdEmailAddresses.DataSource = EmailAddressData.Tables("EmailAddress") 'Show Email Addresses
        EmailAddressData.Tables("EmailAddress").DefaultView.Sort = "EmailAddress"

        'And return the count

        Return EmailAddressData.Tables("EmailAddress").Rows.Count

    End Function
    Private Function LoadInternetDetails(ByVal lngContact_ID As Long) As Boolean

        DisableInternetFields()
        ClearInternetFields()


        ' With no contact the function returns False, leaving the fields cleared and disabled.
        ' EnableInternetFields is only reached for a real contact.
        If lngContact_ID = 0 Then
            Exit Function
        End If

        'Now load the Identifier Control

        Dim ICQRow As DataRow
        ' Rows.Find needs a primary key on the table and returns Nothing when the ID has no row.
        ' In that case the related button is hidden.
        ICQRow = SharedState.RefundDataSet.Tables("ICQ").Rows.Find(SharedState.ReportRow("ICQ_ID"))
        If Not ICQRow Is Nothing Then
            ' Concatenating with "" turns a null column into an empty string instead of failing.
            Me.StartDateMask.CtlText = "" & ICQRow("ICQNumber")
            Me.HeaderTextBox.Text = "" & ICQRow("ICQNickName")

            ' ClipText leaves out the mask's literals and prompt characters, so only entered
            ' characters count.
            If Len(StartDateMask.ClipText) > 0 Then
                IcqButton.Visible = True
            Else
                IcqButton.Visible = False
            End If

        Else
            IcqButton.Visible = False
        End If

        Dim MSNRow As DataRow
        MSNRow = SharedState.CreditDataSet.Tables("MSNMessenger").Rows.Find(SharedState.ReportRow("MSNMessenger_ID"))
        If Not MSNRow Is Nothing Then
            Me.FilterTextBox4.Text = "" & MSNRow("MSNMessengerNickName")
            If Len(Me.FilterTextBox4.Text) > 0 Then
                MsnButton.Visible = True
            Else
                MsnButton.Visible = False
            End If

        Else
            MsnButton.Visible = False

        End If

        Dim WebAddrRow As DataRow
        WebAddrRow = SharedState.DebitDataSet.Tables("WebAddress").Rows.Find(SharedState.ReportRow("WebAddress1_ID"))
        If Not WebAddrRow Is Nothing Then
            txtInternetWebAddress1.Text = "" & WebAddrRow("WebAddress")

            If Len(txtInternetWebAddress1.Text) > 0 Then
                btnInternetWebAddressSurfTo1.Visible = True
            Else
                btnInternetWebAddressSurfTo1.Visible = False
            End If

        Else
            btnInternetWebAddressSurfTo1.Visible = False
        End If
        WebAddrRow = Nothing

        WebAddrRow = SharedState.DebitDataSet.Tables("WebAddress").Rows.Find(SharedState.ReportRow("WebAddress2_ID"))
        If Not WebAddrRow Is Nothing Then
            MarginTextBox.Text = "" & WebAddrRow("WebAddress")

            If Len(MarginTextBox.Text) > 0 Then
                WebAddress2GoButton.Visible = True
            Else
                WebAddress2GoButton.Visible = False
            End If

        Else
            WebAddress2GoButton.Visible = False
        End If

        Dim IPAddrRow As DataRow
        IPAddrRow = SharedState.LedgerDataSet.Tables("IPAddress").Rows.Find(SharedState.ReportRow("IPAddress_ID"))
        If Not IPAddrRow Is Nothing Then

            TextFirst.Text = "" & IPAddrRow("IPAddress")
            Try


                If Len("" & IPAddrRow("IPPort")) > 0 Then
                    ' Pads the port to five characters with underscores for the mask, e.g. "80"
                    ' becomes "80___". A port longer than five gives StrDup a negative count,
                    ' which throws; the empty Catch then leaves the mask as it was.
                    EndDateMask.CtlText = IPAddrRow("IPPort") & StrDup(5 - Len("" & IPAddrRow("IPPort")), "_")

                End If
            Catch
            End Try
            ComboSecond.Text = "" & IPAddrRow("IPAddressDesc")




        End If

        '
        LoadInternetDetails = True '
        Call EnableInternetFields()

    End Function

End Class
