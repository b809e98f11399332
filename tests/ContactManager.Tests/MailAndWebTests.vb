''' <summary>
''' E-mail to a contact and to many, the SMTP settings and their test mail, the web sites catalog
''' and the user manual. Mail goes to the SMTP server on 127.0.0.1:25.
''' </summary>
Public Class MailAndWebTests

    ''' <summary>
    ''' Seed data: two groups and four contacts, each pointing at its default address by
    ''' EmailAddress_ID, and five address rows whose IDs are assumed to be 1 to 5 in insert order.
    ''' Contact 1 owns two addresses and defaults to row 1. Contacts 2 and 3 default to rows 3 and
    ''' 4. Contact 4 has 0, meaning no default, so it can only be mailed by picking an address.
    ''' </summary>
    Private Const Contacts As String =
        "INSERT INTO ContactGroup (ContactGroup) VALUES ('Family'), ('Work');" &
        "INSERT INTO Contacts (FirstName, LastName, BusinessName, ContactGroup_ID, Address_ID, PhoneNumber_ID, EmailAddress_ID) VALUES ('Ann', 'Lee', '', 1, 0, 0, 1), ('Bob', 'Ray', 'Acme', 2, 0, 0, 3), ('Cy', 'Day', '', 2, 0, 0, 4), ('Di', 'Fox', '', 2, 0, 0, 0);" &
        "INSERT INTO EmailAddress (Contact_ID, EmailAddress, EmailAddressDesc) VALUES (1, 'ann@example.org', 'Home'), (1, 'ann.work@example.org', 'Work'), (2, 'bob@acme.example', 'Work'), (3, 'cy@example.net', 'Home'), (4, 'di@example.net', 'Home');"

    ''' <summary>The grid row (in the order shown) whose column holds the text.</summary>
    Private Shared Function RowOf(ByVal grid As DataGrid, ByVal column As String, ByVal text As String) As Integer
        ' Searches the DefaultView, not the table, so the index follows the view's current sort
        ' and filter, which is the row order the grid displays and ClickCell expects.
        Dim view As DataView = CType(grid.DataSource, DataTable).DefaultView
        For row As Integer = 0 To view.Count - 1
            If CStr(view(row)(column)) = text Then Return row
        Next
        ' -1 tells the caller that no visible row holds the text.
        Return -1
    End Function

    ''' <summary>What the desktop was asked to open, once the xdg-open stand-in has written it.</summary>
    Private Shared Function Opened(ByVal install As Install, ByVal count As Integer) As String()
        ' The desktop opens links asynchronously, so this polls for up to ten seconds for the
        ' expected count. After the deadline it returns whatever arrived, so the assertion shows
        ' the actual list instead of hanging.
        Dim deadline As Date = Now.AddSeconds(10)
        Do While install.Opened().Length < count AndAlso Now < deadline
            Threading.Thread.Sleep(50)
        Loop
        Return install.Opened()
    End Function

    Private Shared Sub Activate(ByVal form As Form)
        ' OnActivated is protected on Form, hence NonPublic plus Instance. Calling it directly
        ' runs the Activated handlers without the window needing real focus.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function OpenContact(ByVal install As Install, ByVal firstName As String) As ContactForm
        ' Seeding happens before Start so the form loads these contacts when it opens.
        install.Sql("321-ContactMDX.mdb", Contacts)
        ' Watching starts before Start so message boxes shown during loading are recorded in
        ' Dialogs.Shown too.
        Dialogs.StartWatching()
        Dim form As ContactForm = install.Start()
        ' A click in column 1 of the contact's search row loads that contact into the form.
        ClickCell(form.SearchContactsGrid, RowOf(form.SearchContactsGrid, "ContactFirstName", firstName), 1)
        ' The internet tab holds the contact's e-mail address grid and buttons.
        form.NotesTabControl.SelectedTab = form.InternetTabPage
        Return form
    End Function

    <Fact>
    Public Sub EmailToHandsTheContactsAddressAndThePickedOneToTheMailClient()
        Using install As New Install()
            ' Contact 1's default address (row 1) is shown in the search box, and
            ' ApplyFilterButton mails that default.
            Dim form As ContactForm = OpenContact(install, "Ann")
            Assert.Equal("ann@example.org", form.SearchTextBox.Text)
            form.ApplyFilterButton.PerformClick()

            ' Picking the second address and pressing CommandButton55 mails the picked one. The
            ' two opens must therefore arrive default first, then picked.
            ClickCell(form.DbGrdEmailAddresses, RowOf(form.DbGrdEmailAddresses, "EmailAddress", "ann.work@example.org"), 1)
            form.CommandButton55.PerformClick()

            Assert.Equal({"mailto:ann@example.org", "mailto:ann.work@example.org"}, Opened(install, 2))
        End Using
    End Sub

    <Fact>
    Public Sub AContactWithNoDefaultAddressHasNoEmailToAndMustPickOne()
        Using install As New Install()
            Dim form As ContactForm = OpenContact(install, "Di")
            ' With EmailAddress_ID 0 there is no default, so the default-mail button stays hidden.
            Assert.False(form.ApplyFilterButton.Visible)
            form.CommandButton55.PerformClick()
            ' No address was picked, so pressing the button only warns and opens nothing.
            Assert.Equal("Add or select an Email Address first", Dialogs.Shown.Last())
            Assert.Empty(install.Opened())
        End Using
    End Sub

    Private Shared Function OpenGroupEmail(ByVal install As Install) As ContactForm
        ' Same seeding as OpenContact, but the form goes to the recipients tab for group mail.
        install.Sql("321-ContactMDX.mdb", Contacts)
        Dialogs.StartWatching()
        Dim form As ContactForm = install.Start()
        form.MainTabs.SelectedTab = form.RecipientsTab
        Return form
    End Function

    <Fact>
    Public Sub GroupEmailPutsEachPickedAddressInItsPlaceOfOneMailtoLink()
        Using install As New Install()
            Dim form As ContactForm = OpenGroupEmail(install)
            Dim find As DataGrid = form.FindRecipientsGrid
            ' Sorting by address puts ann.work before ann@ in the asserted order, because '.'
            ' sorts before '@'.
            form.AccountCombo.Text = "Email Address"
            Assert.Equal({"ann.work@example.org", "ann@example.org", "bob@acme.example", "cy@example.net", "di@example.net"}, CType(find.DataSource, DataTable).DefaultView.Cast(Of DataRowView).Select(Function(r) CStr(r("EmailAddress"))))
            ' The typed text filters the find grid. It matches both addresses of contact 1, hence
            ' "2 Contacts found", and Add All copies both into the Cc list.
            form.SubjectTextBox.Text = "ann"
            Assert.Equal("2 Contacts found", form.StatusLine.Text)
            form.AddAllListedButton.PerformClick()
            Assert.Equal("Added 2 recipient(s) to the Cc Recipients List", form.StatusLine.Text)

            ' Clearing the filter brings back all five rows, so the later RowOf lookups can find
            ' the other contacts.
            form.SubjectTextBox.Text = ""
            ' While the attachments tab is selected, a click in the find grid adds to the Bcc
            ' list. The compose tab sends clicks to Cc, as the later click shows.
            form.ComposeTabs.SelectedTab = form.AttachmentsTab
            ClickCell(find, RowOf(find, "FirstName", "Bob"), 1)
            ' Answers are queued before the click that asks, here to confirm that the Bcc list
            ' holds an entry and should be cleared.
            Dialogs.Answer(DialogResult.Yes)
            form.AddCcButton.PerformClick()
            Assert.Equal("Clear the Recipient Bcc List?", Dialogs.Shown.Last())
            Assert.Equal(0, CType(form.BccRecipientsGrid.DataSource, DataTable).Rows.Count)
            ClickCell(find, RowOf(find, "FirstName", "Cy"), 1)
            ClickCell(find, RowOf(find, "FirstName", "Di"), 1)

            ' The Cc list now holds, in order, both addresses of contact 1. This click appends
            ' contact 2's address.
            form.ComposeTabs.SelectedTab = form.ComposeTab
            ClickCell(find, RowOf(find, "FirstName", "Bob"), 1)
            Assert.Equal("Added Bob Ray (Acme) to the list of Cc Email Recipients", form.StatusLine.Text)
            ' A click on Cc row 1 removes the second entry, leaving contact 1's work address first
            ' and contact 2's address after it.
            ClickCell(form.CcRecipientsGrid, 1, 1)
            form.FindRecipientsButton.PerformClick()

            ' The first Cc entry becomes the mailto target and the rest go to CC. The Bcc entries
            ' are joined with commas, and the placeholder subject has its spaces encoded as %20.
            Assert.Equal({"mailto:ann.work@example.org?Subject=<%20Enter%20your%20Subject%20>&CC=bob@acme.example&BCC=cy@example.net,di@example.net"}, Opened(install, 1))
        End Using
    End Sub

    <Fact>
    Public Sub WithOnlyBccRecipientsTheFirstBecomesToOnlyWhenTheUserSaysSo()
        Using install As New Install()
            Dim form As ContactForm = OpenGroupEmail(install)
            Dim find As DataGrid = form.FindRecipientsGrid
            form.ComposeTabs.SelectedTab = form.AttachmentsTab
            ClickCell(find, RowOf(find, "FirstName", "Cy"), 1)
            ClickCell(find, RowOf(find, "FirstName", "Bob"), 1)
            ' A second click on the same contact is refused, so the Bcc list keeps two distinct
            ' entries.
            ClickCell(find, RowOf(find, "FirstName", "Bob"), 1)
            Assert.Equal("Recipient Bob Ray (Acme) (bob@acme.example) already exists", form.StatusLine.Text)
            ' With no Cc recipient, the program asks whether the first Bcc entry should become the
            ' recipient. "No" only warns and opens nothing.
            Dialogs.Answer(DialogResult.No)
            form.FindRecipientsButton.PerformClick()
            Assert.Equal("You must add at least one Contact to the Cc Recipient list", Dialogs.Shown.Last())
            Assert.Empty(install.Opened())

            Dialogs.Answer(DialogResult.Yes)
            form.FindRecipientsButton.PerformClick()
            ' After "Yes" the first Bcc entry, the address added first, is the target. CC is empty
            ' and BCC keeps the rest.
            Assert.Equal({"mailto:cy@example.net?Subject=<%20Enter%20your%20Subject%20>&CC=&BCC=bob@acme.example"}, Opened(install, 1))
        End Using
    End Sub

    <Fact>
    Public Sub AClickBelowTheRowsOfAGridAddsAndRemovesNoRecipient()
        Using install As New Install()
            Dim form As ContactForm = OpenGroupEmail(install)
            Dim find As DataGrid = form.FindRecipientsGrid
            ' The compose tab is the default here, so this click puts the address in Cc. The next
            ' click, made on the attachments tab, goes to Bcc.
            ClickCell(find, RowOf(find, "FirstName", "Bob"), 1)
            form.ComposeTabs.SelectedTab = form.AttachmentsTab
            ClickCell(find, RowOf(find, "FirstName", "Cy"), 1)
            ' The arrow keys move to Di without adding her.
            find.CurrentRowIndex = RowOf(find, "FirstName", "Di")
            For Each grid As DataGrid In {find, form.CcRecipientsGrid, form.BccRecipientsGrid}
                ' The point is ten pixels above each grid's bottom edge, below its few rows. That
                ' hits no cell even though the find grid's current row is contact 4.
                ClickAt(grid, grid.Width \ 2, grid.Height - 10)
            Next
            Assert.Equal({"bob@acme.example"}, CType(form.CcRecipientsGrid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("EmailAddress"))))
            Assert.Equal({"cy@example.net"}, CType(form.BccRecipientsGrid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("EmailAddress"))))
        End Using
    End Sub

    ''' <summary>
    ''' What the SMTP server on 127.0.0.1:25 received while the program sent: the server .ci/run
    ''' starts (its output is the file SMTP_LOG names), or else one started for the test.
    ''' </summary>
    Private Shared Function Received(ByVal send As Action) As String
        ' If SMTP_LOG is set, a server is already listening and logging there, so its file is read
        ' and nothing is started or stopped.
        Dim log As String = Environment.GetEnvironmentVariable("SMTP_LOG")
        Dim server As Process = Nothing
        If log Is Nothing Then
            log = IO.Path.GetTempFileName()
            ' exec makes the shell become the Python process, so Kill stops the server itself. -u
            ' makes its output unbuffered, so the log holds each message as soon as it is
            ' received.
            server = Process.Start(New ProcessStartInfo("/bin/sh", "-c ""exec /usr/bin/python3 -u -m aiosmtpd -n -l 127.0.0.1:25 >'" & log & "' 2>&1""") With {.UseShellExecute = False})
            Dim deadline As Date = Now.AddSeconds(10)
            ' Connecting is the readiness check. The exception filter swallows refusals only until
            ' the deadline, after which the socket error escapes and fails the test instead of
            ' looping forever.
            Do
                Try
                    Using probe As New Net.Sockets.TcpClient("127.0.0.1", 25)
                    End Using
                    Exit Do
                Catch ex As Net.Sockets.SocketException When Now < deadline
                    Threading.Thread.Sleep(100)
                End Try
            Loop
        End If
        Try
            ' send runs synchronously, so any mail must be logged by the time it returns.
            send()
            ' ReadWrite sharing lets the file be read while the server still holds it open for
            ' writing.
            Using reader As New IO.StreamReader(New IO.FileStream(log, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                Return reader.ReadToEnd()
            End Using
        Finally
            ' Only a server started here is killed, and only its temporary log deleted. The
            ' Finally makes this happen even when send throws.
            If server IsNot Nothing Then
                server.Kill()
                IO.File.Delete(log)
            End If
        End Try
    End Function

    <Fact>
    Public Sub TheSmtpDialogAtFirstStartSendsATestMailAndSavesTheServerAndAddress()
        Using install As New Install()
            ' A fresh address per run keeps a shared log's earlier mails from satisfying the final
            ' Contains check.
            Dim address As String = "ann-" & Guid.NewGuid().ToString("N") & "@example.org"
            Dim testHiddenWithNoServer As Boolean
            ' Queued answers are taken in the order dialogs appear. The first dialog at first
            ' start is accepted with OK, and the second is the SMTP settings form, filled in by
            ' the next handler.
            Dialogs.Answer(Sub(f) f.DialogResult = DialogResult.OK)
            Dialogs.Answer(Sub(f)
                               Dim smtp As SmtpSettingsForm = CType(f, SmtpSettingsForm)
                               smtp.EmailAddressBox.Text = address
                               ' An empty server field must hide Test. That is captured before the
                               ' real server is filled in.
                               smtp.SmtpAddressBox.Text = ""
                               testHiddenWithNoServer = Not smtp.TestButton.Visible
                               smtp.SmtpAddressBox.Text = "127.0.0.1"
                               ' Posted through BeginInvoke, the clicks run after this handler
                               ' returns, from the settings form's own message loop.
                               smtp.BeginInvoke(Sub()
                                                    smtp.TestButton.PerformClick()
                                                    ' Save shows only after a test mail was sent.
                                                    If smtp.SaveButton.Visible Then smtp.SaveButton.PerformClick() Else smtp.Close()
                                                End Sub)
                           End Sub)
            Dim form As ContactForm = Nothing
            ' Start and activation run while the server listens. Activation sets off the
            ' first-start check that shows both dialogs and sends the test mail.
            Dim mail As String = Received(Sub()
                                              form = install.Start()
                                              Activate(form)
                                          End Sub)

            Assert.True(testHiddenWithNoServer)
            ' Index 2 is the third message shown, after the two answered dialogs.
            Assert.StartsWith("The test message was sent to your email address.", Dialogs.Shown(2))
            ' The SQL concatenation returns the saved server and sender address as a single scalar
            ' to compare.
            Assert.Equal("127.0.0.1|" & address, install.Scalar("Users.mdb", "SELECT SMTPAddress || '|' || SMTPEmailAddress FROM SystemParameters"))
            Assert.Equal("127.0.0.1", form.TextFourth.Text)
            Assert.Equal(address, form.TextThird.Text)
            ' SMTP lines end in CR LF. Dropping the CRs lets the two header lines be matched
            ' across a single LF.
            Assert.Contains("To: <" & address & ">" & vbLf & "Subject: 321-Contact.Net Bug Reporting Test", mail.Replace(vbCr, ""))
        End Using
    End Sub

    <Fact>
    Public Sub TheOptionsTestNeedsAServerAndReportsOneThatDoesNotAnswer()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.MainTabs.SelectedTab = form.LogTabPage
            form.MainTabs2.SelectedTab = form.TabPgOptionsPreferences
            form.TextThird.Text = "ann@example.org"
            ' An empty server hides the test button, as in the first-start dialog.
            form.TextFourth.Text = ""
            Assert.False(form.ButtonSixth.Visible)
            form.TextFourth.Text = "127.0.0.2"
            form.ButtonSixth.PerformClick()
            Assert.StartsWith("The test was not sent, an error occured: " & vbNewLine & "Connection refused", Dialogs.Shown.Last())
        End Using
    End Sub

    ''' <summary>
    ''' Drive C: of the catalog search: on this Mono a "C:\…" path is the folder "C:" in the
    ''' current folder, here the install's folder, which holds a user's Favorites.
    ''' </summary>
    Private Shared Function Favorites(ByVal install As Install) As String
        ' The folder is built under the install folder's "C:" directory, where a drive C: search
        ' looks.
        Dim folder As String = IO.Path.Combine(install.Folder, "C:", "Documents and Settings", "Ann", "Favorites")
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "Tools"))
        ' A plain shortcut at the top of Favorites gives the title "News".
        IO.File.WriteAllText(IO.Path.Combine(folder, "News.url"), "[InternetShortcut]" & vbCrLf & "URL=http://news.example/" & vbCrLf)
        ' This shortcut also has a [DEFAULT] section with another URL. The catalog must take the
        ' URL from the [InternetShortcut] section, the inbox.
        IO.File.WriteAllText(IO.Path.Combine(folder, "Tools", "Web Mail.url"), "[DEFAULT]" & vbCrLf & "BASEURL=http://mail.example/" & vbCrLf & "[InternetShortcut]" & vbCrLf & "URL=http://mail.example/inbox" & vbCrLf)
        ' Shortcut content in a file that is not a .url file must be skipped, which is why two
        ' results are expected, not three.
        IO.File.WriteAllText(IO.Path.Combine(folder, "Tools", "readme.txt"), "[InternetShortcut]" & vbCrLf & "URL=http://not.a.shortcut/" & vbCrLf)
        Return folder
    End Function

    Private Shared Function OpenWebPages(ByVal install As Install) As ContactForm
        Dialogs.StartWatching()
        ' No seeding is needed, since web sites come from the drive scan and the saved catalog.
        Dim form As ContactForm = install.Start()
        form.MainTabs.SelectedTab = form.SearchTabPage
        form.SubTabs.SelectedTab = form.DetailsTabPage
        Return form
    End Function

    Private Shared Function Titles(ByVal form As ContactForm) As String()
        ' The catalog names each entry by its file name without the .url extension, in the order
        ' the view shows.
        Return CType(form.SearchWebPagesGrid.DataSource, DataTable).DefaultView.Cast(Of DataRowView).Select(Function(r) CStr(r("IEUrlFileName"))).ToArray()
    End Function

    <Fact>
    Public Sub TheCatalogFindsTheShortcutsOnADriveAndOpensCopiesAndRemovesThem()
        Using install As New Install()
            Dim folder As String = Favorites(install)
            Dim form As ContactForm = OpenWebPages(install)
            form.OrientationCombo.Text = "C:"
            ' Accepts the question asked before the scan starts.
            Dialogs.Answer(DialogResult.Yes)
            form.SearchButton.PerformClick()

            Assert.Equal("Complete, 2 results were found", form.StatusLine.Text)
            Assert.Equal({"News", "Web Mail"}, Titles(form))
            Dim catalog As String = IO.File.ReadAllText(IO.Path.Combine(install.Folder, "WebSites.xml"))
            ' Paths are stored in drive-letter form with backslashes, not as the folder on this
            ' machine.
            Assert.Contains("<IEUrlPath>C:\Documents and Settings\Ann\Favorites\Tools</IEUrlPath>", catalog)
            Assert.Contains("<IEUrlInternetShortCut>http://news.example/</IEUrlInternetShortCut>", catalog)
            ' A click below the last row opens no site.
            Dim lastRow As Rectangle = form.SearchWebPagesGrid.GetCellBounds(1, 0)
            ClickAt(form.SearchWebPagesGrid, lastRow.X + 20, lastRow.Bottom + 40)

            ' The search text is matched against the column chosen here. "mail" matches only the
            ' inbox address, and when matched against folders it matches neither entry.
            form.SortOrderCombo.Text = "Web Address"
            form.SearchTextBox3.Text = "mail"
            Assert.Equal({"Web Mail"}, Titles(form))
            Assert.Equal("1 Web Site", form.StatusLine.Text)
            form.SortOrderCombo.Text = "In Folder"
            Assert.Equal("No Web Sites found", form.StatusLine.Text)
            ' Enter or Copy on a search that matches nothing does nothing.
            TypeKey(form.SearchTextBox3, Keys.Enter)
            form.mnuContextWebSearchUrlCopy.PerformClick()
            form.SortOrderCombo.Text = "Web Address"
            ' A click on the one visible row makes it current and opens the site. That is the only
            ' open the test expects, which also proves that Enter opened nothing.
            ClickCell(form.SearchWebPagesGrid, 0, 0)
            form.mnuContextWebSearchUrlCopy.PerformClick()
            ' The copied URL is read back from the X clipboard as UTF-8 text.
            Assert.Equal("http://mail.example/inbox", Xclip("-o -t UTF8_STRING"))
            Dialogs.Answer(DialogResult.Yes)
            ' After confirmation, Remove deletes the shortcut file from disk and rewrites the
            ' catalog without it.
            form.mnuContextWebSearchUrlRemove.PerformClick()

            Assert.Equal({"http://mail.example/inbox"}, Opened(install, 1))
            Assert.False(IO.File.Exists(IO.Path.Combine(folder, "Tools", "Web Mail.url")))
            form.SearchTextBox3.Text = ""
            Assert.Equal({"News"}, Titles(form))
            Assert.DoesNotContain("Web Mail", IO.File.ReadAllText(IO.Path.Combine(install.Folder, "WebSites.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyCatalogAndADriveTheCodeCannotTakeLeaveTheSearchReady()
        Using install As New Install()
            Dim form As ContactForm = OpenWebPages(install)
            ' A click in an empty grid must neither fail nor open anything.
            ClickAt(form.SearchWebPagesGrid, form.SearchWebPagesGrid.Width \ 2, form.SearchWebPagesGrid.Height \ 2)
            ' The drive list holds this machine's mount points, such as "/".
            form.OrientationCombo.SelectedIndex = 0
            Dialogs.Answer(DialogResult.Yes)
            form.SearchButton.PerformClick()

            ' The mount point is not a drive letter, so the search stops with a warning and the
            ' button keeps its idle caption.
            Assert.StartsWith("/", form.OrientationCombo.Text)
            Assert.Equal("Invalid Drive Letter entered", Dialogs.Shown.Last())
            Assert.Equal("Refresh Web Addresses", form.SearchButton.Text)
            ClickAt(form.SearchWebPagesGrid, form.SearchWebPagesGrid.Width \ 2, form.SearchWebPagesGrid.Height \ 2)
            Assert.Empty(install.Opened())

            ' The install folder has no "D:" directory. The path is rejected, zero results are
            ' reported, and no catalog file is written.
            form.OrientationCombo.Text = "D:"
            Dialogs.Answer(DialogResult.Yes)
            form.SearchButton.PerformClick()
            Assert.Equal("The path you entered is invalid.", Dialogs.Shown.Last())
            Assert.Equal("Complete, 0 results were found", form.StatusLine.Text)
            Assert.False(IO.File.Exists(IO.Path.Combine(install.Folder, "WebSites.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondClickAbortsTheScanAndKeepsTheSavedCatalog()
        Using install As New Install()
            Dim folder As String = Favorites(install)
            Dim form As ContactForm = OpenWebPages(install)
            form.OrientationCombo.Text = "C:"
            Dialogs.Answer(DialogResult.Yes)
            form.SearchButton.PerformClick()
            ' These files appear after the first scan saved two entries. Only a completed second
            ' scan would add them.
            IO.File.WriteAllText(IO.Path.Combine(folder, "Maps.url"), "[InternetShortcut]" & vbCrLf & "URL=http://maps.example/" & vbCrLf)
            ' One in the drive's first folder too: the abort comes while that folder's files are read.
            IO.File.WriteAllText(IO.Path.Combine(install.Folder, "C:", "Maps.url"), "[InternetShortcut]" & vbCrLf & "URL=http://maps.example/" & vbCrLf)

            ' The user clicks again as soon as the scan has begun.
            Dim captionWhileScanning As String = ""
            ' The handler runs on both show and hide. Only the show, which marks the start of the
            ' scan, posts the second click.
            AddHandler form.LoadProgressBar.VisibleChanged, Sub(sender, e)
                                                                If Not form.LoadProgressBar.Visible Then Exit Sub
                                                                form.BeginInvoke(Sub()
                                                                                     captionWhileScanning = form.SearchButton.Text
                                                                                     ' The click takes the focus from the grid.
                                                                                     form.ActiveControl = form.SearchButton
                                                                                     form.SearchButton.PerformClick()
                                                                                 End Sub)
                                                            End Sub
            ' The first "Yes" starts the rescan and the second confirms the abort.
            Dialogs.Answer(DialogResult.Yes, DialogResult.Yes)
            form.SearchButton.PerformClick()

            Assert.Equal("Abort Search", captionWhileScanning)
            Assert.Equal("Do you want to abort the search?", Dialogs.Shown.Last())
            Assert.Equal("Web Site search Aborted", form.StatusLine.Text)
            Assert.Equal("Refresh Web Addresses", form.SearchButton.Text)
            ' After the abort, the grid and catalog keep the two entries from the first scan,
            ' without the new files.
            Assert.Equal({"News", "Web Mail"}, Titles(form))
            Assert.DoesNotContain("Maps", IO.File.ReadAllText(IO.Path.Combine(install.Folder, "WebSites.xml")))
        End Using
    End Sub

    ''' <summary>
    ''' An Acrobat Reader 9.0 as its setup registers it in the machine's registry; Nothing for no
    ''' reader, otherwise the value of its EULA flag (1 once its licence was accepted). The key is
    ''' named as the code names it: Mono's registry keeps the keys it opened by their names.
    ''' </summary>
    Private Shared Sub AcrobatReader(ByVal eula As String)
        ' The False argument makes a missing key no error, so this also runs when no reader was
        ' registered.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\\Adobe\Acrobat Reader\9.0", False)
        ' The keys above it go too when nothing else is in them.
        For Each parent As String In {"SOFTWARE\\Adobe\Acrobat Reader", "SOFTWARE\\Adobe"}
            Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(parent)
                If key Is Nothing OrElse key.SubKeyCount > 0 OrElse key.ValueCount > 0 Then Exit For
            End Using
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKey(parent, False)
        Next
        ' Nothing only removes the keys. Any other value registers a reader with that EULA value.
        If eula IsNot Nothing Then
            Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\Adobe\Acrobat Reader\9.0\AdobeViewer")
                key.SetValue("EULA", eula)
            End Using
        End If
    End Sub

    <Fact>
    Public Sub TheUserManualNeedsAReaderWhoseLicenceWasAccepted()
        ' The Finally removes the registry keys even when an assertion fails, so later tests see
        ' no reader.
        Try
            Using install As New Install()
                Dialogs.StartWatching()
                Dim form As ContactForm = install.Start()
                ' With no reader registered, the menu reports that one must be installed.
                form.mnuMainHelpUserManual.PerformClick()
                Assert.Contains("has detected that Adobe Acrobat needs to be installed.", Dialogs.Shown.Last())
                ' A EULA value of "0" means the licence was not accepted, so the manual is still
                ' refused and nothing is opened.
                AcrobatReader("0")
                form.mnuMainHelpUserManual.PerformClick()
                Assert.Contains("has detected that you have not accepted the Adobe Acrobat Reader License Agreement.", Dialogs.Shown.Last())
                Assert.Empty(install.Opened())
            End Using
        Finally
            AcrobatReader(Nothing)
        End Try
    End Sub

End Class
