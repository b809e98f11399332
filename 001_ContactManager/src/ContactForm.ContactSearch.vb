Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Event Procedures "

    ''' <summary>
    ''' Loads the contact behind the selected row of NotesGrid2, whose column 1 holds the contact
    ''' key and column 0 the note key. It then opens that note and, when the note search is active,
    ''' highlights the first match. The steps run in a fixed order: load the contact, record it in
    ''' the MRU list, load the note, search, then switch tabs.
    ''' </summary>
    Private Sub LoadSelectedContact( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles LoadNoteContactButton.Click

        ' A positive StopTicks is copied into PauseTicks before it is overwritten, so the earlier
        ' contact's key stays available. A zero or negative value leaves PauseTicks as it was.
        If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks
        ' Column 1 of the current notes row supplies the contact key. It is later passed to
        ' LoadContact and to both MRU updates.
        SharedState.StopTicks = NotesGrid2.Item(NotesGrid2.CurrentRowIndex, 1)

        StatusLine.Text = "Loading Contact..."
        ' LoadContact runs before the MRU update below, because that update reads DescriptionInput
        ' and FolderInput as they stand after the load.
        LoadContact(SharedState.StopTicks)

        ' An empty FilterTextBox sends the entry to the contact MRU list, labelled with the
        ' description and folder text joined by a space. Any text there sends it to the business
        ' MRU list under that text instead.
        If FilterTextBox.Text.Length = 0 Then
            ' Load the contact tab.
            UpdateContactMru(SharedState.StopTicks, DescriptionInput.Text & " " & FolderInput.Text, False)
        Else
            ' Load the business contact tab.
            UpdateBusinessMru(SharedState.StopTicks, FilterTextBox.Text, False)
        End If

        ' Load the contact's events.
        SharedState.ReportLineCount = NotesGrid2.Item(NotesGrid2.CurrentRowIndex, 0)
        ' The note key comes from column 0 of the same grid row and is kept in
        ' SharedState.ReportLineCount before LoadContactNote opens it.
        LoadContactNote(SharedState.ReportLineCount)

        ' The search only runs when SearchTextBox4 has text and ZoomCombo reads exactly "Text in
        ' Note". Any other combination hides the Find Next button and lets the note's selection
        ' disappear when it loses focus.
        If Len(SearchTextBox4.Text) > 0 And ZoomCombo.Text = "Text in Note" Then
            ' The search term is copied into the note's own search box, so a later Find Next press
            ' keeps looking for the same text.
            txtContactNotesSearchFor.Text = SearchTextBox4.Text
            ' HideSelection is turned off so the highlighted match stays visible even though focus
            ' moves to the search box below.
            txtContactNote.HideSelection = False
            ' The search starts from the form's stored _searchPosition. The Find Next button
            ' appears only when this first search finds a match.
            If Me.FindNextMatch(txtContactNote, Me._searchPosition, txtContactNotesSearchFor.Text) Then
                BtnContactNotesFindNextInText.Visible = True
            Else
                BtnContactNotesFindNextInText.Visible = False
            End If
        Else
            BtnContactNotesFindNextInText.Visible = False
            txtContactNote.HideSelection = True
        End If

        StatusLine.Text = "Contact Loaded"
        ' The General page, the Sites list page and the Notes page are brought forward so the
        ' loaded contact and its note are both on screen.
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        NotesTabControl.SelectedTab = NotesTabPage
        ' Focus goes to the note search box, ready for the user to edit the term or search again.
        Me.ActiveControl = txtContactNotesSearchFor

        StatusLine.Text = "Contact Loaded"

    End Sub

    ''' <summary>
    ''' Finds the next occurrence of the SearchTextBox4 text in TitleTextBox2 and wraps around when
    ''' the end is reached. A failed search resets _searchPosition to 0 and tries once more from the
    ''' top. If that retry also fails, nothing else happens.
    ''' </summary>
    Private Sub SearchNoteWithWrap( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles SearchButton2.Click

        ' Find the specified text and select it.
        If Not Me.FindNextMatch(TitleTextBox2, Me._searchPosition, SearchTextBox4.Text) Then
            ' Not found, search for it from the start of the text.
            Me._searchPosition = 0
            ' The result of the retry is ignored, so a term that is absent from the whole text
            ' leaves the selection as it was.
            Me.FindNextMatch(TitleTextBox2, Me._searchPosition, SearchTextBox4.Text)
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever the contacts grid scrolls. Focus moves to the grid first, and if the current
    ''' row is not selected it moves on to the quick search box UrlInput, so typing keeps filtering.
    ''' </summary>
    Protected Sub DbGrdSearchContacts_Scroll( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
    Handles SearchContactsGrid.Scroll

        ' This keeps the user in the quick search field,
        ' because their cursor jumps into the SearchContactsGrid.
        SearchContactsGrid.Focus()

        ' When the current row is selected, focus stays on the grid so keyboard row navigation
        ' keeps working.
        If Not SearchContactsGrid.IsSelected(SearchContactsGrid.CurrentRowIndex) Then _
        UrlInput.Focus()

    End Sub

    ''' <summary>
    ''' Handles a mouse press on the contacts grid by hit-testing the point and acting on what was
    ''' clicked. A row header only makes that row current. Column headers and resize borders are
    ''' ignored. Any other spot makes the clicked cell current and loads the contact in its row.
    ''' </summary>
    Private Sub OnContactGridMouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles SearchContactsGrid.MouseDown

        ' Force the SearchContactsGrid.MouseDown to occur on a data row 
        ' (e.g. not allow selection of row when a column heading is clicked).
        Dim dbMouseDown As New Drawing.Point( _
            e.X, e.Y)
        Dim myHitTest As DataGrid.HitTestInfo = Me.SearchContactsGrid.HitTest( _
            dbMouseDown)
        With SearchContactsGrid
            ' An empty view (no contacts, or a filter that matches nothing) has no row to act on,
            ' so the click is ignored.
            If .DataSource.DefaultView.Count = 0 Then Exit Sub
            ' A row header click moves to column 0 of that row and gives the grid focus, but does
            ' not load the contact.
            If myHitTest.Type = DataGrid.HitTestType.RowHeader Then
                .CurrentCell = New DataGridCell( _
                    myHitTest.Row, _
                    0)
                .Focus()
                Exit Sub
            ElseIf myHitTest.Type = DataGrid.HitTestType.ColumnHeader Then
                Exit Sub
            ElseIf myHitTest.Type = DataGrid.HitTestType.ColumnResize Then
                Exit Sub
            Else
                ' The cell under the mouse becomes current, so CurrentRowIndex below refers to the
                ' clicked row.
                .CurrentCell = New DataGridCell( _
                    myHitTest.Row, _
                    myHitTest.Column)
                If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks

                ' Column 0 is the hidden Contact_ID column set up in BuildContactsTableStyle, so
                ' this reads the key of the clicked contact.
                SharedState.StopTicks = SearchContactsGrid.Item(.CurrentRowIndex, 0)

                StatusLine.Text = "Loading Contact..."
                ' Loading comes before the MRU update, which labels the entry with the description
                ' and folder text shown after the load.
                LoadContact(SharedState.StopTicks)

                ' Load the contact tab.
                UpdateContactMru(SharedState.StopTicks, DescriptionInput.Text & " " & FolderInput.Text, False)
                MainTabs.SelectedTab = GeneralPage

                ListTabs.SelectedTab = SitesPage
                StatusLine.Text = "Contact Loaded"
            End If
        End With

    End Sub

    ''' <summary>
    ''' Enter in the contact quick search box loads the current row of the contacts grid, just as a
    ''' click on a data row does. Escape clears the box.
    ''' </summary>
    Private Sub OnContactSearchTextKeyPress( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles UrlInput.KeyPress

        ' Keys.Return converted with ChrW is the carriage-return character that a KeyPress reports
        ' for the Enter key.
        If e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Return) Then

            ' Mark the event as handled, so the beep
            ' doesn't sound.
            e.Handled = True
            ' A search that matches nothing leaves no row to load.
            If SearchContactsGrid.DataSource.DefaultView.Count = 0 Then Exit Sub

            ' Ensure the cell is selected.
            SearchContactsGrid.Select( _
                SearchContactsGrid.CurrentCell.RowNumber)

            ' The earlier contact key is saved to PauseTicks only when one is set, as in the other
            ' load paths.
            If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks
            ' The current row's hidden column 0 gives the Contact_ID to load.
            SharedState.StopTicks = SearchContactsGrid.Item(SearchContactsGrid.CurrentRowIndex, 0)

            StatusLine.Text = "Loading Contact..."
            LoadContact(SharedState.StopTicks)

            ' Load the contact tab.
            UpdateContactMru(SharedState.StopTicks, DescriptionInput.Text & " " & FolderInput.Text, False)

            StatusLine.Text = "Contact Loaded"
            MainTabs.SelectedTab = GeneralPage
            ListTabs.SelectedTab = SitesPage

        ElseIf e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Escape) Then

            ' Clearing the text raises UrlInput.TextChanged, so ApplyContactsFilter removes the
            ' row filter and the full list comes back.
            UrlInput.Text = String.Empty

        End If

    End Sub

    ''' <summary>
    ''' Does the same Enter and Escape handling as the quick search box, but for key presses made
    ''' while the contacts grid itself has focus. Escape here still clears UrlInput, not the grid.
    ''' </summary>
    Private Sub OnSearchContactsGridKeyPress( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles SearchContactsGrid.KeyPress

        If e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Return) Then

            ' Mark the event as handled, so the beep
            ' doesn't sound.
            e.Handled = True
            ' A search that matches nothing leaves no row to load.
            If SearchContactsGrid.DataSource.DefaultView.Count = 0 Then Exit Sub

            ' Ensure the cell is selected.
            SearchContactsGrid.Select( _
                SearchContactsGrid.CurrentCell.RowNumber)

            If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks
            ' Column 0 of the current row holds the Contact_ID that is loaded and recorded in the
            ' contact MRU list.
            SharedState.StopTicks = SearchContactsGrid.Item(SearchContactsGrid.CurrentRowIndex, 0)

            StatusLine.Text = "Loading Contact..."
            LoadContact(SharedState.StopTicks)

            ' Load the contact tab.
            UpdateContactMru(SharedState.StopTicks, DescriptionInput.Text & " " & FolderInput.Text, False)

            StatusLine.Text = "Contact Loaded"
            MainTabs.SelectedTab = GeneralPage
            ListTabs.SelectedTab = SitesPage

        ElseIf e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Escape) Then

            ' Clearing UrlInput raises its TextChanged event, which drops the row filter on the
            ' contacts view.
            UrlInput.Text = String.Empty

        End If

    End Sub

    ''' <summary>
    ''' Runs when the search-by choice in SiteSelector changes. It re-applies the current UrlInput
    ''' text as a filter on the chosen column and also sets that column's sort order. It then
    ''' reports the match count and returns focus to the search box.
    ''' </summary>
    Private Sub ApplyContactsSort( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles SiteSelector.SelectedIndexChanged

        ' Nothing is done until LoadContacts has created and filled the FilteredContacts table. A
        ' table with no rows is also skipped.
        If FilteredContactsSet.Tables("FilteredContacts") Is Nothing Then Exit Sub
        If FilteredContactsSet.Tables("FilteredContacts").Rows.Count = 0 Then Exit Sub

        Dim strFilterText As String = SiteSelector.Text
        ' The selected text must match a case label exactly. Any other text leaves the filter and
        ' sort unchanged but still refreshes the count.
        Select Case strFilterText

            Case "Last Name"
                Try
                    ' A prefix match: typing "Sm" gives the filter LastName Like 'Sm%', which
                    ' keeps Smith and Smyth. With an empty box the pattern is only the wildcard.
                    ' Ties are sorted by first name.
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "LastName Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "LastName, ContactFirstName"
                Catch
                    ' A DataView filter expression throws on malformed patterns. The status line
                    ' then quotes the last character typed, assuming it caused the error, and the
                    ' old sort is kept.
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

            Case "First Name"
                Try
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactFirstName Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "ContactFirstName, LastName"
                Catch
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

            Case "Phone Number"
                Try
                    ' Phone numbers are matched anywhere in the value, not only as a prefix. The
                    ' input "555" becomes PhoneNumber Like '*555*'.
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "PhoneNumber Like '*" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "*'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "PhoneNumber"
                Catch
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

            Case "Email Address"
                Try
                    ' Email, group and sub-group searches use a prefix match and sort only on the
                    ' searched column.
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "EmailAddress Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "EmailAddress"
                Catch
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

            Case "Contact Group"
                Try
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactGroup Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "ContactGroup"
                Catch
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

            Case "Contact Sub-Group"
                Try
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactSubGroup Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    FilteredContactsSet.Tables("FilteredContacts").DefaultView.Sort = "ContactSubGroup"
                Catch
                    StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                    Exit Sub
                End Try

        End Select

        ' MUST be all green lights so display the count and re-focus on the SearchFor TextBox.

        If SearchContactsGrid.VisibleRowCount = 0 Then
            ' The singular and plural wording is chosen from the grid's VisibleRowCount. The
            ' number shown for more than one row comes from the view's Count.
            StatusLine.Text = "No Contacts found"
        ElseIf SearchContactsGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Contact found"
        Else
            StatusLine.Text = FilteredContactsSet.Tables("FilteredContacts").DefaultView.Count.ToString & " Contacts found"
        End If

        ' Focus returns to the search box, so the user can keep typing after changing the search
        ' column.
        Me.ActiveControl = UrlInput

    End Sub

    ''' <summary>
    ''' Runs on every keystroke in UrlInput and filters the already loaded contacts in memory,
    ''' without going back to the database. It uses the column chosen in SiteSelector. The sort set
    ''' by ApplyContactsSort stays in effect, because only RowFilter is changed here.
    ''' </summary>
    Private Sub ApplyContactsFilter( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles UrlInput.TextChanged

        ' Any text builds a Like filter on the selected column. An empty box takes the Else
        ' branch, which sets RowFilter to an empty string and shows every loaded row again.
        If Len(UrlInput.Text) > 0 Then
            Dim strFilterText As String = SiteSelector.Text
            Select Case strFilterText

                Case "Last Name"
                    Try
                        ' The entered text goes through Helpers.EscapeSqlLiteral before being
                        ' placed inside the quoted Like pattern, with % added for a prefix match.
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "LastName Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    Catch
                        ' If the filter expression is rejected, the previous filter stays active
                        ' and the count below is skipped.
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

                Case "First Name"
                    Try
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactFirstName Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    Catch
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

                Case "Phone Number"
                    Try
                        ' Phone numbers use wildcards on both sides, so any digits typed match
                        ' anywhere in the stored number.
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "PhoneNumber Like '*" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "*'"
                    Catch
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

                Case "Email Address"
                    Try
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "EmailAddress Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    Catch
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

                Case "Contact Group"
                    Try
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactGroup Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    Catch
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

                Case "Contact Sub-Group"
                    Try
                        FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = "ContactSubGroup Like '" & Helpers.EscapeSqlLiteral(UrlInput.Text) & "%'"
                    Catch
                        StatusLine.Text = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(UrlInput.Text, 1) & "'"
                        Exit Sub
                    End Try

            End Select
        Else
            ' Reset/remove the rowfilter.
            FilteredContactsSet.Tables("FilteredContacts").DefaultView.RowFilter = ""
        End If

        ' The status count is updated after every successful filter change, including the reset to
        ' an empty filter.
        If SearchContactsGrid.VisibleRowCount = 0 Then
            StatusLine.Text = "No Contacts found"
        ElseIf SearchContactsGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Contact found"
        Else
            StatusLine.Text = FilteredContactsSet.Tables("FilteredContacts").DefaultView.Count.ToString & " Contacts found"
        End If

    End Sub

    ''' <summary>
    ''' Starts adding a new contact. It brings the General page forward first, hands the same sender
    ''' and event arguments to BeginAddContact, and then puts the cursor in FolderBox.
    ''' </summary>
    Private Sub OpenNewContact( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
    Handles AddContactButton.Click

        MainTabs.SelectedTab = GeneralPage

        BeginAddContact(sender, e)

        Me.ActiveControl = FolderBox

    End Sub

    ''' <summary>
    ''' Runs whenever the businesses grid scrolls. Focus goes to the grid, then moves to the
    ''' business search box NameInput unless the current row is selected.
    ''' </summary>
    Protected Sub DbGrdSearchBusinesses_Scroll( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
    Handles SearchBusinessesGrid.Scroll

        ' This keeps the user in the quick search field,
        ' because their cursor jumps into the SearchBusinessesGrid.
        SearchBusinessesGrid.Focus()

        If Not SearchBusinessesGrid.IsSelected(SearchBusinessesGrid.CurrentRowIndex) Then _
        NameInput.Focus()

    End Sub

    ''' <summary>
    ''' Hit-tests a mouse press on the businesses grid. A row header selects the row, headers and
    ''' resize borders are ignored, and any other spot loads the clicked business. Unlike the
    ''' contacts version, the tab switch at the end also runs after a row header click on a
    ''' non-empty grid.
    ''' </summary>
    Private Sub OnBusinessGridMouseDown( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles SearchBusinessesGrid.MouseDown

        ' Force the SearchBusinessesGrid.MouseDown to occur on a  
        ' data row (e.g. not allow selection of row when a column 
        ' heading is clicked).
        Dim dbMouseDown As New Drawing.Point( _
            e.X, e.Y)
        Dim myHitTest As DataGrid.HitTestInfo = Me.SearchBusinessesGrid.HitTest( _
            dbMouseDown)
        With SearchBusinessesGrid
            ' No business rows are in view, so there is nothing to select or load.
            If .DataSource.DefaultView.Count = 0 Then Exit Sub
            If myHitTest.Type = DataGrid.HitTestType.RowHeader Then
                .CurrentCell = New DataGridCell( _
                    myHitTest.Row, _
                    0)
                .Focus()
                Exit Sub
            ElseIf myHitTest.Type = DataGrid.HitTestType.ColumnHeader Then
                Exit Sub
            ElseIf myHitTest.Type = DataGrid.HitTestType.ColumnResize Then
                Exit Sub
            Else
                .CurrentCell = New DataGridCell( _
                    myHitTest.Row, _
                    myHitTest.Column)

                If SharedState.StopTicks > 0 Then
                    SharedState.PauseTicks = SharedState.StopTicks
                End If

                ' Column 0 is the zero-width Contact_ID column from BuildBusinessesTableStyle.
                ' Businesses are stored as contact rows and load through the same LoadContact
                ' call.
                SharedState.StopTicks = SearchBusinessesGrid.Item(.CurrentRowIndex, 0)

                StatusLine.Text = "Loading Business Contact..."
                LoadContact(SharedState.StopTicks)
                ' Business loads go to the business MRU list, labelled with FilterTextBox text
                ' rather than the description and folder fields.
                UpdateBusinessMru(SharedState.StopTicks, FilterTextBox.Text, False)
                StatusLine.Text = "Business Contact Loaded"

            End If
        End With

        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage

    End Sub

    ''' <summary>
    ''' Enter in the business search box loads the business in the grid's current row. Escape clears
    ''' the box.
    ''' </summary>
    Private Sub OnBusinessSearchTextKeyPress( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles NameInput.KeyPress

        If e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Return) Then

            ' Mark the event as handled, so the beep
            ' doesn't sound.
            e.Handled = True
            ' A search that matches nothing leaves no row to load.
            If SearchBusinessesGrid.DataSource.DefaultView.Count = 0 Then Exit Sub

            ' Ensure the cell is selected.
            SearchBusinessesGrid.Select( _
                SearchBusinessesGrid.CurrentCell.RowNumber)

            If SharedState.StopTicks > 0 Then
                SharedState.PauseTicks = SharedState.StopTicks
            End If

            ' The key of the current business row comes from the hidden column 0.
            SharedState.StopTicks = SearchBusinessesGrid.Item(SearchBusinessesGrid.CurrentRowIndex, 0)
            StatusLine.Text = "Loading Business Contact..."
            LoadContact(SharedState.StopTicks)
            UpdateBusinessMru(SharedState.StopTicks, FilterTextBox.Text, False)
            StatusLine.Text = "Business Contact Loaded"
            MainTabs.SelectedTab = GeneralPage
            ListTabs.SelectedTab = SitesPage

        ElseIf e.KeyChar() = Microsoft.VisualBasic.ChrW( _
            Keys.Escape) Then

            NameInput.Text = String.Empty

        End If

    End Sub

#End Region

#Region " Text and Numeric Formatting "
    ''' <summary>
    ''' Builds the column layout for SearchContactsGrid. The style's MappingName must equal the
    ''' DataTable name filled by LoadContacts, or the grid ignores it. The column order here fixes
    ''' the indexes the handlers read: Contact_ID is always column 0.
    ''' </summary>
    Private Sub BuildContactsTableStyle()

        ' Use these objects to format the SearchContactsGrid.
        Dim myStyle As New DataGridTableStyle
        Dim myTextBoxColumncontact_id As New DataGridTextBoxColumn
        Dim myTextBoxColumnFirstName As New DataGridTextBoxColumn
        Dim myTextBoxColumnLastName As New DataGridTextBoxColumn
        Dim myTextBoxColumnPhoneNumber As New DataGridTextBoxColumn
        Dim myTextBoxColumnEmailAddress As New DataGridTextBoxColumn
        Dim myTextBoxColumnContactGroup As New DataGridTextBoxColumn
        Dim myTextBoxColumnContactSubGroup As New DataGridTextBoxColumn

        ' Configure SearchContactsGrid.

        ' Format the table.
        myStyle.MappingName = "FilteredContacts"

        ' Format the Index column.
        myTextBoxColumncontact_id.MappingName = "Contact_ID"
        ' Width 0 hides Contact_ID on screen while keeping it as column 0, where Item(row, 0)
        ' reads it.
        myTextBoxColumncontact_id.Width = 0
        myTextBoxColumncontact_id.HeaderText = ""
        ' NullText of a single space shows DBNull values from the LEFT JOINs as blank cells.
        myTextBoxColumncontact_id.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumncontact_id)

        ' Format the ContactFirstName column.
        myTextBoxColumnFirstName.MappingName = "ContactFirstName"
        myTextBoxColumnFirstName.Width = 100
        myTextBoxColumnFirstName.HeaderText = "First Name"
        myTextBoxColumnFirstName.NullText = " "
        myTextBoxColumnFirstName.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnFirstName)

        ' Format the LastName column.
        myTextBoxColumnLastName.MappingName = "LastName"
        myTextBoxColumnLastName.Width = 100
        myTextBoxColumnLastName.HeaderText = "Last Name"
        myTextBoxColumnLastName.NullText = " "
        myTextBoxColumnLastName.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnLastName)

        ' Format the PhoneNumber column.
        myTextBoxColumnPhoneNumber.MappingName = "PhoneNumber"
        myTextBoxColumnPhoneNumber.Width = 110
        myTextBoxColumnPhoneNumber.HeaderText = "Phone Number"
        myTextBoxColumnPhoneNumber.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumnPhoneNumber)

        ' Format the EmailAddress column.
        myTextBoxColumnEmailAddress.MappingName = "EmailAddress"
        myTextBoxColumnEmailAddress.Width = 170
        myTextBoxColumnEmailAddress.HeaderText = "Email Address"
        myTextBoxColumnEmailAddress.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumnEmailAddress)

        ' Format the ContactGroup column.
        myTextBoxColumnContactGroup.MappingName = "ContactGroup"
        myTextBoxColumnContactGroup.Width = 120
        myTextBoxColumnContactGroup.HeaderText = "Contact Group"
        myTextBoxColumnContactGroup.NullText = " "
        myTextBoxColumnContactGroup.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnContactGroup)

        ' Format the ContactSubGroup column.
        myTextBoxColumnContactSubGroup.MappingName = "ContactSubGroup"
        myTextBoxColumnContactSubGroup.Width = 115
        myTextBoxColumnContactSubGroup.HeaderText = "Sub-Group"
        myTextBoxColumnContactSubGroup.NullText = " "
        myTextBoxColumnContactSubGroup.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnContactSubGroup)

        ' Finally, set SearchContactsGrid style to the created TableStyle.
        myStyle.RowHeadersVisible = True
        myStyle.AlternatingBackColor = Color.LightCyan
        ' The style is added to the grid's TableStyles collection. Calling this again for the same
        ' grid would add a second style with the same MappingName.
        Me.SearchContactsGrid.TableStyles.Add(myStyle)
        Me.SearchContactsGrid.ReadOnly = True
        Me.SearchContactsGrid.SelectionEnabled = True
    End Sub

    ''' <summary>
    ''' Builds the column layout for SearchBusinessesGrid the same way, mapped to the
    ''' FilteredBusinesses table. Business Name replaces the two name columns and is the widest
    ''' column.
    ''' </summary>
    Private Sub BuildBusinessesTableStyle()

        ' Use these objects to format the SearchBusinessesGrid.
        Dim myStyle As New DataGridTableStyle
        Dim myTextBoxColumncontact_id As New DataGridTextBoxColumn
        Dim myTextBoxColumnBusinessName As New DataGridTextBoxColumn
        Dim myTextBoxColumnPhoneNumber As New DataGridTextBoxColumn
        Dim myTextBoxColumnEmailAddress As New DataGridTextBoxColumn
        Dim myTextBoxColumnContactGroup As New DataGridTextBoxColumn
        Dim myTextBoxColumnContactSubGroup As New DataGridTextBoxColumn

        ' Configure SearchBusinessesGrid.

        ' Format the table.
        myStyle.MappingName = "FilteredBusinesses"

        ' Format the Index column.
        myTextBoxColumncontact_id.MappingName = "Contact_ID"
        ' This hidden zero-width key column must stay first, because the business handlers read
        ' Item(row, 0).
        myTextBoxColumncontact_id.Width = 0
        myTextBoxColumncontact_id.HeaderText = ""
        myTextBoxColumncontact_id.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumncontact_id)

        ' Format the BusinessName column.
        myTextBoxColumnBusinessName.MappingName = "BusinessName"
        myTextBoxColumnBusinessName.Width = 200
        myTextBoxColumnBusinessName.HeaderText = "Business Name"
        myTextBoxColumnBusinessName.NullText = " "
        myTextBoxColumnBusinessName.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnBusinessName)

        ' Format the PhoneNumber column.
        myTextBoxColumnPhoneNumber.MappingName = "PhoneNumber"
        myTextBoxColumnPhoneNumber.Width = 110
        myTextBoxColumnPhoneNumber.HeaderText = "Phone Number"
        myTextBoxColumnPhoneNumber.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumnPhoneNumber)

        ' Format the EmailAddress column.
        myTextBoxColumnEmailAddress.MappingName = "EmailAddress"
        myTextBoxColumnEmailAddress.Width = 170
        myTextBoxColumnEmailAddress.HeaderText = "Email Address"
        myTextBoxColumnEmailAddress.NullText = " "
        myStyle.GridColumnStyles.Add(myTextBoxColumnEmailAddress)

        ' Format the ContactGroup column.
        myTextBoxColumnContactGroup.MappingName = "ContactGroup"
        myTextBoxColumnContactGroup.Width = 120
        myTextBoxColumnContactGroup.HeaderText = "Contact Group"
        myTextBoxColumnContactGroup.NullText = " "
        myTextBoxColumnContactGroup.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnContactGroup)

        ' Format the ContactSubGroup column.
        myTextBoxColumnContactSubGroup.MappingName = "ContactSubGroup"
        myTextBoxColumnContactSubGroup.Width = 115
        myTextBoxColumnContactSubGroup.HeaderText = "Sub-Group"
        myTextBoxColumnContactSubGroup.NullText = " "
        myTextBoxColumnContactSubGroup.ReadOnly = True
        myStyle.GridColumnStyles.Add(myTextBoxColumnContactSubGroup)

        ' Finally, set SearchBusinessesGrid style to the created TableStyle.
        myStyle.RowHeadersVisible = True
        myStyle.AlternatingBackColor = Color.LightCyan
        Me.SearchBusinessesGrid.TableStyles.Add(myStyle)
        Me.SearchBusinessesGrid.ReadOnly = True
        Me.SearchBusinessesGrid.SelectionEnabled = True
    End Sub

    ''' <summary>
    ''' Re-queries contacts from the database into FilteredContactsSet. It returns the row count and
    ''' reports it on the status line. Both filter arguments take part in the SQL: strFilterBy names
    ''' a Contacts column and strFilterFor is inserted after "=" exactly as given. A text value must
    ''' therefore arrive already quoted.
    ''' </summary>
    Public Function LoadContacts(ByVal strFilterFor As String, ByVal strFilterBy As String) As Long

        ' Must be starting a new search, or sort, so reset the DataAdapter and DataSet.
        ' Must reload from the database, in case the user added a Contact.
        Dim SqlSearchContactsString As String = "SELECT " & _
                                                "[Contacts].Contact_ID, " & _
                                                "iif(len(trim([Contacts].FirstName))=0 and [Contacts].Salutation_ID > 0, [Salutations].Salutation, [Contacts].FirstName) AS ContactFirstName, " & _
                                                "[LastName], " & _
                                                "[PhoneNumbers].PhoneNumber, " & _
                                                "[EmailAddress].EmailAddress, " & _
                                                "[ContactGroup].ContactGroup, " & _
                                                "[ContactSubGroup].ContactSubGroup " & _
                                                "FROM ((((Contacts " & _
                                                "LEFT JOIN PhoneNumbers ON [Contacts].PhoneNumber_ID = [PhoneNumbers].PhoneNumber_ID) " & _
                                                "LEFT JOIN ContactGroup ON [Contacts].ContactGroup_ID = [ContactGroup].ContactGroup_ID) " & _
                                                "LEFT JOIN ContactSubGroup ON [Contacts].ContactSubGroup_ID = [ContactSubGroup].ContactSubGroup_ID) " & _
                                                "LEFT JOIN EmailAddress ON [Contacts].EmailAddress_ID = [EmailAddress].EmailAddress_ID) " & _
                                                "LEFT JOIN Salutations ON [Contacts].Salutation_ID = [Salutations].Salutation_ID"


        ' Rows with no first name, no last name and no salutation are left out. The query's iif
        ' shows the salutation in ContactFirstName when FirstName is blank and a salutation is
        ' set.
        SqlSearchContactsString = SqlSearchContactsString & _
                                  " WHERE (LEN([Contacts].FirstName) > 0" & _
                                  " OR LEN([Contacts].LastName) > 0" & _
                                  " OR [Contacts].Salutation_ID > 0)"

        ' Both arguments filled adds an equality test on that column and sorts by it. Only
        ' strFilterBy filled adds a sort alone. Only strFilterFor filled, or both empty, adds
        ' nothing to the query.
        If strFilterFor.Length > 0 And strFilterBy.Length > 0 Then

            ' The user is wanting to search for something specific.
            SqlSearchContactsString = SqlSearchContactsString & _
                " AND [Contacts]." & strFilterBy & _
                "=" & strFilterFor & " ORDER BY " & "[Contacts]." & strFilterBy

        ElseIf strFilterFor.Length = 0 And strFilterBy.Length > 0 Then

            ' The user is just searching by the column to sort by.
            SqlSearchContactsString = SqlSearchContactsString & " ORDER BY " & strFilterBy

        End If

        ' Reload the DataSet for Contacts.
        _contactsAdapter = New System.Data.OleDb.OleDbDataAdapter(SqlSearchContactsString, SharedState.MainConnection)
        ' Clear empties the previous results, so Fill starts from an empty table instead of
        ' merging into the last result.
        FilteredContactsSet.Clear()
        _contactsAdapter.Fill(FilteredContactsSet, "FilteredContacts")
        ' Contact_ID is made the table's primary key, which allows rows to be looked up by key.
        FilteredContactsSet.Tables("FilteredContacts").PrimaryKey = New DataColumn() {FilteredContactsSet.Tables("FilteredContacts").Columns("Contact_ID")}

        If Me.FilteredContactsSet.Tables("FilteredContacts").Rows.Count = 0 Then
            StatusLine.Text = "No Contacts are available"
        ElseIf Me.FilteredContactsSet.Tables("FilteredContacts").Rows.Count = 1 Then
            StatusLine.Text = "1 Contact loaded"
        Else
            StatusLine.Text = Me.FilteredContactsSet.Tables("FilteredContacts").Rows.Count.ToString & " Contacts loaded"
        End If

        ' The returned count covers every loaded row and ignores any RowFilter on the view.
        Return Me.FilteredContactsSet.Tables("FilteredContacts").Rows.Count

    End Function

    ''' <summary>
    ''' Re-queries business contacts (rows with a non-empty BusinessName) into
    ''' FilteredBusinessesSet. It uses the same filter and sort rules as LoadContacts and returns
    ''' the loaded row count.
    ''' </summary>
    Public Function LoadBusinesses(ByVal strFilterFor As String, ByVal strFilterBy As String) As Long

        ' Must be starting a new search, or sort, so reset the DataAdapter and DataSet.
        ' Must reload from the database, in case the user added a Business Contact.
        Dim SqlSearchBusinessesString As String = "SELECT " & _
                                                  "[Contacts].Contact_ID, " & _
                                                  "[Contacts].BusinessName, " & _
                                                  "[PhoneNumbers].PhoneNumber, " & _
                                                  "[EmailAddress].EmailAddress, " & _
                                                  "[ContactGroup].ContactGroup, " & _
                                                  "[ContactSubGroup].ContactSubGroup " & _
                                                  "FROM (((Contacts " & _
                                                  "LEFT JOIN PhoneNumbers ON [Contacts].PhoneNumber_ID = [PhoneNumbers].PhoneNumber_ID) " & _
                                                  "LEFT JOIN ContactGroup ON [Contacts].ContactGroup_ID = [ContactGroup].ContactGroup_ID) " & _
                                                  "LEFT JOIN ContactSubGroup ON [Contacts].ContactSubGroup_ID = [ContactSubGroup].ContactSubGroup_ID) " & _
                                                  "LEFT JOIN EmailAddress ON [Contacts].EmailAddress_ID = [EmailAddress].EmailAddress_ID " & _
                                                  "WHERE LEN([Contacts].BusinessName) > 0"

        ' strFilterFor is placed after "=" unquoted, so text values must be quoted by the caller.
        ' A strFilterBy with an empty strFilterFor only sets the sort.
        If strFilterFor.Length > 0 And strFilterBy.Length > 0 Then

            ' The user is wanting to search for something specific.
            SqlSearchBusinessesString = SqlSearchBusinessesString & _
                " AND [Contacts]." & strFilterBy & _
                "=" & strFilterFor & " ORDER BY " & "[Contacts]." & strFilterBy

        ElseIf strFilterFor.Length = 0 And strFilterBy.Length > 0 Then

            ' The user is just searching by the column to sort by.
            SqlSearchBusinessesString = SqlSearchBusinessesString & " ORDER BY " & strFilterBy

        End If

        ' Reload the DataSet for Business Contacts.
        _businessesAdapter = New System.Data.OleDb.OleDbDataAdapter(SqlSearchBusinessesString, SharedState.MainConnection)
        FilteredBusinessesSet.Clear()
        Try
            ' Fill and the primary-key setup are wrapped so that a database error shows a message
            ' box with the exception text instead of propagating to the caller.
            _businessesAdapter.Fill(FilteredBusinessesSet, "FilteredBusinesses")
            FilteredBusinessesSet.Tables("FilteredBusinesses").PrimaryKey = New DataColumn() {FilteredBusinessesSet.Tables("FilteredBusinesses").Columns("Contact_ID")}
        Catch e As Exception
            MsgBox(e.ToString)
        End Try

        If Me.FilteredBusinessesSet.Tables("FilteredBusinesses").Rows.Count = 0 Then
            StatusLine.Text = "No Businesses are available"
        ElseIf Me.FilteredBusinessesSet.Tables("FilteredBusinesses").Rows.Count = 1 Then
            StatusLine.Text = "1 Business loaded"
        Else
            StatusLine.Text = Me.FilteredBusinessesSet.Tables("FilteredBusinesses").Rows.Count.ToString & " Businesses loaded"
        End If

        ' The returned row count counts rows in the table, whatever filter the grid's view has
        ' applied.
        Return Me.FilteredBusinessesSet.Tables("FilteredBusinesses").Rows.Count

    End Function

#End Region

End Class
