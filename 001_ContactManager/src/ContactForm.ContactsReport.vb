' Builds, previews and prints a paged contacts report from the OLE DB database, and copies the
' rows of a find grid into the e-mail Cc or Bcc recipient tables. When the group combo changes,
' its handler refills the sub-group combo. LoadContactsReportData then turns both combos and the
' sort choice into a SQL query and stores the result in ContactsTable. The preview and print
' handlers load that table and hand ReportPrintDocument to the print system, which calls
' PrintContactsPage once per page. PrintContactsPage keeps _pageNumber and PrintedRowCount across
' calls, so each page resumes at the next unprinted row, and the Show flags set by the check-box
' handlers choose which columns appear.
Imports System.data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-based page counter for the current print job; PrintContactsPage raises it per page and
    ''' sets it back to 0 when the job ends, so the next job starts again at page 1.
    ''' </summary>
    Private _pageNumber As Integer

#Region " Add Recipients From Find Command "

    ''' <summary>
    ''' Copies each listed find result into Cc when the Compose tab is selected, or into Bcc when
    ''' the Attachments tab is, skipping any address already in either list, then reports the count
    ''' added.
    ''' </summary>
    Private Sub AddSelectedContactsToRecipients(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAllListedButton.Click

        'All this sub does is add recipients from the Contacts:Find command to the E-mail Recipients List

        Dim intCc, intBcc, intCounter As Integer

        ' An empty grid leaves without changing the status line or the buttons.
        If FindRecipientsGrid.DataSource.Rows.Count = 0 Then Exit Sub

        intCounter = 1
        Dim strFirstName, strLastName, strBusinessName, strEmail As String

        ' The count comes from the default view of FilteredFindRecipients, while cells are read
        ' from the grid by zero-based row index, hence intCounter - 1.
        For intCounter = 1 To FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Count
            Try

                ' Prefixing "" turns a DBNull cell into an empty string, so the length checks
                ' below never see a null.
                strFirstName = "" & FindRecipientsGrid(intCounter - 1, 0)
                strLastName = "" & FindRecipientsGrid(intCounter - 1, 1)
                strEmail = "" & FindRecipientsGrid(intCounter - 1, 2)
                strBusinessName = "" & FindRecipientsGrid(intCounter - 1, 3)

                Dim strRecip As String
                ' Example: first name A, last name B, business C gives "A B (C)"; with no first
                ' name and no business it is just "B".
                strRecip = CStr(IIf(strFirstName.Length > 0, strFirstName & " ", ""))
                strRecip += strLastName
                strRecip += CStr(IIf(strBusinessName.Length > 0, " (" & strBusinessName & ")", ""))

                ' Two values, display name first and address second, passed as the new recipient
                ' row in that column order.
                Dim drwNew(1) As Object

                drwNew(0) = strRecip
                drwNew(1) = strEmail

                Select Case ComposeTabs.SelectedTab.Name

                    Case ComposeTab.Name

                        With BccDataSet.Tables("EmailBccRecipients").Rows
                            ' Rows.Find searches by the table's primary key, so these tables must
                            ' be keyed on the address; an address already in Bcc is not also added
                            ' to Cc.
                            If Not .Find(strEmail) Is Nothing Then GoTo GoNext
                        End With

                        With CcDataSet.Tables("EmailCcRecipients").Rows
                            If .Find(strEmail) Is Nothing Then
                                ' A row that fails to add is skipped silently and not counted in
                                ' intCc.
                                Try
                                    Helpers.AddRowToTable(CcDataSet, "EmailCcRecipients", drwNew)
                                    intCc += 1
                                Catch
                                End Try
                            End If
                        End With

                    Case AttachmentsTab.Name

                        With CcDataSet.Tables("EmailCcRecipients").Rows
                            ' Mirror of the Compose case: an address already in Cc is not also
                            ' added to Bcc.
                            If Not .Find(strEmail) Is Nothing Then GoTo GoNext
                        End With

                        With BccDataSet.Tables("EmailBccRecipients").Rows
                            If .Find(strEmail) Is Nothing Then
                                Try
                                    Helpers.AddRowToTable(BccDataSet, "EmailBccRecipients", drwNew)
                                    intBcc += 1
                                Catch
                                End Try
                            End If
                        End With

                End Select
' Reached both by the GoTo skips above and by normal flow, so the Try ends normally and the loop
' moves to the next row.
GoNext:

            Catch oErr As System.ArgumentOutOfRangeException
                ' A grid index past the last row ends the copy early; rows already added stay in
                ' their table.
                Exit For
            End Try
        Next

        ' The status message reports only the counter for the list that the selected tab fed, and
        ' the three buttons are enabled again.
        Select Case ComposeTabs.SelectedTab.Name
            Case ComposeTab.Name
                If intCounter > 0 Then
                    StatusLine.Text = "Added " & CStr(intCc) & " recipient(s) to the Cc Recipients List"
                    AddBccButton.Enabled = True
                    AddCcButton.Enabled = True
                    FindRecipientsButton.Enabled = True
                End If
            Case AttachmentsTab.Name
                If intCounter > 0 Then
                    StatusLine.Text = "Added " & CStr(intBcc) & " recipient(s) to the Bcc Recipients List"
                    AddBccButton.Enabled = True
                    AddCcButton.Enabled = True
                    FindRecipientsButton.Enabled = True
                End If
        End Select

    End Sub

#End Region

#Region " Contact Report "

    ''' <summary>
    ''' Rebuilds the report query from the group, sub-group and sort combos, fills a new
    ''' ContactsData, and returns True only when ContactsTable exists and holds at least one row.
    ''' </summary>
    Public Function LoadContactsReportData()

        Dim drwContactGroup As DataRow
        Dim drwContactSubGroup As DataRow

        Dim strSelect As String

        ScratchAdapterOne = New OleDbDataAdapter(strSelect, SharedState.MainConnection)
        ScratchAdapterTwo = New OleDbDataAdapter(strSelect, SharedState.MainConnection)
        ScratchAdapterThree = New OleDbDataAdapter(strSelect, SharedState.MainConnection)

        Dim drwInfo(0) As DataRow

        'Create Contact Report Data Adapter

        strSelect = "SELECT [Contacts].FirstName, [Contacts].LastName, " & _
        "[Contacts].BusinessName, [Contacts].PhoneNumber_ID, [Contacts].Address_ID, " & _
        "[Contacts].EmailAddress_ID, [Addresses].Address_ID, " & _
        "[Addresses].ProvinceState_ID, [Addresses].CityTown_ID, [Addresses].StreetName_ID, " & _
        "[PhoneNumbers].PhoneNumber, [EmailAddress].EmailAddress, " & _
        "iif(len(trim([Addresses].UnitNumber))>0,'#'+trim  ([Addresses].UnitNumber)+'-',''" & _
        ")+trim([Addresses].StreetNumber)+' '+trim  ([StreetNames].StreetName)+', '+trim " & _
        "([CityTown].CityTown)+', '+trim  ([ProvinceState].ProvinceState)+', '+trim " & _
        "([Addresses].PostalZip) AS StreetAddress FROM (((((Contacts LEFT JOIN Addresses " & _
        "ON [Contacts].Address_ID = [Addresses].Address_ID) LEFT JOIN StreetNames ON " & _
        "[Addresses].StreetName_ID = [StreetNames].StreetName_ID) LEFT JOIN CityTown ON " & _
        "[Addresses].CityTown_ID = [CityTown].CityTown_ID) LEFT JOIN ProvinceState ON " & _
        "[Addresses].ProvinceState_ID = [ProvinceState].ProvinceState_ID) LEFT JOIN " & _
        "PhoneNumbers ON [Contacts].PhoneNumber_ID = [PhoneNumbers].PhoneNumber_ID) LEFT " & _
        "JOIN EmailAddress ON [Contacts].EmailAddress_ID = [EmailAddress].EmailAddress_ID "

        ' The LEFT JOINs keep contacts that have no address, phone or e-mail, with nulls in those
        ' columns. StreetAddress example: unit 5, number 12 on street S in city T, province P,
        ' postal Z gives "#5-12 S, T, P, Z"; an empty unit drops the "#5-" prefix.
        If Len(ReportSelectCombo.Text) > 0 Then
            If ReportSelectCombo.Text <> "All Contact Groups" Then

                ' Single quotes are doubled so a group name containing an apostrophe still forms a
                ' valid Select filter; the name is matched in EventDataSet to find its ID.
                drwInfo = SharedState.EventDataSet.Tables("ContactGroup").Select( _
                "ContactGroup = '" & ReportSelectCombo.Text.Replace("'", "''") & "'")

                If drwInfo.Length > 0 _
                Then drwContactGroup = drwInfo(0)

                ' If no group row matches the name, no WHERE is added and every contact is read.
                If Not drwContactGroup Is Nothing Then _
                    strSelect = strSelect & " WHERE ContactGroup_ID = " & CStr(drwContactGroup("ContactGroup_ID"))
            End If
        End If

        If Len(ReportCombo.Text) > 0 Then
            If ReportCombo.Text <> "All Contact Sub-Groups" Then

                drwInfo = SharedState.AlertDataSet.Tables("ContactSubGroup").Select( _
                "ContactSubGroup = '" & ReportCombo.Text.Replace("'", "''") & "'")

                If drwInfo.Length > 0 Then drwContactSubGroup = drwInfo(0)
                If Not drwContactSubGroup Is Nothing Then
                    ' Appended with AND, so this extends the WHERE added for the group.
                    ' OnReportContactGroupChanged sets this combo to "All Contact Sub-Groups" whenever all
                    ' groups are chosen, and that skips this branch.
                    strSelect = strSelect & " AND ContactSubGroup_ID = " & CStr(drwContactSubGroup("ContactSubGroup_ID"))
                End If
            End If
        End If

        ' Any other category text adds no ORDER BY, leaving row order to the database; "Order
        ' Added" sorts by Contact_ID.
        If CategoryComboBox.Text = "First Name" Then
            strSelect = strSelect & " ORDER BY FirstName, LastName"
        ElseIf CategoryComboBox.Text = "Last Name" Then
            strSelect = strSelect & " ORDER BY LastName, FirstName"
        ElseIf CategoryComboBox.Text = "Order Added" Then
            strSelect = strSelect & " ORDER BY [Contacts].Contact_ID"
        ElseIf CategoryComboBox.Text = "Email Address" Then
            strSelect = strSelect & " ORDER BY EmailAddress"
        End If

        ContactsQueryAdapter = New OleDbDataAdapter(strSelect, SharedState.MainConnection)

        ' A new DataSet for each call, so rows from an earlier report are not mixed in.
        ContactsData = New DataSet

        Try
            ContactsQueryAdapter.Fill(ContactsData, "Contacts")
        Catch oErr As Exception
            ' On a failed fill the error is shown and the "Contacts" table is not created, which
            ' the check below turns into False.
            MsgBox(oErr.ToString)
        End Try

        ContactsTable = ContactsData.Tables("Contacts")

        ' The False result makes the preview handler show its "no contacts" message instead of
        ' opening an empty report. A failed fill leaves no table.
        If ContactsTable Is Nothing OrElse ContactsTable.Rows.Count <= 0 Then Return False

        Return True

    End Function

#End Region

#Region " Print Contact Report "

    ''' <summary>
    ''' Draws one page: the title, a filter subtitle, the column headers, the date and page number,
    ''' then contact rows starting at PrintedRowCount until the page is full or no rows remain.
    ''' </summary>
    Private Sub PrintContactsPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles ReportPrintDocument.PrintPage

        'This Sub controls how to print the report

        Dim topMargin As Integer = 10
        Dim FullSizeofPage As Integer = 1000
        Dim leftMargin As Object = 100
        Dim yPos As Object = 60

        Dim blackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 0, 0)
        Dim bold2Pen As Pen = New Pen(blackColor, 2)
        Dim solidPen As Pen = New Pen(blackColor, 1)

        Dim printFont2 As Font = New Font("Times New Roman", 14, FontStyle.Bold)
        Dim headerFont As Font = New Font("Verdana", 10, FontStyle.Bold)
        Dim footerFont As Font = New Font("Verdana", 10, GraphicsUnit.Point)

        Dim strTest As String
        Dim rect2 As RectangleF

        Dim intCounter2 As Integer

        ' Header row sits 90 units below the page top; title and subtitle are drawn at 30 and 60.
        yPos = e.PageBounds.Top + 90

        _pageNumber += 1

        ' Page 1 of each job starts again from the first row of ContactsTable.
        If _pageNumber = 1 Then PrintedRowCount = 0

        e.Graphics.DrawString(AppSettings.SettingText01 & " - " & _
            "Contacts Report", printFont2, Brushes.Black, e.PageBounds.Left + 40, e.PageBounds.Top + 30)

        ' Subtitle: no group and no sub-group gives "All Contacts"; group G gives "Filtered by:
        ' G"; a specific sub-group S is then appended as ", S".
        If Len(ReportSelectCombo.Text) = 0 And Len(ReportCombo.Text) = 0 Then
            strTest = "All Contacts"
        End If

        If Len(ReportSelectCombo.Text) > 0 Then
            If ReportSelectCombo.Text <> "All Contact Groups" Then
                strTest = "Filtered by: " & ReportSelectCombo.Text
            Else
                strTest = "All Contacts"
            End If
        End If

        If Len(ReportCombo.Text) > 0 Then
            If ReportCombo.Text <> "All Contact Sub-Groups" Then
                strTest = strTest & ", " & ReportCombo.Text
            End If
        End If

        e.Graphics.DrawString(strTest, footerFont, Brushes.Black, e.PageBounds.Left + 40, e.PageBounds.Top + 60)
        ' Header box is 20 units high and spans from 40 in from the left to 90 short of the right
        ' edge.
        e.Graphics.DrawRectangle(bold2Pen, e.PageBounds.Left + 40, yPos - 1, e.PageBounds.Right - e.PageBounds.Left - 130, 20)
        e.Graphics.DrawString("Contact Name", headerFont, Brushes.Black, e.PageBounds.Left + 45, yPos)

        Dim phoneXPos As Integer
        Dim phoneYPos As Integer
        Dim phoneY As String
        Dim StreetYPos As Integer
        Dim StreetAddress As String
        Dim EmailAddress As String

        ' Columns start at 245 in from the left edge. With phone on, e-mail and street address
        ' both sit at 390, and the check-box handlers below clear e-mail when phone and street are
        ' both on. Without phone, e-mail is at 245 and street moves to 465.
        If ShowPhoneNumbers Then
            phoneXPos = 245
            e.Graphics.DrawString("Phone Number", headerFont, Brushes.Black, e.PageBounds.Left + phoneXPos, yPos)
            If ShowEmailAddress Then
                phoneYPos = 390
                e.Graphics.DrawString("Email Address", headerFont, Brushes.Black, e.PageBounds.Left + phoneYPos, yPos)
            End If
            If ShowFirstName Then
                StreetYPos = 390
                e.Graphics.DrawString("Street Address", headerFont, Brushes.Black, e.PageBounds.Left + StreetYPos, yPos)
            End If
        Else
            If ShowEmailAddress Then
                phoneYPos = 245
                e.Graphics.DrawString("Email Address", headerFont, Brushes.Black, e.PageBounds.Left + phoneYPos, yPos)
                If ShowFirstName Then
                    StreetYPos = 465
                    e.Graphics.DrawString("Street Address", headerFont, Brushes.Black, e.PageBounds.Left + StreetYPos, yPos)
                End If
            Else
                If ShowFirstName Then
                    StreetYPos = 245
                    e.Graphics.DrawString("Street Address", headerFont, Brushes.Black, e.PageBounds.Left + StreetYPos, yPos)
                End If
            End If
        End If

        e.Graphics.DrawString(Now.Date.ToLongDateString, headerFont, _
            Brushes.Black, e.PageBounds.Right - 250, e.PageBounds.Top + 30)
        e.Graphics.DrawString("Page " & _pageNumber.ToString, headerFont, _
            Brushes.Black, e.PageBounds.Right - 250, e.PageBounds.Top + 50)

        ' The first data row sits 22 units below the header row: the 10-point header size plus 12.
        yPos = yPos + headerFont.SizeInPoints + 12
        intCounter2 = 0

        ' Rows per page, each 20 units tall (10-point font plus topMargin). Example: page height
        ' 1100 with the page top at 0, so yPos is 112; (1100 - 112) / 20 is 49.4, CInt gives 49,
        ' minus 3 is 46, and the loop below prints 45 rows.
        Dim intBottomMargin As Integer = CInt((e.PageBounds.Height - yPos) / (footerFont.SizeInPoints + topMargin)) - 3

        ' PrintedRowCount is incremented before reading, so it always equals the number of rows
        ' drawn so far in the job.
        While (PrintedRowCount < ContactsTable.Rows.Count() And (intCounter2 + 1) < intBottomMargin)

            PrintedRowCount += 1

            Dim drRow As DataRow
            drRow = ContactsTable.Rows(PrintedRowCount - 1)

            Dim strContactName As String = ""

            ' "Last Name" sort prints "Last, First"; all other choices print "First Last". Either
            ' name may be missing, and then the separator is left out.
            If CategoryComboBox.Text = "First Name" Then

                If Len("" & drRow("FirstName")) > 0 Then strContactName = CStr(drRow("FirstName"))

                If Len("" & drRow("LastName")) > 0 Then
                    If Len("" & drRow("FirstName")) > 0 Then strContactName += " "
                    strContactName &= "" & drRow("LastName")
                End If

            ElseIf CategoryComboBox.Text = "Last Name" Then

                If Len("" & drRow("LastName")) > 0 Then strContactName = CStr(drRow("LastName"))

                If Len("" & drRow("FirstName")) > 0 Then
                    If Len("" & drRow("LastName")) > 0 Then strContactName += ", "
                    strContactName &= "" & drRow("FirstName")
                End If

            Else

                If Len("" & drRow("FirstName")) > 0 Then strContactName = CStr(drRow("FirstName"))

                If Len("" & drRow("LastName")) > 0 Then
                    If Len("" & drRow("FirstName")) > 0 Then strContactName += " "
                    strContactName &= "" & drRow("LastName")
                End If
            End If

            Dim ror1 As New RectangleF(e.PageBounds.Left + 45, yPos, 200, 20)
            rect2 = ror1

            e.Graphics.DrawString(strContactName, footerFont, Brushes.Black, rect2)

            ' The business name goes in the same name cell only when both names are empty, so it
            ' never overlaps a printed name.
            If Not drRow("BusinessName") Is DBNull.Value Then
                If Len(drRow("BusinessName")) > 0 And _
                    Len("" & drRow("FirstName")) = 0 And _
                    Len("" & drRow("LastName")) = 0 Then
                    e.Graphics.DrawString(drRow("BusinessName"), _
                    footerFont, Brushes.Black, rect2)
                End If
            End If

            If ShowPhoneNumbers Then

                phoneY = ""

                If drRow("PhoneNumber") IsNot DBNull.Value Then
                    Try
                        phoneY = "" & drRow("PhoneNumber")
                    Catch OE As Exception
                    End Try
                End If

                e.Graphics.DrawString(phoneY, footerFont, Brushes.Black, e.PageBounds.Left + phoneXPos, yPos)

            End If

            ' ShowFirstName is the flag that turns on the street address column, as
            ' StreetAddressCheckedChanged sets it.
            If ShowFirstName Then

                StreetAddress = ""
                If drRow("StreetAddress") IsNot DBNull.Value Then
                    Try
                        StreetAddress = drRow("StreetAddress")
                    Catch OE As Exception
                    End Try
                End If

                e.Graphics.DrawString(StreetAddress, footerFont, Brushes.Black, e.PageBounds.Left + StreetYPos, yPos)
            End If

            If ShowEmailAddress Then

                EmailAddress = ""
                If drRow("EmailAddress") IsNot DBNull.Value Then
                    Try
                        EmailAddress = drRow("EmailAddress")
                    Catch OE As Exception
                    End Try
                End If

                e.Graphics.DrawString(EmailAddress, footerFont, Brushes.Black, e.PageBounds.Left + phoneYPos, yPos)
            End If

            drRow = Nothing
            ' Each row moves down by the font size plus topMargin, the same 20 units used in the
            ' rows-per-page figure.
            yPos = yPos + footerFont.SizeInPoints + topMargin
            intCounter2 += 1

        End While

        ' Once every row is printed the job ends and the page counter is reset. Otherwise another
        ' page is requested, up to 1000 pages, where the job is stopped and reset anyway.
        If PrintedRowCount = ContactsTable.Rows.Count Then
            e.HasMorePages = False
            _pageNumber = 0
        Else
            If _pageNumber < FullSizeofPage Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                _pageNumber = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the report in the preview dialog only when a printer is installed and
    ''' LoadContactsReportData finds at least one matching contact.
    ''' </summary>
    Private Sub PreviewContactsReportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportPreviewButton.Click

        If Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then

            MsgBox("You need to install at least one printer before you can Print.")
            Exit Sub

        ElseIf Not LoadContactsReportData() Then

            MsgBox("No Contacts exist that match your criteria." & vbNewLine & _
            "Create at least one Contact before running this report.")
            Exit Sub
        End If

        ReportPreviewDialog.Document = ReportPrintDocument

        'Setups Page Settings
        ReportPageSetup.PageSettings = ReportPrintDocument.DefaultPageSettings
        ' Forces portrait on the page settings that are copied back into the document's defaults
        ' on the next line.
        ReportPageSetup.PageSettings.Landscape = False 'Sets Page to Portrait

        ReportPrintDocument.DefaultPageSettings = ReportPageSetup.PageSettings

        ReportPreviewDialog.WindowState = FormWindowState.Maximized
        ReportPreviewDialog.ShowDialog()

    End Sub

    ''' <summary>
    ''' Loads ContactsTable with LoadContactsReportData for the chosen group and columns, and prints it.
    ''' </summary>
    Private Sub PrintContactsReportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportPrintButton.Click

        ' Printing to file is disabled while selection and page ranges are offered; a new
        ' PrinterSettings starts the dialog from the default printer.
        ReportPrintDialog.AllowPrintToFile = False
        ReportPrintDialog.AllowSelection = True
        ReportPrintDialog.AllowSomePages = True
        ReportPrintDialog.PrinterSettings = New Printing.PrinterSettings
        If ReportPrintDialog.ShowDialog = DialogResult.Cancel Then Exit Sub

        'Setups Page Settings
        Try
            ' The printer chosen in the dialog is applied before the page settings are copied, so
            ' portrait is set on that printer's defaults.
            ReportPrintDocument.PrinterSettings = ReportPrintDialog.PrinterSettings

            ReportPageSetup.PageSettings = ReportPrintDocument.DefaultPageSettings
            ReportPageSetup.PageSettings.Landscape = False 'Sets Page to Portrait

            ReportPrintDocument.DefaultPageSettings = ReportPageSetup.PageSettings
            ' Mono's preview leaves its own print controller on the document: the printer's goes back.
            ReportPrintDocument.PrintController = New Printing.StandardPrintController

            ' The result is not checked here, so PrintContactsPage prints whatever ContactsTable
            ' holds after this load.
            LoadContactsReportData()
            ReportPrintDocument.Print()
        Catch OE As Exception
            MsgBox(OE.Message)
        End Try

    End Sub

#End Region

#Region " Group/Sub-Group, Transactions "

    ''' <summary>
    ''' Keeps the sub-group combo in step with the chosen group: "All Contact Groups" leaves only
    ''' the "All Contact Sub-Groups" entry, and any other group loads its own sub-groups.
    ''' </summary>
    Private Sub OnReportContactGroupChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportSelectCombo.SelectedIndexChanged

        Dim drwContactGroup As DataRow
        Dim drwInfo(0) As DataRow

        If ReportSelectCombo.Text = "All Contact Groups" Then
            ReportCombo.Text = "All Contact Sub-Groups"
            ReportCombo.Items.Clear()
            ReportCombo.Items.Add("All Contact Sub-Groups")
            Exit Sub
        End If

        ' Clears any earlier sub-group so it cannot filter the report under the new group.
        ReportCombo.Text = ""

        drwInfo = SharedState.EventDataSet.Tables("ContactGroup").Select( _
            "ContactGroup = '" & ReportSelectCombo.Text.Replace("'", "''") & "'")

        ' A group name that matches no row leaves the sub-group list as it was, with its text
        ' cleared.
        If drwInfo.Length > 0 Then drwContactGroup = drwInfo(0)

        If Not drwContactGroup Is Nothing Then
            LoadSubGroups(drwContactGroup("ContactGroup_ID"))
        End If

    End Sub

    ''' <summary>
    ''' Fills the sub-group combo with the names of the AlertDataSet sub-groups whose
    ''' ContactGroup_ID matches, followed by "All Contact Sub-Groups" as the last item. A group with
    ''' no sub-groups gets only that item.
    ''' </summary>
    Private Sub LoadSubGroups(ByVal lngContactGroup_ID As Long)

        Dim drwContactSubGroup As DataRow

        Dim drwInfo(0) As DataRow

        'Draw Contact Sub-Groups that correspond to Contact Group
        drwInfo = SharedState.AlertDataSet.Tables("ContactSubGroup").Select( _
            "ContactGroup_ID = " & lngContactGroup_ID)

        ReportCombo.Items.Clear()

        For intCounter2 As Integer = 1 To drwInfo.Length
            drwContactSubGroup = drwInfo(intCounter2 - 1)
            ReportCombo.Items.Add(drwContactSubGroup("ContactSubGroup"))
        Next

        ReportCombo.Items.Add("All Contact Sub-Groups")

    End Sub

    Private Sub PhoneNumberCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludePhoneNumberCheck.CheckedChanged

        If IncludePhoneNumberCheck.Checked Then
            ShowPhoneNumbers = True

            ' Turning phone on while e-mail and street address are both checked unchecks e-mail,
            ' so the two columns at 390 are not drawn together. Unchecking the box raises its own
            ' CheckedChanged event.
            If IncludeEmailAddressCheck.Checked And IncludeStreetAddressCheck.Checked Then
                ShowEmailAddress = False
                IncludeEmailAddressCheck.Checked = False
            End If
        Else
            ShowPhoneNumbers = False
        End If

    End Sub

    Private Sub StreetAddressCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncludeStreetAddressCheck.CheckedChanged

        If IncludeStreetAddressCheck.Checked Then

            ' The street address column's flag, read by PrintContactsPage.
            ShowFirstName = True

            ' Same rule as in PhoneNumberCheckedChanged: street address together with phone number
            ' clears e-mail.
            If IncludePhoneNumberCheck.Checked Then
                If IncludeEmailAddressCheck.Checked Then
                    ShowEmailAddress = False
                    IncludeEmailAddressCheck.Checked = False
                End If
            End If
        Else
            ShowFirstName = False
        End If

    End Sub

#End Region

End Class
