' Handles the contact form's main-menu commands and tab-strip clicks, and runs the note-search
' panel. Menu handlers pick the nested tabs in code. Setting SelectedTab does not raise a
' TabControl's Click event, so these handlers repeat the menu check, status text and focus work
' that the tab Click handlers do. For note search, FilterNotes loads the FilteredNotes table of
' NotesDataSet and keys it on ContactNote_ID, and BuildFilteredNotesGridStyle lays out the grid
' columns for that table name. The search box and the ZoomCombo narrow the table's DefaultView,
' and a grid click reads the hidden ID column so that ShowNoteDetails can look up the note and
' FindNextMatch can highlight the search text. FilterNotes must have filled the table before the
' filter, key and click handlers can work.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region "   Menu Options and Header Button Click events"

    ''' <summary>
    ''' Starts a note only when a contact is loaded. It shows the Notes page of the contact detail
    ''' tabs, starts a new note through StartNewNote, then puts focus in the note text box.
    ''' </summary>
    Private Sub AddNoteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNoteMenuItem.Click
        ' A zero StopTicks is taken to mean no contact is added or selected. The user gets a
        ' message and none of the tab or note setup below runs.
        If SharedState.StopTicks = 0 Then
            MsgBox("You must Add or select a Contact to add a Note.")
            Exit Sub
        End If

        'Show the First Tab
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = NotesTabPage
        Call StartNewNote(sender, e)
        'Show the First Name textbox
        ActiveControl = txtContactNote
    End Sub

    Private Sub ShowAboutDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainMenuHelpAbout.Click
        Dim oForm As New AboutForm

        ' The About form is kept in AboutWindow while it is open. ShowDialog blocks until the user
        ' closes it.
        SharedWindowRegistry.AboutWindow = oForm
        SharedWindowRegistry.AboutWindow.ShowDialog()
        ' The registry entry is cleared before Dispose, so it does not keep pointing at a disposed
        ' form.
        SharedWindowRegistry.AboutWindow = Nothing
        oForm.Dispose()
    End Sub

    Private Sub OnCheckForUpdatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainHelpAboutUpdateProduct.Click
        UpdateChecker.CheckForUpdates(False)
    End Sub

    ''' <summary>
    ''' Opens the manual PDF with the shell's associated viewer, after a helper has checked whether
    ''' a PDF reader is installed and its licence accepted.
    ''' </summary>
    Private Sub OpenUserManual(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMainHelpUserManual.Click
        'Show the user manual

        Dim strAcrobatStatus As String = Helpers.CheckAcrobatEulaStatus()

        ' The helper's result is compared against three exact status strings. Any other value
        ' matches none of the blocks, so the method ends silently without a message or a viewer.
        If strAcrobatStatus = "EULA_NO" Then
            MsgBox(AppSettings.SettingText01 & " has detected that you have not accepted the Adobe Acrobat Reader License Agreement." & vbCrLf & "You must agree to the license agreement before viewing the user manual." & vbCrLf & "Please open Adobe Acrobat and read the license agreement presented." & vbCrLf & "Once you have accepted the license, try to open the user manual again." & vbCrLf & "If this problem persists, please contact " & AppSettings.SettingText01 & " Technical Support.")
            Exit Sub
        End If

        If strAcrobatStatus = "NO_ACROBAT" Then
            MsgBox(AppSettings.SettingText01 & " has detected that Adobe Acrobat needs to be installed." & vbCrLf & "After installing Adobe Acrobat you should read and agree to its License Agreement." & vbCrLf & "Once you have installed Adobe and accepted the license, try to open the user manual again.")
            Exit Sub
        End If

        If strAcrobatStatus = "EULA_OK" Then
            Dim strManualName As String
            strManualName = "MaxiCHART.pdf"

            Dim objProcessInfo As New System.Diagnostics.ProcessStartInfo()
            Dim objProcess As System.Diagnostics.Process
            ' UseShellExecute lets Windows pick the program registered for .pdf, so a document
            ' path can be started instead of an executable.
            objProcessInfo.UseShellExecute = True
            objProcessInfo.WindowStyle = ProcessWindowStyle.Maximized
            ' If AppStartupPath is "C:\Docs", the path becomes "C:\Docs\" followed by the manual's
            ' file name. A trailing backslash in the setting gives a doubled separator.
            objProcessInfo.FileName = (AppSettings.AppStartupPath & "\" & strManualName)

            Try
                'NOTE: The “UseShellExecute = True” is important for this to work
                objProcess = Helpers.ShellOpen(objProcessInfo)
            Catch e2 As Exception
                ' Errors are told apart only by their exact message text. Any other exception is
                ' shown as it is.
                If e2.Message = "No application is associated with the specified file for this operation" Then
                    ' With no registered viewer, the user is told to install one and the method
                    ' returns before the other message checks.
                    MsgBox("The Adobe Acrobat Reader needs to be installed to view the online Manual.")
                    Exit Sub
                End If
                If e2.Message = "The system cannot find the file specified" Then
                    MsgBox("MaxiCHART.pdf is missing or corrupted.")
                Else
                    MsgBox(e2.Message)
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Called from the menu. Because setting SelectedTab raises no tab Click event, it applies the
    ''' same menu check that UpdateViewStatusText applies for this page.
    ''' </summary>
    Private Sub SelectContactsTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewContactDetailsMenuItem.Click
        'Basic Detail

        Helpers.CheckMenuItem(0, 1, RecentMenuItem, ViewContactDetailsMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
    End Sub

    ''' <summary>
    ''' Repeats, for the menu path, the ContactTreeTabPage branch of UpdateViewStatusText: status
    ''' text, tree node lookup and focus on the tree filter box.
    ''' </summary>
    Private Sub ShowContactsByGroup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewContactTreeMenuItem.Click
        'View Contacts by Subgroups

        Helpers.CheckMenuItem(0, 1, RecentMenuItem, ViewContactTreeMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = ContactTreeTabPage
        StatusLine.Text = "View Contacts by their association to Groups and SubGroups"
        ' The node key joins the two inputs with one space, so inputs "A" and "B" look for "A B".
        ' The lookup runs only when both inputs have text. With either one empty, no node is
        ' searched and the tree keeps its current selection.
        If DescriptionInput.Text.Length > 0 And FolderInput.Text.Length > 0 Then
            FindAndSelectNode(DescriptionInput.Text & " " & FolderInput.Text)
        End If
        ActiveControl = FilterTextBox2

    End Sub

    ''' <summary>
    ''' This and the following View handlers share one pattern. They apply the menu check with the
    ''' same arguments used for contact detail pages, open the General page and Sites list, and then
    ''' choose one detail tab, mirroring the matching branch of UpdateContactStatusText.
    ''' </summary>
    Private Sub ShowContactAddressTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewAddressMenuItem.Click
        'Attach Contact Address(es)

        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewAddressMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = AddressTabPage
    End Sub

    Private Sub ShowContactInternetTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewInternetMenuItem.Click
        'Internet Info

        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewInternetMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = InternetTabPage
    End Sub

    Private Sub ShowContactMiscTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewMiscMenuItem.Click
        'Misc Info
        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewMiscMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = AdvancedPage
    End Sub

    Private Sub ShowContactImageTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewImageMenuItem.Click
        'Attach Image

        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewImageMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = TabPgPicture
    End Sub

    Private Sub ShowContactNotesTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewNotesMenuItem.Click
        'Contact Notes
        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewNotesMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = NotesTabPage
    End Sub

    Private Sub ShowContactSummaryTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewMenuItem.Click
        'Show summary data
        Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewMenuItem)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = SecondTabPage

        ' Focus is set here because the tab change made in code does not run
        ' UpdateContactStatusText, which sets the same focus after a mouse click.
        ActiveControl = CheckOptionFourth
    End Sub

    ''' <summary>
    ''' Both print menu items forward their sender and event args to the matching button handlers,
    ''' so menu and button take the same path.
    ''' </summary>
    Private Sub OnPrintContactSummaryMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintContactSummaryMenuItem.Click
        OnPrintSummaryClick(sender, e)
    End Sub

    Private Sub OnPrintContactImageMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintContactImageMenuItem.Click
        PrintContactImageClick(sender, e)
    End Sub

    Private Sub CheckPrintersAndShowPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintContactsReportMenuItem.Click
        ' The check runs before any tab changes. With no printer installed, the user stays on the
        ' current tab and only sees the message.
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("You need to install at least one printer before you can Print.")
            Exit Sub
        End If

        MainTabs.SelectedTab = HelpTabPage
        ReportTabs.SelectedTab = ReportTab
    End Sub

    ''' <summary>
    ''' Runs only when the user clicks the main tab strip, not when code assigns SelectedTab. It
    ''' sets the status line, sometimes focus, and for some pages logs a numbered message or resets
    ''' a filter.
    ''' </summary>
    Private Sub UpdateMainStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTabs.Click
        'Find tab was selected, select the correct sub-tab

        Select Case MainTabs.SelectedTab.Name
            ' Pages are told apart by Name, so each case depends on the tab pages having distinct
            ' names. A page not listed here leaves the status line unchanged.
            Case SearchTabPage.Name
                StatusLine.Text = "Search for Contacts, Businesses, Web Pages"
                ActiveControl = UrlInput
            Case GeneralPage.Name
                StatusLine.Text = "View Contact information"
            Case HelpTabPage.Name
                Call Helpers.LogAppMessage(8)
                StatusLine.Text = "Generate Reports"
            Case ResultsTabPage.Name
                StatusLine.Text = "Schedule Appointments and Reminders"
            Case RecipientsTab.Name
                Call Helpers.LogAppMessage(9)
                StatusLine.Text = "Compose Email to a group of Contacts"
                ActiveControl = SubjectTextBox
                'Send empty string to set dataview filter
                FilterRecipients("", "FirstName")
            Case LogTabPage.Name
                StatusLine.Text = "Application Options and Preferences"
        End Select
    End Sub

    ''' <summary>
    ''' Sets the status text for the search sub-tabs and puts focus in the input that belongs to
    ''' each kind of search.
    ''' </summary>
    Private Sub UpdateSearchStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubTabs.Click
        'Search tab was selected, select the correct sub-tab

        Select Case SubTabs.SelectedTab.Name
            Case SettingsTab.Name
                StatusLine.Text = "Search for Contacts by Last Name, First Name, Email Address, Contact Group/Sub-Group"
                ActiveControl = UrlInput
            Case AboutTab.Name
                StatusLine.Text = "Search for Business Contacts by Business Name, Email Address, Contact Group/Sub-Group"
                ActiveControl = NameInput
            Case SettingsTab2.Name
                StatusLine.Text = "Search all Contact Notes matching specified text"
                ActiveControl = SearchTextBox4
            Case DetailsTabPage.Name
                StatusLine.Text = "Search for Web Page Addresses"
                ActiveControl = SearchTextBox3

        End Select

    End Sub

    Private Sub UpdateViewStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListTabs.Click
        'The Contacts tab was selected - display the sub-tab

        Select Case ListTabs.SelectedTab.Name
            ' Mirrors SelectContactsTab and ShowContactsByGroup, so a mouse click on a list tab
            ' and the matching menu command leave the same menu check, status and focus.
            Case SitesPage.Name
                Helpers.CheckMenuItem(0, 1, RecentMenuItem, ViewContactDetailsMenuItem)
                StatusLine.Text = "Contact main information"
                ActiveControl = StatusLine
            Case ContactTreeTabPage.Name
                Helpers.CheckMenuItem(0, 1, RecentMenuItem, ViewContactTreeMenuItem)
                StatusLine.Text = "View Contacts by their association to Groups and SubGroups"
                If DescriptionInput.Text.Length > 0 And FolderInput.Text.Length > 0 Then
                    FindAndSelectNode(DescriptionInput.Text & " " & FolderInput.Text)
                End If
                ActiveControl = FilterTextBox2
        End Select
    End Sub

    Private Sub UpdateContactStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesTabControl.Click
        'The Contact Detail tab was selected - select the correct Sub-Tab

        Select Case NotesTabControl.SelectedTab.Name
            ' Each detail tab updates the menu check and the status text, and most also log a
            ' numbered message. Only the Notes and Summary tabs move focus.
            Case AddressTabPage.Name
                'Address
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewAddressMenuItem)
                StatusLine.Text = "Contact Address information"
            Case InternetTabPage.Name
                'Internet
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewInternetMenuItem)
                Call Helpers.LogAppMessage(4)
                StatusLine.Text = "Internet related information"
            Case AdvancedPage.Name
                'Misc
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewMiscMenuItem)
                Call Helpers.LogAppMessage(3)
                StatusLine.Text = "Miscellaneous and Personal information about the contact"
            Case TabPgPicture.Name
                'Image
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewImageMenuItem)
                Call Helpers.LogAppMessage(5)
                StatusLine.Text = "Attach an image file to the contact"
            Case NotesTabPage.Name
                'Notes
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewNotesMenuItem)
                StatusLine.Text = "Contact Notes"
                Call Helpers.LogAppMessage(6)
                ActiveControl = txtContactNotesSearchFor
            Case SecondTabPage.Name
                'Summary
                Helpers.CheckMenuItem(3, 8, RecentMenuItem, ViewMenuItem)
                StatusLine.Text = "Summary of Contact information"
                Call Helpers.LogAppMessage(7)
                ActiveControl = CheckOptionFourth
        End Select
    End Sub

    Private Sub UpdateSettingsStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainTabs2.Click
        'The Option tab was selected - show the correct sub-tab

        Select Case MainTabs2.SelectedTab.Name
            Case TabPgOptionsPreferences.Name
                StatusLine.Text = "Set / Change Application preferences"
            Case TabPgOptionsUserIdentity.Name
                StatusLine.Text = "Enter information about yourself for Registration and Support purposes"
            Case TabPgOptionsUsers.Name
                Call Helpers.LogAppMessage(10)
                StatusLine.Text = "Password-Protect " & AppSettings.SettingText01
        End Select
    End Sub

    Private Sub UpdateRecipientsStatusText(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComposeTabs.Click
        'The Emails tab was selected

        Select Case ComposeTabs.SelectedTab.Name

            ' The add button is enabled only when the grid on the chosen tab has a current row. A
            ' CurrentRowIndex of -1 means there is none, for example when the grid is empty.
            Case ComposeTab.Name
                'the CC was selected
                If CcRecipientsGrid.CurrentRowIndex = -1 Then
                    AddBccButton.Enabled = False
                Else
                    AddBccButton.Enabled = True
                End If
                StatusLine.Text = "Carbon-Copy Email Recipients"
            Case AttachmentsTab.Name
                'the BCC was selected
                If BccRecipientsGrid.CurrentRowIndex = -1 Then
                    AddBccButton.Enabled = False
                Else
                    AddBccButton.Enabled = True
                End If
                StatusLine.Text = "Blind Carbon-Copy Email Recipients"
        End Select
    End Sub

#End Region

#Region "   Note Search Code Region"

    ''' <summary>
    ''' Builds the grid style for the note search results. It takes effect only because its
    ''' MappingName equals the table name that FilterNotes fills.
    ''' </summary>
    Private Sub BuildFilteredNotesGridStyle()
        'Sets up the table Grid for Note Search Results

        Dim col As DataGridTextBoxColumn
        Dim tableStyle As DataGridTableStyle = New DataGridTableStyle

        tableStyle.MappingName = "FilteredNotes"

        col = New DataGridTextBoxColumn
        ' The two ID columns have width 0. They are hidden yet still hold column indexes 0 and 1,
        ' and SearchNotesGridMouseDown reads the note ID from index 0, so the order of these Add
        ' calls matters.
        col.MappingName = "ContactNote_ID"
        col.Width = 0
        col.HeaderText = ""
        ' NullText of a single space shows missing values as blank. This covers ContactName when a
        ' note has no matching contact.
        col.NullText = " "
        tableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "Contact_ID"
        col.Width = 0
        col.HeaderText = ""
        col.NullText = " "
        tableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "ContactNote"
        col.Width = 184
        col.HeaderText = "Contact Note"
        col.NullText = " "
        col.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "ContactName"
        col.Width = 165
        col.HeaderText = "Contact Name"
        col.NullText = " "
        col.ReadOnly = True
        tableStyle.GridColumnStyles.Add(col)

        tableStyle.RowHeadersVisible = True
        tableStyle.AlternatingBackColor = Color.LightCyan
        NotesGrid2.TableStyles.Add(tableStyle)
        NotesGrid2.ReadOnly = True
        NotesGrid2.SelectionEnabled = True

    End Sub

    ''' <summary>
    ''' Returns how many notes were loaded into FilteredNotes. The query keeps only notes with text,
    ''' and the left join keeps notes even when no contact row matches.
    ''' </summary>
    Public Function FilterNotes(ByVal strFilterFor As String, ByVal strFilterBy As String) As Long
        'Search note text, where applicable

        Dim strSQL As String

        ' ContactName uses BusinessName when it has any length. Otherwise it is the trimmed first
        ' name, a space, and the trimmed last name, so "Ann " and " Lee" give "Ann Lee".
        strSQL = "SELECT [ContactNotes].ContactNote_ID, [Contacts].Contact_ID, [ContactNotes].ContactNote, iif(len([Contacts].[BusinessName])>0, [Contacts].[BusinessName], trim([Contacts].[FirstName]) + ' ' + trim([Contacts].[LastName])) as ContactName, [ContactNotes].DateTimeModified, [ContactNotes].DateTimeAdded FROM ContactNotes LEFT JOIN Contacts ON [ContactNotes].Contact_ID = [Contacts].Contact_ID "
        strSQL = strSQL & " WHERE LEN([ContactNotes].ContactNote) > 0 "

        ' There are three outcomes. Both arguments given adds an equality test and an ordering on
        ' that column. Only strFilterBy given orders by it, so ("", "DateTimeAdded") sorts by date
        ' added. With strFilterBy empty there is neither a filter nor an ordering. strFilterFor is
        ' inserted into the SQL as it stands, without quotes.
        If strFilterFor.Length > 0 And strFilterBy.Length > 0 Then
            'specific search text
            strSQL = strSQL & " AND [ContactNotes]." & strFilterBy & "=" & strFilterFor & " ORDER BY [ContactNotes]." & strFilterBy
        ElseIf strFilterFor.Length = 0 And strFilterBy.Length > 0 Then
            'no search text
            strSQL = strSQL & " ORDER BY " & strFilterBy
        End If

        NotesAdapter = New OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
        ' Clearing first stops the new Fill from merging into, or adding to, rows left by an
        ' earlier search.
        NotesDataSet.Clear()
        NotesAdapter.Fill(NotesDataSet, "FilteredNotes")
        ' The primary key is set after every fill. ShowNoteDetails needs it for Rows.Find.
        NotesDataSet.Tables("FilteredNotes").PrimaryKey = New DataColumn() {NotesDataSet.Tables("FilteredNotes").Columns("ContactNote_ID")}

        FilterNotes = NotesDataSet.Tables("FilteredNotes").Rows.Count
    End Function


    ''' <summary>
    ''' Each scroll moves focus to the grid. If the current row is not shown as selected, focus
    ''' returns to the search box, so typing keeps going to the filter.
    ''' </summary>
    Protected Sub DbGrdSearchNotes_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotesGrid2.Scroll
        'Causes the DbGrdSearchNotes to revert to "Selected" coloring

        NotesGrid2.Focus()

        If Not NotesGrid2.IsSelected(NotesGrid2.CurrentRowIndex) Then
            'A row is selected but does not have focus
            SearchTextBox4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Turns a click on a data cell into showing that note and highlighting the search text in it.
    ''' Header and resize clicks stop early.
    ''' </summary>
    Private Sub SearchNotesGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotesGrid2.MouseDown

        Dim pt As New System.Drawing.Point(e.X, e.Y)
        Dim hitInfo As System.Windows.Forms.DataGrid.HitTestInfo = NotesGrid2.HitTest(pt)

        ' This is a late-bound call, so DataSource must expose DefaultView (a DataTable, not a
        ' DataView), whose filtered rows the grid shows.
        ' On an empty grid every click is ignored before the hit test is used.
        If NotesGrid2.DataSource.DefaultView.Count = 0 Then
            Exit Sub
        End If

        If hitInfo.Type = DataGrid.HitTestType.RowHeader Then
            ' A row-header click only makes that row current and focuses the grid. It does not
            ' load the note details.
            NotesGrid2.CurrentCell = New DataGridCell(hitInfo.Row, 0)
            NotesGrid2.Focus()
            Exit Sub
        End If

        ' Column-header clicks return before any row is chosen, leaving the grid's own header
        ' handling untouched.
        If hitInfo.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub
        End If

        If hitInfo.Type = DataGrid.HitTestType.ColumnResize Then
            'Let the built-in code handle this
            Exit Sub
        End If

        'The user clicked on a valid grid row and cell

        NotesGrid2.CurrentCell = New DataGridCell(hitInfo.Row, 0)

        ' Column 0 is the hidden ContactNote_ID column. ShowNoteDetails uses that value to find
        ' the row and also resets _searchPosition to 0, so the match search below starts at the
        ' beginning of the note.
        ShowNoteDetails(CLng(NotesGrid2.Item(NotesGrid2.CurrentRowIndex, 0)))

        LoadNoteContactButton.Visible = True
        If Len(SearchTextBox4.Text) > 0 Then
            ' HideSelection set to False keeps the highlighted match visible while focus stays in
            ' the grid.
            TitleTextBox2.HideSelection = False
            ' The extra search button is shown only when a first match is found in the note text.
            If Me.FindNextMatch(TitleTextBox2, _searchPosition, SearchTextBox4.Text) = True Then
                SearchButton2.Visible = True
            Else
                SearchButton2.Visible = False
                FindNextMatch(TitleTextBox2, _searchPosition, SearchTextBox4.Text)
            End If
        Else
            ' With no search text there is nothing to highlight, so the button is hidden and the
            ' text box goes back to hiding its selection.
            SearchButton2.Visible = False
            TitleTextBox2.HideSelection = True
        End If
    End Sub

    Private Sub NoteSearchTextKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SearchTextBox4.KeyPress

        ' Handled is set so Enter is consumed by this handler. Enter selects the current grid row
        ' unless the filtered view is empty. Escape empties the search text, which raises
        ' TextChanged and clears the row filter.
        If e.KeyChar = vbCr Then
            e.Handled = True
            If NotesGrid2.DataSource.DefaultView.Count = 0 Then Exit Sub
            NotesGrid2.Select(NotesGrid2.CurrentCell.RowNumber)
        ElseIf e.KeyChar = SharedState.EscapeKey Then
            SearchTextBox4.Text = String.Empty
        End If
    End Sub

    Private Sub NoteSearchGridKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NotesGrid2.KeyPress

        If e.KeyChar = vbCr Then
            e.Handled = True
            If NotesGrid2.DataSource.DefaultView.Count = 0 Then Exit Sub
            NotesGrid2.Select(NotesGrid2.CurrentCell.RowNumber)
        ElseIf e.KeyChar = SharedState.EscapeKey Then
            SearchTextBox4.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Runs when the user picks which field to search. It exits early if FilterNotes has not yet
    ''' made the table or loaded any rows.
    ''' </summary>
    Private Sub ApplyNoteFilter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomCombo.SelectedIndexChanged
        'Switch which Note field to search in

        If NotesDataSet.Tables("FilteredNotes") Is Nothing Then
            Exit Sub
        End If

        If NotesDataSet.Tables("FilteredNotes").Rows.Count = 0 Then
            Exit Sub
        End If

        Try
            Select Case ZoomCombo.Text
                ' "Text in Note" puts wildcards on both sides, so "call" matches any note that
                ' contains "call". "Contact Name" adds a wildcard only at the end, so "Le" matches
                ' names that begin with "Le".
                Case "Text in Note"
                    NotesDataSet.Tables("FilteredNotes").DefaultView.RowFilter = "ContactNote Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox4.Text) & "*'"
                Case "Contact Name"
                    NotesDataSet.Tables("FilteredNotes").DefaultView.RowFilter = "ContactName Like '" & Helpers.EscapeSqlLiteral(SearchTextBox4.Text) & "%'"
            End Select
        Catch
            ' An expression the DataView rejects throws an exception. The earlier RowFilter then
            ' stays in force, and the status line quotes the last character of the search text.
            StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(SearchTextBox4.Text, 1) & "'"
            Exit Sub
        End Try

        NotesGrid2.CurrentCell = New DataGridCell(NotesGrid2.CurrentRowIndex, ZoomCombo.SelectedIndex)
        NotesDataSet.Tables("FilteredNotes").DefaultView.ApplyDefaultSort = True

        ' VisibleRowCount counts only the rows that fit in the grid's display area. It is used to
        ' choose the singular or plural message, while the number shown for several notes comes
        ' from DefaultView.Count, so 40 matches with 12 on screen reads "40 Notes found".
        If NotesGrid2.VisibleRowCount = 0 Then
            StatusLine.Text = "No Notes found"
        ElseIf NotesGrid2.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Note found"
        Else
            StatusLine.Text = NotesDataSet.Tables("FilteredNotes").DefaultView.Count.ToString & " Notes found"
        End If

        ActiveControl = SearchTextBox4

    End Sub

    ''' <summary>
    ''' Refilters on each change to the search text, using the field currently picked in ZoomCombo.
    ''' When the text is empty the filter is cleared, so every loaded note shows again.
    ''' </summary>
    Private Sub ApplyNoteFilterOnChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchTextBox4.TextChanged
        'Note search criteria has changed

        If Len(SearchTextBox4.Text) > 0 Then
            Try
                ' If the combo text is neither of the two choices, no case runs and the old filter
                ' stays in place.
                Select Case ZoomCombo.Text
                    Case "Text in Note"
                        NotesDataSet.Tables("FilteredNotes").DefaultView.RowFilter = "ContactNote Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox4.Text) & "*'"
                    Case "Contact Name"
                        NotesDataSet.Tables("FilteredNotes").DefaultView.RowFilter = "ContactName Like '" & Helpers.EscapeSqlLiteral(SearchTextBox4.Text) & "%'"
                End Select
            Catch
                StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(SearchTextBox4.Text, 1) & "'"
                Exit Sub
            End Try
        Else
            NotesDataSet.Tables("FilteredNotes").DefaultView.RowFilter = ""
        End If

        If NotesGrid2.VisibleRowCount = 0 Then
            StatusLine.Text = "No Notes found"
        ElseIf NotesGrid2.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Note found"
        Else
            StatusLine.Text = NotesDataSet.Tables("FilteredNotes").DefaultView.Count.ToString & " Notes found"
        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen note's text and its modified time, and resets the match position used by
    ''' FindNextMatch.
    ''' </summary>
    Private Sub ShowNoteDetails(ByVal lngContactNote_ID As Long)
        'The grid row was selected.  Need to show note and modified date.

        Dim row As DataRow

        ' Rows.Find uses FilteredNotes' primary key, ContactNote_ID (set by FilterNotes).
        row = NotesDataSet.Tables("FilteredNotes").Rows.Find(lngContactNote_ID)

        If Not row Is Nothing Then
            Try
                ' A DBNull note value cannot convert to text. The Catch blanks the box instead.
                TitleTextBox2.Text = row.Item("ContactNote")
            Catch
                TitleTextBox2.Text = ""
            End Try
        End If

        If row.Item("DateTimeModified") Is System.DBNull.Value = False And row.Item("DateTimeModified") Is System.DBNull.Value = False Then
            ' The date and time are formatted separately. "hh" is the 12-hour clock with no AM or
            ' PM marker, so 2 pm and 2 am both show as 02.
            SearchLabel2.Text = "Modified: " & Format(row.Item("DateTimeModified"), "MMM dd, yyyy") & ", " & Format(row.Item("DateTimeModified"), "hh:mm")
            SearchLabel2.Visible = True
        Else
            SearchLabel2.Text = ""
            SearchLabel2.Visible = False
        End If

        ' Resetting to 0 makes the next FindNextMatch call search the newly shown note from its
        ' first character.
        _searchPosition = 0

    End Sub
#End Region

End Class
