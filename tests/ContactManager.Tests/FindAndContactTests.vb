''' <summary>
''' Finding contacts (the contact, business and note searches, the recent lists, the group tree)
''' and keeping the contact record (add, edit, save, cancel, remove).
''' </summary>
Public Class FindAndContactTests

    ''' <summary>
    ''' The contact database file that every seed and most Scalar queries use; recent lists,
    ''' preferences and images live in Users.mdb instead.
    ''' </summary>
    Private Const Data As String = "321-ContactMDX.mdb"

    ''' <summary>Four contacts in two groups: Bob and Cy have a business; Ann and Bob a phone, an e-mail and a note.</summary>
    Private Shared Function StartWithContacts(ByVal install As Install, Optional ByVal moreData As String = "") As ContactForm
        ' Ids count up from 1 in insertion order, and later tests rely on this. Group 1 is Family
        ' with subgroup 1, and group 2 is Work with subgroup 2. Only the first contact owns
        ' statistics row 1, seeded with TimesAccessed 4. Contacts 1 and 2 own the phone, e-mail
        ' and note rows. moreData runs in the same batch, so it can refer to these ids.
        install.Sql(Data, "INSERT INTO ContactGroup (ContactGroup) VALUES ('Family'), ('Work');" &
            "INSERT INTO ContactSubGroup (ContactSubGroup, ContactGroup_ID) VALUES ('Cousins', 1), ('Sales', 2);" &
            "INSERT INTO Salutations (Salutation) VALUES ('Mr.'), ('Ms.');" &
            "INSERT INTO Contacts (FirstName, LastName, BusinessName, Salutation_ID, ContactGroup_ID, ContactSubGroup_ID, Address_ID, PhoneNumber_ID, EmailAddress_ID, ContactStatistic_ID) VALUES " &
            "('Ann', 'Lee', '', 2, 1, 1, 0, 1, 1, 1), ('Bob', 'Ray', 'Acme Tools', 1, 2, 2, 0, 2, 2, 0), ('Cy', 'Day', 'Zenith Labs', 0, 2, 2, 0, 0, 0, 0), ('Dora', 'Lane', '', 0, 1, 1, 0, 0, 0, 0);" &
            "INSERT INTO PhoneNumbers (Contact_ID, Address_ID, PhoneNumber) VALUES (1, 0, '(555) 123-4567'), (2, 0, '(555) 987-6543');" &
            "INSERT INTO EmailAddress (Contact_ID, EmailAddress) VALUES (1, 'ann@example.org'), (2, 'bob@acme.example');" &
            "INSERT INTO ContactStatistics (DateAdded, TimesAccessed) VALUES ('2024-01-02 08:00:00', 4);" &
            "INSERT INTO ContactNotes (Contact_ID, ContactNote, DateTimeAdded, DateTimeModified) VALUES " &
            "(1, 'Met Ann at the fair. Ann likes tea; call Ann in May.', '2024-03-01 10:00:00', '2024-03-02 11:30:00'), (2, 'Bob ordered tools and paint.', '2024-04-05 09:00:00', '2024-04-06 15:45:00');" & moreData)
        ' Watching starts before Start, so any message box shown while the form starts is
        ' collected in Dialogs.Shown.
        Dialogs.StartWatching()
        Return install.Start()
    End Function

    ''' <summary>
    ''' Calls a handler once the events waiting have run, so that a test checks what the handler
    ''' left before later events change it (X's pointer crossings put a button's hint, or nothing,
    ''' in the status line).
    ''' </summary>
    Private Shared Sub Invoke(ByVal form As ContactForm, ByVal handler As String, ByVal sender As Object, ByVal e As EventArgs)
        Application.DoEvents()
        ' NonPublic is included because form handlers need not be public. A misspelt handler name
        ' makes GetMethod return Nothing, and the call then fails with a NullReferenceException.
        GetType(ContactForm).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(form, {sender, e})
    End Sub

    ''' <summary>A left click on a grid row, given to the grid's MouseDown handler.</summary>
    Private Shared Sub ClickRow(ByVal form As ContactForm, ByVal grid As DataGrid, ByVal row As Integer, ByVal handler As String)
        Application.DoEvents()
        ' Column 2 of the given row. The point 3 pixels inside the cell's corner keeps the hit
        ' test inside that row rather than on a grid line.
        Dim cell As Rectangle = grid.GetCellBounds(row, 2)
        Invoke(form, handler, grid, New MouseEventArgs(MouseButtons.Left, 1, cell.X + 3, cell.Y + 3, 0))
    End Sub

    Private Shared Sub PressKey(ByVal form As ContactForm, ByVal handler As String, ByVal sender As Object, ByVal key As Keys)
        ' ChrW turns the Keys value into its character: Keys.Return (13) gives a carriage return
        ' and Keys.Escape (27) the escape character that the key-press handlers compare against.
        Invoke(form, handler, sender, New KeyPressEventArgs(ChrW(key)))
    End Sub

    ''' <summary>Types into a box as a user does, a key at a time after clearing it.</summary>
    Private Shared Sub TypeText(ByVal box As TextBox, ByVal text As String)
        ' Clearing first makes every prefix a real change. For example, "ann" passes through "a",
        ' "an", "ann", so the search handler runs once per key, as it does for a user.
        box.Text = ""
        For i As Integer = 1 To text.Length
            Application.DoEvents()
            box.Text = text.Substring(0, i)
        Next
    End Sub

    Private Shared Function MenuTexts(ByVal menu As MenuItem) As String()
        ' MenuItems is a non-generic collection, so it must be cast before its texts can be
        ' projected.
        Return menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray()
    End Function

    Private Shared Sub ShowContactSearch(ByVal form As ContactForm)
        ' SettingsTab is the contact-search sub-tab of the search page. DoEvents lets the
        ' tab-change handlers run before the test types or clicks.
        form.MainTabs.SelectedTab = form.SearchTabPage
        form.SubTabs.SelectedTab = form.SettingsTab
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SearchingContactsFiltersTheGridAndAClickedRowOpensFirstInRecentContacts()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            ShowContactSearch(form)
            ' On an empty result a click in the grid and keys typed into it do nothing.
            TypeText(form.UrlInput, "zz")
            Assert.Equal("No Contacts found", form.StatusLine.Text)
            ClickAt(form.SearchContactsGrid, form.SearchContactsGrid.Width \ 2, form.SearchContactsGrid.Height \ 2)
            form.SearchContactsGrid.Focus()
            ' Each key reaches the grid as a typed key does: a WM_KEYDOWN to its window procedure.
            Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each key As Keys In {Keys.A, Keys.B, Keys.C}
                wndProc.Invoke(form.SearchContactsGrid, {Message.Create(form.SearchContactsGrid.Handle, &H100, New IntPtr(key), IntPtr.Zero)})
            Next
            Application.DoEvents()
            ' The status line is unchanged, which shows that neither the click nor the keys opened
            ' a contact.
            Assert.Equal("No Contacts found", form.StatusLine.Text)
            ' Enter in the search box or the grid opens nothing either.
            PressKey(form, "OnContactSearchTextKeyPress", form.UrlInput, Keys.Return)
            PressKey(form, "OnSearchContactsGridKeyPress", form.SearchContactsGrid, Keys.Return)
            Assert.Equal("No Contacts found", form.StatusLine.Text)

            ' Setting Text once gives a single change; two seeded contacts match "L".
            form.UrlInput.Text = "L"
            Assert.Equal("2 Contacts found", form.StatusLine.Text)

            ' Row 1 is the second match. A mouse-down opens it, putting its last name in
            ' FolderInput and switching to GeneralPage.
            ClickRow(form, form.SearchContactsGrid, 1, "OnContactGridMouseDown")
            Assert.Equal("Lane", form.FolderInput.Text)
            Assert.Same(form.GeneralPage, form.MainTabs.SelectedTab)
            ' The click left the search page, so it must be shown again before the next row click.
            ShowContactSearch(form)
            ClickRow(form, form.SearchContactsGrid, 0, "OnContactGridMouseDown")
            Assert.Equal("Ann", form.DescriptionInput.Text)
            Assert.Equal("Ms.", form.FolderBox.Text)
            Assert.Equal("Family", form.LanguageBox.Text)
            Assert.Equal("Cousins", form.ModeBox.Text)
            Assert.Equal("ann@example.org", form.SearchTextBox.Text)
            Assert.Equal("Contact Loaded", form.StatusLine.Text)
            ' Recent contacts are listed newest first with an &n accelerator prefix, so the
            ' contact opened last is item &0.
            Assert.Equal({"&0 Ann Lee", "&1 Dora Lane"}, MenuTexts(form.FileMenuOpenItem))
            ' The same list is stored in Users.mdb. Rows without a stamp are skipped, and ordering
            ' by stamp, newest first, must give the menu's order.
            Assert.Equal("Ann Lee|Dora Lane", install.Scalar("Users.mdb", "SELECT group_concat(ContactName, '|') FROM (SELECT ContactName FROM MRUContacts WHERE DateTimeStamp IS NOT NULL ORDER BY DateTimeStamp DESC)"))
        End Using
    End Sub

    <Fact>
    Public Sub TheSearchByListChoosesTheColumnPhoneNumbersMatchAnywhereAndEnterOpensTheFirstRow()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            ShowContactSearch(form)
            ' SiteSelector picks the column that the contact search filters on.
            form.SiteSelector.SelectedItem = "Phone Number"
            TypeText(form.UrlInput, "987")
            Assert.Equal("1 Contact found", form.StatusLine.Text)
            ' Both numbers start with "(", so "555" matches them only because phone numbers are
            ' matched anywhere in the text.
            TypeText(form.UrlInput, "555")
            Assert.Equal("2 Contacts found", form.StatusLine.Text)
            form.SiteSelector.SelectedItem = "Contact Group"
            ' Group 2 (Work) holds two of the seeded contacts.
            TypeText(form.UrlInput, "Work")
            Assert.Equal("2 Contacts found", form.StatusLine.Text)
            ' Escape clears the filter, so all four contacts show again.
            PressKey(form, "OnContactSearchTextKeyPress", form.UrlInput, Keys.Escape)
            Assert.Equal("4 Contacts found", form.StatusLine.Text)
            TypeText(form.UrlInput, "Nobody")
            Assert.Equal("No Contacts found", form.StatusLine.Text)
            form.SiteSelector.SelectedItem = "First Name"
            ' Only one seeded first name contains a "c".
            TypeText(form.UrlInput, "c")
            Assert.Equal("1 Contact found", form.StatusLine.Text)

            ' Enter opens the contact on its details page, even when the tree page was showing.
            form.ListTabs.SelectedTab = form.ContactTreeTabPage
            PressKey(form, "OnContactSearchTextKeyPress", form.UrlInput, Keys.Return)
            Assert.Equal("Day", form.FolderInput.Text)
            ' Enter switches ListTabs back to SitesPage, the details page.
            Assert.Same(form.SitesPage, form.ListTabs.SelectedTab)
            ' This is the only contact opened so far in this install, so the list has a single
            ' item.
            Assert.Equal({"&0 Cy Day"}, MenuTexts(form.FileMenuOpenItem))

            ' After an empty result, emptying the box shows every row again, and a click opens its row.
            ShowContactSearch(form)
            TypeText(form.UrlInput, "Nobody")
            ' Emptying the box directly after a failed search must restore all four rows.
            form.UrlInput.Text = ""
            Assert.Equal("4 Contacts found", form.StatusLine.Text)
            ' Row 3 is the fourth seeded contact.
            ClickRow(form, form.SearchContactsGrid, 3, "OnContactGridMouseDown")
            Assert.Equal("Dora", form.DescriptionInput.Text)

            ' A value and a column given to the load keep only the contacts that match.
            Assert.Equal(2L, form.LoadContacts("2", "ContactGroup_ID"))
        End Using
    End Sub

    <Fact>
    Public Sub SearchingBusinessesFiltersByNameAndEnterOrAClickOpensTheBusiness()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            form.MainTabs.SelectedTab = form.SearchTabPage
            ' AboutTab is the business-search sub-tab.
            form.SubTabs.SelectedTab = form.AboutTab
            Application.DoEvents()
            ' Only the two contacts with a non-empty business name are listed.
            Assert.Equal(2, form.SearchBusinessesGrid.DataSource.Rows.Count)
            form.NameInput.Text = "Ze"
            Assert.Equal("1 Contact found", form.StatusLine.Text)
            form.ListTabs.SelectedTab = form.ContactTreeTabPage
            ' Enter in the grid opens the only remaining row. FilterTextBox shows the business
            ' name, and the contact's first name loads with it.
            PressKey(form, "OnSearchBusinessesGridKeyPress", form.SearchBusinessesGrid, Keys.Return)
            Assert.Equal("Zenith Labs", form.FilterTextBox.Text)
            Assert.Equal("Cy", form.DescriptionInput.Text)
            Assert.Same(form.SitesPage, form.ListTabs.SelectedTab)

            form.MainTabs.SelectedTab = form.SearchTabPage
            ' Enter on a search that matches nothing opens no business.
            form.NameInput.Text = "zz"
            PressKey(form, "OnBusinessSearchTextKeyPress", form.NameInput, Keys.Return)
            PressKey(form, "OnSearchBusinessesGridKeyPress", form.SearchBusinessesGrid, Keys.Return)
            ' The business shown is unchanged, so Enter on the empty result opened nothing.
            Assert.Equal("Zenith Labs", form.FilterTextBox.Text)
            form.NameInput.Text = ""
            Assert.Equal("2 Businesses found", form.StatusLine.Text)
            ' CategoryBox switches the business search to the phone column; "987" leaves just the
            ' second contact's business at row 0.
            form.CategoryBox.SelectedItem = "Phone Number"
            form.NameInput.Text = "987"
            ClickRow(form, form.SearchBusinessesGrid, 0, "OnBusinessGridMouseDown")
            Assert.Equal("Acme Tools", form.FilterTextBox.Text)
            ' Opened businesses go to their own recent list under FileMenuSaveItem, newest first.
            ' The contacts' list stays empty, so opening a business does not record a contact.
            Assert.Equal({"&0 Acme Tools", "&1 Zenith Labs"}, MenuTexts(form.FileMenuSaveItem))
            Assert.Empty(MenuTexts(form.FileMenuOpenItem))
        End Using
    End Sub

    <Fact>
    Public Sub SearchingNotesShowsTheNoteHighlightsEachMatchInTurnAndOpensItsContact()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            form.MainTabs.SelectedTab = form.SearchTabPage
            form.SubTabs.SelectedTab = form.SettingsTab2
            Application.DoEvents()
            form.SearchTextBox4.Focus()
            TypeText(form.SearchTextBox4, "ann")
            Assert.Equal("1 Note found", form.StatusLine.Text)
            ' Focus must stay in the search box while the grid refreshes under it, or typing would
            ' be interrupted.
            Assert.True(form.SearchTextBox4.Focused)

            ClickRow(form, form.NotesGrid2, 0, "SearchNotesGridMouseDown")
            Dim note As String = "Met Ann at the fair. Ann likes tea; call Ann in May."
            Assert.Equal(note, form.TitleTextBox2.Text)
            ' The label shows the note's DateTimeModified, not its DateTimeAdded, formatted as
            ' month abbreviation, day, year and 24-hour time.
            Assert.Equal("Modified: Mar 02, 2024, 11:30", form.SearchLabel2.Text)
            ' The first match of "ann" is selected on opening. "Met " is 4 characters, so it
            ' starts at 4; matching ignores case.
            Assert.Equal(4, form.TitleTextBox2.SelectionStart)
            Assert.True(form.SearchButton2.Visible)
            Dim starts As New List(Of Integer)
            ' Each press selects the next match. In the note they start at 4, 21 and 41, so the
            ' third press wraps back to 4.
            For i As Integer = 1 To 3
                form.SearchButton2.PerformClick()
                starts.Add(form.TitleTextBox2.SelectionStart)
            Next
            Assert.Equal({note.IndexOf("Ann likes"), note.IndexOf("Ann in"), 4}, starts)
            ' The selection length equals the search text's length, 3.
            Assert.Equal(3, form.TitleTextBox2.SelectionLength)

            ' Opening the note's contact shows its notes page with the note and carries the search
            ' text into the contact's own notes search box.
            form.LoadNoteContactButton.PerformClick()
            Assert.Equal("Lee", form.FolderInput.Text)
            Assert.Same(form.NotesTabPage, form.NotesTabControl.SelectedTab)
            Assert.Equal(note, form.txtContactNote.Text)
            Assert.Equal("ann", form.txtContactNotesSearchFor.Text)
            Assert.Equal({"&0 Ann Lee"}, MenuTexts(form.FileMenuOpenItem))

            ' A note added now is found too.
            form.CommandButton64.PerformClick()
            form.txtContactNote.Text = "Ann paints boats."
            form.CommandButton66.PerformClick()
            ' The note saved from the contact's page must be found by the search page, so that
            ' search sees notes added after startup.
            form.MainTabs.SelectedTab = form.SearchTabPage
            TypeText(form.SearchTextBox4, "boats")
            Assert.Equal("1 Note found", form.StatusLine.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NotesAreFoundByTheirContactsNameWhichIsTheBusinessNameWhenThereIsOne()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            form.MainTabs.SelectedTab = form.SearchTabPage
            form.SubTabs.SelectedTab = form.SettingsTab2
            Application.DoEvents()
            ' Only the second contact's note contains "tools"; both notes contain "a".
            TypeText(form.SearchTextBox4, "tools")
            Assert.Equal("1 Note found", form.StatusLine.Text)
            TypeText(form.SearchTextBox4, "a")
            Assert.Equal("2 Notes found", form.StatusLine.Text)
            ' ZoomCombo switches the note search to the owning contact's name.
            form.ZoomCombo.SelectedItem = "Contact Name"
            Assert.Equal("2 Notes found", form.StatusLine.Text)
            ' The second contact has a business name, so its notes are listed under the business,
            ' not its first name. "Bob" finds nothing while "acme" finds its note.
            TypeText(form.SearchTextBox4, "Bob")
            Assert.Equal("No Notes found", form.StatusLine.Text)
            ' Enter in the box and in the grid is exercised on an empty result; neither may fail.
            PressKey(form, "NoteSearchTextKeyPress", form.SearchTextBox4, Keys.Return)
            PressKey(form, "NoteSearchGridKeyPress", form.NotesGrid2, Keys.Return)
            TypeText(form.SearchTextBox4, "acme")
            Assert.Equal("1 Note found", form.StatusLine.Text)
            ' A contact without a business is matched on first name, a space, then last name.
            TypeText(form.SearchTextBox4, "ann l")
            Assert.Equal("1 Note found", form.StatusLine.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RecentContactsListTheLastTenOpenedNewestFirstAndOpenEach()
        Using install As New Install()
            ' Seven more contacts follow, taking ids 5 to 11, so eleven contacts can be opened in
            ' turn.
            Dim form As ContactForm = StartWithContacts(install, "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Ed', 'One', 0, 0), ('Flo', 'Two', 0, 0), ('Gus', 'Three', 0, 0), ('Hal', 'Four', 0, 0), ('Ivy', 'Five', 0, 0), ('Jo', 'Six', 0, 0), ('Kim', 'Seven', 0, 0);")
            ShowContactSearch(form)
            form.SiteSelector.SelectedItem = "First Name"
            Dim names As String() = {"Ed", "Flo", "Gus", "Hal", "Ivy", "Jo", "Kim", "Ann", "Bob", "Cy", "Dora"}
            For Each name As String In names
                ShowContactSearch(form)
                TypeText(form.UrlInput, name)
                PressKey(form, "OnContactSearchTextKeyPress", form.UrlInput, Keys.Return)
            Next
            ' Eleven were opened but ten are kept. The first one opened is dropped, and the rest
            ' run newest first as &0 to &9.
            Assert.Equal({"&0 Dora Lane", "&1 Cy Day", "&2 Bob Ray", "&3 Ann Lee", "&4 Kim Seven", "&5 Jo Six", "&6 Ivy Five", "&7 Hal Four", "&8 Gus Three", "&9 Flo Two"}, MenuTexts(form.FileMenuOpenItem))

            ' Reopening from the menu checks that item, clears the check on the others, and leaves
            ' it at position 3 with the same label instead of moving it to the top.
            form.FileMenuOpenItem.MenuItems(3).PerformClick()
            Assert.Equal("Ann", form.DescriptionInput.Text)
            Assert.Equal("Contact Loaded", form.StatusLine.Text)
            Assert.True(form.FileMenuOpenItem.MenuItems(3).Checked)
            Assert.False(form.FileMenuOpenItem.MenuItems(0).Checked)
            Assert.Equal("&3 Ann Lee", form.FileMenuOpenItem.MenuItems(3).Text)

            ' The list is kept for the next start.
            form.TrayIcon.Dispose()
            form.Dispose()
            form = install.Start()
            Assert.Equal("&0 Dora Lane", form.FileMenuOpenItem.MenuItems(0).Text)
            Assert.Equal(10, form.FileMenuOpenItem.MenuItems.Count)
            ' Item 9 is the oldest kept entry.
            form.FileMenuOpenItem.MenuItems(9).PerformClick()
            Assert.Equal("Flo", form.DescriptionInput.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ARecentContactThatNoLongerExistsOpensNothing()
        Using install As New Install()
            ' The stored slot 1 is pointed at contact 99, which is not in the seeded data, and
            ' given a stamp so that it appears in the menu.
            install.Sql("Users.mdb", "UPDATE MRUContacts SET Contact_ID = 99, ContactName = 'Gone Away', DateTimeStamp = '2024-05-01 10:00:00' WHERE MRUContact_ID = 1;")
            Dim form As ContactForm = StartWithContacts(install)
            Assert.Equal({"&0 Gone Away"}, MenuTexts(form.FileMenuOpenItem))
            form.FileMenuOpenItem.MenuItems(0).PerformClick()
            ' With no matching contact the details stay blank and disabled.
            Assert.Equal("", form.DescriptionInput.Text)
            Assert.False(form.DescriptionInput.Enabled)
            Assert.False(form.ViewContactDetailsMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheGroupTreeExpandsCollapsesFindsAContactAndOpensIt()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            form.MainTabs.SelectedTab = form.GeneralPage
            form.ListTabs.SelectedTab = form.ContactTreeTabPage
            Application.DoEvents()
            Dim tree As TreeView = form.SettingsTree
            form.btnTreeViewContactGroupsExpandAll.PerformClick()
            ' Node 1 is the Work group and its child 0 the Sales subgroup; expand-all opens both
            ' levels.
            Assert.True(tree.Nodes(1).Nodes(0).IsExpanded)
            form.btnTreeViewContactGroupsCollapseAll.PerformClick()
            Assert.False(tree.Nodes(0).IsExpanded)
            Assert.False(tree.Nodes(1).IsExpanded)

            ' Typing selects the first contact node whose text matches and expands the path to it.
            TypeText(form.FilterTextBox2, "cy")
            Assert.Equal("Cy Day", tree.SelectedNode.Text)
            Assert.True(tree.Nodes(1).Nodes(0).IsExpanded)
            ' A search with no match keeps the previous selection.
            TypeText(form.FilterTextBox2, "zz")
            Assert.Equal("Cy Day", tree.SelectedNode.Text)
            TypeText(form.FilterTextBox2, "b")
            ' Enter opens the contact selected by the last search.
            PressKey(form, "OnTreeSearchTextKeyPress", form.FilterTextBox2, Keys.Return)
            Assert.Equal("Bob", form.DescriptionInput.Text)
            Assert.Same(form.SitesPage, form.ListTabs.SelectedTab)

            ' A click on a group opens nothing; a click on a contact opens it.
            form.ListTabs.SelectedTab = form.ContactTreeTabPage
            Application.DoEvents()
            ' The group node's own bounds hold no contact, so the click loads nothing and the
            ' previous contact stays.
            Dim group As Rectangle = tree.Nodes(0).Bounds
            Invoke(form, "OnContactTreeMouseClick", tree, New MouseEventArgs(MouseButtons.Left, 1, group.X + 2, group.Y + 2, 0))
            Assert.Equal("Bob", form.DescriptionInput.Text)
            ' The contact nodes need expanded parents before their Bounds give a clickable area.
            tree.Nodes(0).ExpandAll()
            Application.DoEvents()
            ' The second contact under the first group's first subgroup.
            Dim dora As Rectangle = tree.Nodes(0).Nodes(0).Nodes(1).Bounds
            Invoke(form, "OnContactTreeMouseClick", tree, New MouseEventArgs(MouseButtons.Left, 1, dora.X + 2, dora.Y + 2, 0))
            Assert.Equal("Dora", form.DescriptionInput.Text)
            Assert.Equal("Contact Loaded", form.StatusLine.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ANewContactStartsFromThePreferencesAndIsSavedWithItsNewSalutation()
        Using install As New Install()
            ' Default group 2, subgroup 2 and area code for new contacts come from the Preferences
            ' row in Users.mdb.
            install.Sql("Users.mdb", "UPDATE Preferences SET ContactGroup_ID = 2, ContactSubGroup_ID = 2, AreaCode = '416';")
            Dim form As ContactForm = StartWithContacts(install)
            Dialogs.Shown.Clear()
            form.AddContactMenuItem.PerformClick()
            Assert.Contains(Dialogs.Shown, Function(s) s.StartsWith("Add a Contact"))
            Assert.Equal("Work", form.LanguageBox.Text)
            Assert.Equal("Sales", form.ModeBox.Text)
            ' The phone box is prefilled with the area code in parentheses and a trailing space.
            Assert.Equal("(416) ", form.TextSecond.Text)
            ' While adding, only one notes tab shows and the tree page is removed from ListTabs.
            Assert.Equal(1, form.NotesTabControl.TabPages.Count)
            Assert.False(form.ListTabs.TabPages.Contains(form.ContactTreeTabPage))
            Assert.True(form.ContactSaveButton.Visible)

            ' FolderBox holds the salutation. "Dr." is not in the seeded Salutations, so the save
            ' must add it and link the contact to the new id.
            form.FolderBox.Text = "Dr."
            form.DescriptionInput.Text = "Eve"
            form.FolderInput.Text = "Stone"
            form.ContactSaveButton.PerformClick()
            Assert.Equal("New Contact was Added", form.StatusLine.Text)
            Assert.Equal("Eve|Stone|Dr.|Work|Sales", install.Scalar(Data, "SELECT c.FirstName || '|' || c.LastName || '|' || s.Salutation || '|' || g.ContactGroup || '|' || sg.ContactSubGroup FROM Contacts c JOIN Salutations s USING (Salutation_ID) JOIN ContactGroup g USING (ContactGroup_ID) JOIN ContactSubGroup sg USING (ContactSubGroup_ID) WHERE c.LastName = 'Stone'"))
            ' A statistics row with a DateAdded is created for the new contact.
            Assert.Equal("1", install.Scalar(Data, "SELECT COUNT(*) FROM Contacts c JOIN ContactStatistics s USING (ContactStatistic_ID) WHERE c.LastName = 'Stone' AND s.DateAdded IS NOT NULL"))
            ' After the save all six notes-area tabs return.
            Assert.Equal(6, form.NotesTabControl.TabPages.Count)
            Assert.Contains("Dr.", form.FolderBox.Items.Cast(Of Object).Select(Function(o) o.ToString()))
            ' The new contact joins the Work/Sales branch of the tree next to the two contacts
            ' already there.
            Assert.Equal({"Bob Ray", "Cy Day", "Eve Stone"}, form.SettingsTree.Nodes(1).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' The search grid grows from four rows to five.
            Assert.Equal(5, form.SearchContactsGrid.DataSource.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EachAddButtonStartsANewContactAndAnAddWithNothingTypedSavesNothing()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            ShowContactSearch(form)
            form.AddContactButton.PerformClick()
            Assert.True(form.ContactSaveButton.Visible)
            ' The contact-search add button starts an add, and cancelling it reports the cancel.
            form.ContactCancelButton.PerformClick()
            Assert.Equal("New Contact Add was Cancelled", form.StatusLine.Text)

            form.MainTabs.SelectedTab = form.SearchTabPage
            form.SubTabs.SelectedTab = form.AboutTab
            ' The business-search add button switches to GeneralPage to start the add.
            form.AddBusinessButton.PerformClick()
            Assert.Same(form.GeneralPage, form.MainTabs.SelectedTab)
            ' Saving with nothing typed leaves the count at the four seeded contacts.
            form.ContactSaveButton.PerformClick()
            Assert.Equal("4", install.Scalar(Data, "SELECT COUNT(*) FROM Contacts"))
            Assert.True(form.AddButton2.Visible)

            form.AddButton2.PerformClick()
            form.FilterTextBox.Text = "Quill Press"
            form.ContactSaveButton.PerformClick()
            ' The business-only contact takes the next id, 5, and the business grid grows from two
            ' rows to three.
            Assert.Equal("Quill Press", install.Scalar(Data, "SELECT BusinessName FROM Contacts WHERE Contact_ID = 5"))
            Assert.Equal(3, form.SearchBusinessesGrid.DataSource.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OnTheEvaluationsLastDayAnUnregisteredCopyAddsNoContact()
        ' With 31 recorded days the details page's add button is refused with the same message as
        ' the menu item.
        Using install As New Install(31)
            Dim form As ContactForm = StartWithContacts(install)
            Dialogs.Shown.Clear()
            form.MainTabs.SelectedTab = form.GeneralPage
            form.AddButton2.PerformClick()
            Assert.Equal({"Add Contact functionality disabled until you register 321-Contact.Net."}, Dialogs.Shown)
            Assert.False(form.ContactSaveButton.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AnEditIsSavedWithNewLookupsAndTheStatisticsFollowTheContact()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            ShowContactSearch(form)
            ClickRow(form, form.SearchContactsGrid, 0, "OnContactGridMouseDown")
            ' Loading counts an access, so the seeded 4 becomes 5 both in the label and in the
            ' database.
            Assert.Equal("5", form.lblStatisticsTimesAccessedDisplay.Text)
            Assert.Equal("5", install.Scalar(Data, "SELECT TimesAccessed FROM ContactStatistics WHERE ContactStatistic_ID = 1"))
            ' The seeded statistics row has no DateLastModified, so "Never" is shown.
            Assert.Equal("Never", form.lblStatisticsLastDateModifiedDisplay.Text)

            ' The first change to a loaded contact starts an edit: the save button reads Apply and
            ' the call timer button is hidden.
            form.FolderInput.Text = "Leigh"
            Assert.Equal("Apply", form.ContactSaveButton.Text)
            Assert.Equal("Editing Contact", form.StatusLine.Text)
            Assert.False(form.btnCallTimerStartStop.Visible)
            ' Neither "Friends" nor "Book club" exists yet. The save must add them, as group 3 and
            ' a subgroup under group 3.
            form.LanguageBox.Text = "Friends"
            form.ModeBox.Text = "Book club"
            form.ContactSaveButton.PerformClick()
            Assert.Equal("Changes to Contact were Saved", form.StatusLine.Text)
            Assert.Equal("Ann|Leigh|Friends|Book club|3", install.Scalar(Data, "SELECT c.FirstName || '|' || c.LastName || '|' || g.ContactGroup || '|' || sg.ContactSubGroup || '|' || sg.ContactGroup_ID FROM Contacts c JOIN ContactGroup g USING (ContactGroup_ID) JOIN ContactSubGroup sg USING (ContactSubGroup_ID) WHERE c.Contact_ID = 1"))
            ' Saving sets DateLastModified but leaves TimesAccessed at 5, so an edit is not
            ' counted as an access.
            Assert.Equal("1", install.Scalar(Data, "SELECT COUNT(*) FROM ContactStatistics WHERE ContactStatistic_ID = 1 AND DateLastModified IS NOT NULL AND TimesAccessed = 5"))
            Assert.Equal(Today.ToLongDateString(), form.lblStatisticsLastDateModifiedDisplay.Text)
            ' The new group becomes tree node 2, with its subgroup and the renamed contact under
            ' it.
            Assert.Equal("Ann Leigh", form.SettingsTree.Nodes(2).Nodes(0).Nodes(0).Text)
            ' Row 0 of the grid's table is updated in place with the new last name.
            Assert.Equal("Leigh", form.SearchContactsGrid.DataSource.Rows(0)("LastName"))
            Assert.True(form.btnCallTimerStartStop.Visible)
            Assert.True(form.AddButton2.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CancellingAnEditBringsBackTheLoadedValues()
        Using install As New Install()
            Dim form As ContactForm = StartWithContacts(install)
            ShowContactSearch(form)
            ClickRow(form, form.SearchContactsGrid, 1, "OnContactGridMouseDown")
            form.DescriptionInput.Text = "Robert"
            form.FilterTextBox.Text = "Acme Inc"
            ' Cancel restores the loaded first name and business. The database is not touched, and
            ' the button returns to a hidden Save.
            form.ContactCancelButton.PerformClick()
            Assert.Equal("Changes to Contact were Cancelled", form.StatusLine.Text)
            Assert.Equal("Bob", form.DescriptionInput.Text)
            Assert.Equal("Acme Tools", form.FilterTextBox.Text)
            Assert.Equal("Save", form.ContactSaveButton.Text)
            Assert.False(form.ContactSaveButton.Visible)
            Assert.True(form.btnCallTimerStartStop.Visible)
            Assert.Equal("Bob|Acme Tools", install.Scalar(Data, "SELECT FirstName || '|' || BusinessName FROM Contacts WHERE Contact_ID = 2"))

            ' The next change starts a new edit of the same contact.
            form.DescriptionInput.Text = "Rob"
            form.ContactSaveButton.PerformClick()
            Assert.Equal("Rob", install.Scalar(Data, "SELECT FirstName FROM Contacts WHERE Contact_ID = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub RemovingAContactAsksThenDeletesItsRowsEverywhereAndItLeavesTheListsAndTree()
        Using install As New Install()
            ' The second contact gets a row in every per-contact table, plus its own statistics
            ' row 2. The first contact gets an address so the test can show its rows survive.
            Dim more As String = "INSERT INTO Addresses (Contact_ID, StreetNumber, IsMailingAddress) VALUES (2, '12', 1), (1, '7', 1);" &
                "INSERT INTO ICQ (Contact_ID, ICQNumber) VALUES (2, '123');" &
                "INSERT INTO IPAddress (Contact_ID, IPAddress) VALUES (2, '127.0.0.1');" &
                "INSERT INTO MSNMessenger (Contact_ID, MSNMessengerNickName) VALUES (2, 'bob');" &
                "INSERT INTO WebAddress (Contact_ID, WebAddress) VALUES (2, 'http://127.0.0.1/');" &
                "INSERT INTO ContactProfile (Contact_ID, PseudonymNickName) VALUES (2, 'Bobby');" &
                "INSERT INTO ContactStatistics (DateAdded, TimesAccessed) VALUES ('2024-01-03 08:00:00', 0);" &
                "UPDATE Contacts SET ContactStatistic_ID = 2 WHERE Contact_ID = 2;"
            ' Images live in Users.mdb and must be removed there too.
            install.Sql("Users.mdb", "INSERT INTO ImageGraphics (Contact_ID, ImageTitle, PathName, FileName) VALUES (2, 'Bob', '/tmp/', 'bob.png'), (1, 'Ann', '/tmp/', 'ann.png');")
            Dim form As ContactForm = StartWithContacts(install, more)
            ShowContactSearch(form)
            ClickRow(form, form.SearchContactsGrid, 1, "OnContactGridMouseDown")
            Dialogs.Shown.Clear()
            ' Answering No leaves all four contacts. The question names the contact and, in
            ' parentheses, its business.
            Dialogs.Answer(DialogResult.No)
            form.ContactRemoveButton.PerformClick()
            Assert.Equal({"Permanently Remove Bob Ray (Acme Tools) from 321-Contact.Net?"}, Dialogs.Shown)
            Assert.Equal("4", install.Scalar(Data, "SELECT COUNT(*) FROM Contacts"))

            Dialogs.Answer(DialogResult.Yes)
            form.ContactRemoveButton.PerformClick()
            Assert.Equal("Removed Contact: Bob Ray (Acme Tools)", form.StatusLine.Text)
            For Each table As String In {"Contacts", "Addresses", "PhoneNumbers", "EmailAddress", "ICQ", "IPAddress", "MSNMessenger", "WebAddress", "ContactProfile", "ContactNotes"}
                ' The table name is part of both sides, so a failure names the table that still
                ' holds rows.
                Assert.Equal(table & " 0", table & " " & install.Scalar(Data, "SELECT COUNT(*) FROM " & table & " WHERE Contact_ID = 2"))
            Next
            Assert.Equal("1 1 1 1 1", install.Scalar(Data, "SELECT (SELECT COUNT(*) FROM Contacts WHERE Contact_ID = 1) || ' ' || (SELECT COUNT(*) FROM Addresses WHERE Contact_ID = 1) || ' ' || (SELECT COUNT(*) FROM PhoneNumbers WHERE Contact_ID = 1) || ' ' || (SELECT COUNT(*) FROM EmailAddress WHERE Contact_ID = 1) || ' ' || (SELECT COUNT(*) FROM ContactNotes WHERE Contact_ID = 1)"))
            ' The removed contact's statistics row 2 is deleted, leaving only row 1.
            Assert.Equal("1", install.Scalar(Data, "SELECT group_concat(ContactStatistic_ID) FROM ContactStatistics"))
            Assert.Equal("Ann", install.Scalar("Users.mdb", "SELECT group_concat(ImageTitle) FROM ImageGraphics"))
            ' DefaultView leaves out rows marked deleted, so counting it works whether the grid's
            ' row was removed or only marked.
            Assert.Equal(3, CType(form.SearchContactsGrid.DataSource, DataTable).DefaultView.Count)
            Assert.Equal(1, CType(form.SearchBusinessesGrid.DataSource, DataTable).DefaultView.Count)
            ' Only one contact remains under Work/Sales.
            Assert.Equal({"Cy Day"}, form.SettingsTree.Nodes(1).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.False(form.ContactRemoveButton.Visible)
            ' The form is left with no contact loaded and the remove button hidden.
            Assert.Equal("", form.DescriptionInput.Text)
        End Using
    End Sub

End Class
