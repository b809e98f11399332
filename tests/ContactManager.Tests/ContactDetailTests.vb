''' <summary>
''' The contact's details on the Contacts page: addresses, phone numbers, e-mail addresses, the
''' Internet and IM data, the personal profile and the call timer.
''' </summary>
Public Class ContactDetailTests

    ''' <summary>
    ''' The contacts database that Scalar and Sql read and seed in these tests; preferences and the
    ''' contact-number counter are in Users.mdb instead.
    ''' </summary>
    Private Const Data As String = "321-ContactMDX.mdb"

    ''' <summary>A mouse press and release on a row of a grid, as the user clicks it.</summary>
    Private Shared Sub ClickRow(ByVal grid As DataGrid, ByVal row As Integer)
        ' Column 2 of the row is used, 2 pixels inside its top-left corner, so the press falls
        ' inside the cell and not on its border.
        Dim cell As Rectangle = grid.GetCellBounds(row, 2)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0)
        For Each handler As String In {"OnMouseDown", "OnMouseUp"}
            ' OnMouseDown and OnMouseUp are protected members of Control, so they are called by
            ' reflection, in that order and with the same arguments, to give the grid a full click
            ' without a real mouse.
            GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {press})
        Next
    End Sub

    ''' <summary>A column of the rows a grid shows, joined by "|".</summary>
    Private Shared Function Column(ByVal grid As DataGrid, ByVal name As String) As String
        ' The grid's DataSource must be a DataTable or the cast throws; a DBNull cell turns into
        ' an empty string, so a missing value shows as nothing between the bars, as in "17:30
        ' pm|".
        Return String.Join("|", CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) "" & r(name).ToString()))
    End Function

    ''' <summary>What was handed to the desktop to open, once the given number of requests arrived.</summary>
    Private Shared Function Opened(ByVal install As Install, ByVal count As Integer) As String()
        ' Requests may arrive after the clicks return, so this polls every 100 ms for at most 5
        ' seconds (50 polls); after that it returns whatever arrived, and the caller's assertion
        ' reports any shortfall.
        Dim waited As Integer = 0
        While install.Opened().Length < count And waited < 5000
            Threading.Thread.Sleep(100)
            waited += 100
        End While
        ' The result is sorted, so the order in which the requests arrived does not matter to the
        ' caller.
        Return install.Opened().OrderBy(Function(l) l).ToArray()
    End Function

    <Fact>
    Public Sub AddressesAreAddedEditedMadeDefaultAndRemoved()
        Using install As New Install()
            ' Ann is added in the running program, with no phone number.
            Dialogs.StartWatching()
            ' This test starts the program itself rather than through OpenAnn, so the contact is
            ' created through the form and the first address is added to a contact that has none.
            Dim form As ContactForm = install.Start()
            form.MainTabs.SelectedTab = form.GeneralPage
            form.AddButton2.PerformClick()
            form.DescriptionInput.Text = "Ann"
            form.ContactSaveButton.PerformClick()
            form.NotesTabControl.SelectedTab = form.AddressTabPage

            ' By the queries further down, these boxes take in turn the street number, street
            ' name, district, city, province, country and description; the second address leaves
            ' district, province and country empty.
            form.AddressAddButton.PerformClick()
            form.PromptTextBox.Text = "12"
            form.QuaternaryComboBox.Text = "Main St"
            form.TertiaryComboBox.Text = "Downtown"
            form.SecondaryComboBox.Text = "Toronto"
            form.MainComboBox.Text = "Ontario"
            form.TimeoutBox.Text = "Canada"
            form.ComboFirst.Text = "Home"
            form.AddressSaveButton.PerformClick()
            Assert.Equal("New Address was Added", form.StatusLine.Text)

            form.AddressAddButton.PerformClick()
            form.PromptTextBox.Text = "7"
            form.QuaternaryComboBox.Text = "King St"
            form.SecondaryComboBox.Text = "Toronto"
            form.ComboFirst.Text = "Work"
            form.AddressSaveButton.PerformClick()
            ' StreetAddress holds the number, the street and the city only, as in "12 Main St,
            ' Toronto".
            Assert.Equal("12 Main St, Toronto|7 King St, Toronto", Column(form.PhoneNumberGrid, "StreetAddress"))
            Assert.True(form.AddressSetDefaultButton.Visible)
            ' The first address became the contact's default; new place names went into their lookups.
            Assert.Equal("1", install.Scalar(Data, "SELECT Address_ID FROM Contacts"))
            Assert.Equal("Main St Downtown Toronto Ontario Canada", install.Scalar(Data,
                "SELECT StreetName || ' ' || District || ' ' || CityTown || ' ' || ProvinceState || ' ' || Country FROM Addresses JOIN StreetNames USING (StreetName_ID) JOIN Districts USING (District_ID) JOIN CityTown USING (CityTown_ID) JOIN ProvinceState USING (ProvinceState_ID) JOIN Country USING (Country_ID) WHERE Address_ID = 1"))
            ' A name already filed is used again.
            Assert.Equal("1", install.Scalar(Data, "SELECT COUNT(*) FROM CityTown"))
            ' Each new place is filed under the one above it, and the lists offer it from now on.
            Assert.Equal("Main St Downtown Toronto Ontario Canada", install.Scalar(Data,
                "SELECT StreetName || ' ' || District || ' ' || CityTown || ' ' || ProvinceState || ' ' || Country FROM StreetNames JOIN Districts USING (District_ID) JOIN CityTown USING (CityTown_ID) JOIN ProvinceState USING (ProvinceState_ID) JOIN Country USING (Country_ID)"))
            Assert.True(form.QuaternaryComboBox.Items.Contains("King St") And form.TimeoutBox.Items.Contains("Canada"))
            ' A new province typed for an address whose country stays is filed under that country.
            ClickRow(form.PhoneNumberGrid, 0)
            form.MainComboBox.Text = "Quebec"
            ' Main St now gets a location name while King St has none; the count of null
            ' LocationName further down relies on that.
            form.FooterTextBox2.Text = "Head office"
            form.AddressSaveButton.PerformClick()
            Assert.Equal("Canada", install.Scalar(Data, "SELECT Country FROM ProvinceState JOIN Country USING (Country_ID) WHERE ProvinceState = 'Quebec'"))

            ' Picked from the grid, edited and cancelled, edited and saved, made the default.
            ClickRow(form.PhoneNumberGrid, 0)
            ClickRow(form.PhoneNumberGrid, 1)
            Assert.Equal("King St", form.QuaternaryComboBox.Text)
            form.PromptTextBox.Text = "9"
            Assert.Equal("Editing Address", form.StatusLine.Text)
            Assert.Equal("Apply", form.AddressSaveButton.Text)
            form.AddressCancelButton.PerformClick()
            Assert.Equal("Editing of Address was Cancelled", form.StatusLine.Text)
            ' The cancelled address is shown again, not the one picked before it.
            Assert.Equal("7 King St", form.PromptTextBox.Text & " " & form.QuaternaryComboBox.Text)
            ClickRow(form.PhoneNumberGrid, 1)
            Assert.Equal("7", form.PromptTextBox.Text)
            ' CaptionTextBox's value is shown ahead of the street number with "#" and "-", so "3"
            ' turns "7 King St" into "#3-7 King St".
            form.CaptionTextBox.Text = "3"
            form.AddressSaveButton.PerformClick()
            Assert.Equal("Changes to Address were Saved", form.StatusLine.Text)
            Assert.Equal("#3-7 King St, Toronto", Column(form.PhoneNumberGrid, "StreetAddress").Split("|"c)(1))
            ' Only what was edited is written: the location name saved before is not written again.
            Assert.Equal("1", install.Scalar(Data, "SELECT COUNT(*) FROM Addresses WHERE LocationName IS NULL"))
            ClickRow(form.PhoneNumberGrid, 1)
            ' The reply is set before the button is pressed, since it must be ready when the
            ' confirmation opens.
            Dialogs.Answer(DialogResult.Yes)
            form.AddressSetDefaultButton.PerformClick()
            Assert.Equal("Changed Default Address to: #3-7 King St", form.StatusLine.Text)
            ' Address_ID 2 is King St, the second address saved.
            Assert.Equal("2", install.Scalar(Data, "SELECT Address_ID FROM Contacts"))

            ' Removing the default moves the default to the first address left.
            ClickRow(form.PhoneNumberGrid, 1)
            ' Two replies: Yes confirms the removal, then OK closes the notice that the default
            ' moves, whose text is checked below.
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            form.AddressRemoveButton.PerformClick()
            Assert.Equal("Removed Address: #3-7 King St", form.StatusLine.Text)
            Assert.Contains("#3-7 King St is the Contact's default Address, " & vbCrLf & "The first address in the address grid will be used as the new default.", Dialogs.Shown)
            ' UNION ALL keeps duplicates, so "1|1" means a single address is left, with ID 1, and
            ' the contact's default points at it.
            Assert.Equal("1|1", install.Scalar(Data, "SELECT group_concat(Address_ID, '|') FROM (SELECT Address_ID FROM Addresses UNION ALL SELECT Address_ID FROM Contacts)"))
            Assert.Equal("12", form.PromptTextBox.Text)
            Assert.False(form.AddressSetDefaultButton.Visible)
            ' A click on the address left, after the highlighted one was removed, shows it.
            ClickRow(form.PhoneNumberGrid, 0)
            Assert.Equal("12 Main St", form.PromptTextBox.Text & " " & form.QuaternaryComboBox.Text)
            ' Without addresses the contact has no default.
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            form.AddressRemoveButton.PerformClick()
            ' With no addresses left the contact's Address_ID is 0; the count and the subquery
            ' share one row, giving "0|0".
            Assert.Equal("0|0", install.Scalar(Data, "SELECT COUNT(*) || '|' || (SELECT Address_ID FROM Contacts) FROM Addresses"))
            Assert.False(form.AddressRemoveButton.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PhoneNumbersAreAddedEditedMadeDefaultRelatedToAnAddressAndRemoved()
        Using install As New Install()
            ' These preferences seed each new phone number: area code 416, description Home and a
            ' call-between start of 9:00 with CallBetStartAm = 1, shown as AM.
            install.Sql("Users.mdb", "UPDATE Preferences SET AreaCode = '416', PhoneNumberDesc = 'Home', CallBetStartHr = 9, CallBetStartMin = 0, CallBetStartAm = 1;")
            ' Two addresses for contact 1, so that a number can later be tied to the second one,
            ' which is row 1 of the address grid.
            install.Sql(Data, "INSERT INTO Addresses (Contact_ID, StreetNumber, AddressDesc) VALUES (1, '12', 'Home'), (1, '7', 'Work');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.AddressTabPage, 1)

            ' A new number starts from the preferences: area code, description, call-between time.
            form.FirstButton.PerformClick()
            Assert.Equal("Add new Phone Number", form.StatusLine.Text)
            ' The area code comes as "(416) " with a trailing space, so appending 555-0101 gives
            ' "(416) 555-0101".
            Assert.Equal("(416) ", form.TextSecond.Text)
            Assert.Equal("Home", form.ComboFourth.Text)
            Assert.Equal("09:00", form.StartDateMaskBox.CtlText)
            Assert.Equal("AM", form.EncodingBox.Text)
            form.TextSecond.Text &= "555-0101"
            ' PathInput holds the number's extension, as the PhoneExt check after the cancel
            ' shows.
            form.PathInput.Text = "12"
            form.EndDateMaskBox.CtlText = "17:30"
            form.PhoneNumberSaveButton.PerformClick()
            Assert.Equal("New Phone Number Saved", form.StatusLine.Text)

            form.FirstButton.PerformClick()
            form.TextSecond.Text = "(905) 555-0102"
            form.ComboFourth.Text = "Work"
            form.PhoneNumberSaveButton.PerformClick()
            Assert.Equal("(416) 555-0101|(905) 555-0102", Column(form.ContactPhoneNumbersGrid, "PhoneNumber"))
            ' Both numbers took the 9:00 AM start from the preferences; the grid shows it as "9:00
            ' am", without the leading zero the mask box shows.
            Assert.Equal("9:00 am|9:00 am", Column(form.ContactPhoneNumbersGrid, "CallBetStart"))
            ' An hour over 12 is a PM time.
            Assert.Equal("17:30 pm|", Column(form.ContactPhoneNumbersGrid, "CallBetEnd"))
            ' PhoneNumber_ID 1 is the first number saved, so it became the contact's default.
            Assert.Equal("1", install.Scalar(Data, "SELECT PhoneNumber_ID FROM Contacts"))
            Assert.True(form.DeleteButton.Visible)

            ' Picked from the grid, edited and cancelled, edited and saved.
            ClickRow(form.ContactPhoneNumbersGrid, 1)
            Assert.Equal("(905) 555-0102", form.TextSecond.Text)
            form.PathInput.Text = "7"
            Assert.Equal("Editing Phone Number", form.StatusLine.Text)
            Assert.Equal("Apply", form.PhoneNumberSaveButton.Text)
            form.PhoneNumberCancelButton.PerformClick()
            Assert.Equal("Aborted changes to Phone Number", form.StatusLine.Text)
            ' The "7" typed before Cancel was never written, so number 2's extension reads back
            ' empty.
            Assert.Equal("", install.Scalar(Data, "SELECT PhoneExt FROM PhoneNumbers WHERE PhoneNumber_ID = 2"))
            ClickRow(form.ContactPhoneNumbersGrid, 0)
            form.TextSecond.Text = "(416) 555-0109"
            form.PhoneNumberSaveButton.PerformClick()
            Assert.Equal("Changes to Phone Number Saved", form.StatusLine.Text)
            Assert.Equal("(416) 555-0109|(905) 555-0102", Column(form.ContactPhoneNumbersGrid, "PhoneNumber"))
            ' The search list shows the contact's number as edited.
            Assert.Equal("(416) 555-0109", form.SearchContactsGrid.DataSource.Rows(0)("PhoneNumber"))
            ' A change of the AM/PM box alone is saved.
            ClickRow(form.ContactPhoneNumbersGrid, 0)
            ' Only the AM/PM box changes, so row 0 reads "9:00 pm" while row 1 keeps "9:00 am".
            form.EncodingBox.Text = "PM"
            form.PhoneNumberSaveButton.PerformClick()
            Assert.Equal("9:00 pm|9:00 am", Column(form.ContactPhoneNumbersGrid, "CallBetStart"))

            ' Made the default, then related to the second address picked in the address grid.
            ClickRow(form.ContactPhoneNumbersGrid, 1)
            Dialogs.Answer(DialogResult.Yes)
            ' DeleteButton is the phone numbers' set-default button, as the status line shows; the
            ' new default's description then reads "Work (Default)".
            form.DeleteButton.PerformClick()
            Assert.Equal("Changed Default Phone Number to: (905) 555-0102", form.StatusLine.Text)
            Assert.Equal("Work (Default)", form.ComboFourth.Text)
            Assert.Equal("2", install.Scalar(Data, "SELECT PhoneNumber_ID FROM Contacts"))
            ' The second address is picked in the address grid, and ButtonEighth then ties the
            ' picked number (905) 555-0102 to it, so the Address_ID column reads "1|2".
            ClickRow(form.PhoneNumberGrid, 1)
            Dialogs.Answer(DialogResult.Yes)
            form.ButtonEighth.PerformClick()
            Assert.Equal("Assigned (905) 555-0102 to the current Address.", form.StatusLine.Text)
            Assert.Equal("1|2", install.Scalar(Data, "SELECT group_concat(Address_ID, '|') FROM PhoneNumbers"))
            ' A second press with the same number and address already tied is refused with a
            ' message.
            form.ButtonEighth.PerformClick()
            Assert.Contains("(905) 555-0102 is already assigned to the current Address.", Dialogs.Shown)

            ' Removing the default makes the first number left the default.
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            ' SaveButton2 removes the picked number; it is the default, so the first number left,
            ' PhoneNumber_ID 1, takes over.
            form.SaveButton2.PerformClick()
            Assert.Equal("Removed Phone Number: (905) 555-0102", form.StatusLine.Text)
            Assert.Equal("(416) 555-0109", Column(form.ContactPhoneNumbersGrid, "PhoneNumber"))
            Assert.Equal("1", install.Scalar(Data, "SELECT PhoneNumber_ID FROM Contacts"))
            Assert.False(form.DeleteButton.Visible)
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            form.SaveButton2.PerformClick()
            ' With no numbers left the contact's PhoneNumber_ID is 0, giving "0|0" as for
            ' addresses.
            Assert.Equal("0|0", install.Scalar(Data, "SELECT COUNT(*) || '|' || (SELECT PhoneNumber_ID FROM Contacts) FROM PhoneNumbers"))
            Assert.False(form.SaveButton2.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ContactsStoredWithoutADefaultNumberGetOne()
        Using install As New Install()
            ' Both contacts get 0 for Address_ID and EmailAddress_ID and no PhoneNumber_ID value
            ' at all; Ann's two numbers get PhoneNumber_ID 1 and 2.
            install.Sql(Data, "INSERT INTO Contacts (FirstName, LastName, Address_ID, EmailAddress_ID) VALUES ('Ann', 'Lee', 0, 0), ('Bob', 'Ray', 0, 0);" &
                "INSERT INTO PhoneNumbers (Contact_ID, Address_ID, PhoneNumber) VALUES (1, 0, '555-0101'), (1, 0, '555-0102');")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.MainTabs.SelectedTab = form.GeneralPage
            form.ListTabs.SelectedTab = form.SitesPage
            Assert.True(form.LoadContact(1))
            form.NotesTabControl.SelectedTab = form.AddressTabPage
            ' Row 1, 555-0102, is made the default although the contact had no default number
            ' before.
            ClickRow(form.ContactPhoneNumbersGrid, 1)
            Dialogs.Answer(DialogResult.Yes)
            form.DeleteButton.PerformClick()
            Assert.Equal("Changed Default Phone Number to: 555-0102", form.StatusLine.Text)

            ' The first number added to a contact becomes its default.
            Assert.True(form.LoadContact(2))
            form.FirstButton.PerformClick()
            form.TextSecond.Text = "555-0103"
            form.PhoneNumberSaveButton.PerformClick()
            ' Bob's first number, 555-0103, gets ID 3 and becomes his default while Ann keeps 2;
            ' reading the Contacts rows in order gives "2|3".
            Assert.Equal("2|3", install.Scalar(Data, "SELECT group_concat(PhoneNumber_ID, '|') FROM Contacts"))
        End Using
    End Sub

    <Fact>
    Public Sub EmailAddressesAreAddedEditedMadeDefaultAndRemoved()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.InternetTabPage)

            form.Button4.PerformClick()
            Assert.Equal("Add new Email Address", form.StatusLine.Text)
            form.SearchTextBox2.Text = "ann@lee.test"
            form.ComboThird.Text = "Home"
            ' CommandButton57 saves; the first address saved for a contact with none becomes the
            ' default, which SearchTextBox then shows.
            form.CommandButton57.PerformClick()
            Assert.Equal("New Email Address Saved", form.StatusLine.Text)
            ' The first address is the contact's default, shown on the contact's page.
            Assert.Equal("ann@lee.test", form.SearchTextBox.Text)
            Assert.True(form.ApplyFilterButton.Visible)
            form.Button4.PerformClick()
            form.SearchTextBox2.Text = "ann@work.test"
            form.ComboThird.Text = "Work"
            form.CommandButton57.PerformClick()
            Assert.Equal("ann@lee.test|ann@work.test", Column(form.DbGrdEmailAddresses, "EmailAddress"))
            ' EmailAddress_ID stays 1 after the second address is added, so only the first one
            ' saved becomes the default by itself.
            Assert.Equal("1", install.Scalar(Data, "SELECT EmailAddress_ID FROM Contacts"))
            Assert.True(form.CommandButton58.Visible)

            ' Picked from the grid, edited and cancelled, edited and saved.
            ClickRow(form.DbGrdEmailAddresses, 1)
            Assert.Equal("ann@work.test", form.SearchTextBox2.Text)
            form.ComboThird.Text = "Office"
            Assert.Equal("Editing Email Address", form.StatusLine.Text)
            Assert.Equal("Apply", form.CommandButton57.Text)
            ' CommandButton56 cancels the edit; the database check after it shows "Work" was kept.
            form.CommandButton56.PerformClick()
            Assert.Equal("Aborted changes to Email Address", form.StatusLine.Text)
            Assert.Equal("Work", install.Scalar(Data, "SELECT EmailAddressDesc FROM EmailAddress WHERE EmailAddress_ID = 2"))
            ClickRow(form.DbGrdEmailAddresses, 1)
            form.ComboThird.Text = "Office"
            form.CommandButton57.PerformClick()
            Assert.Equal("Changes to Email Address Saved", form.StatusLine.Text)
            Assert.Equal("Home|Office", Column(form.DbGrdEmailAddresses, "EmailAddressDesc"))

            ' Made the default: the contact's page and the search list show it.
            ClickRow(form.DbGrdEmailAddresses, 1)
            Dialogs.Answer(DialogResult.Yes)
            ' CommandButton58 makes the picked address the default after the Yes reply.
            form.CommandButton58.PerformClick()
            Assert.Equal("Changed Default Email Address Number to: ann@work.test", form.StatusLine.Text)
            Assert.Equal("2", install.Scalar(Data, "SELECT EmailAddress_ID FROM Contacts"))
            Assert.Equal("ann@work.test", form.SearchTextBox.Text)
            Assert.Equal("ann@work.test", form.SearchContactsGrid.DataSource.Rows(0)("EmailAddress"))

            ' Removing the default makes the first address left the default.
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            ' CommandButton59 removes the picked address; Yes confirms and OK closes the notice
            ' about the default, whose text is checked below.
            form.CommandButton59.PerformClick()
            Assert.Equal("Removed Email Address: ann@work.test", form.StatusLine.Text)
            Assert.Contains("ann@work.test is the Contact's default Email Address, " & vbCrLf & "The first Email Address in the Email Addresses grid will be used as the new default.", Dialogs.Shown)
            Assert.Equal("ann@lee.test", Column(form.DbGrdEmailAddresses, "EmailAddress"))
            Assert.Equal("1", install.Scalar(Data, "SELECT EmailAddress_ID FROM Contacts"))
            Assert.Equal("ann@lee.test", form.SearchTextBox.Text)
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK)
            form.CommandButton59.PerformClick()
            ' With no addresses left the contact's EmailAddress_ID is 0, the search box is emptied
            ' and CommandButton59's partner ApplyFilterButton is hidden.
            Assert.Equal("0|0", install.Scalar(Data, "SELECT COUNT(*) || '|' || (SELECT EmailAddress_ID FROM Contacts) FROM EmailAddress"))
            Assert.Equal("", form.SearchTextBox.Text)
            Assert.False(form.ApplyFilterButton.Visible)
        End Using

        ' A contact stored without a default (OpenAnn opens contact 1, Bob) is given one.
        Using install As New Install()
            ' A fresh Install, so Bob is contact 1; his two addresses get EmailAddress_ID 1 and 2,
            ' and picking row 1 and confirming makes 2 his default.
            install.Sql(Data, "INSERT INTO Contacts (FirstName) VALUES ('Bob'); INSERT INTO EmailAddress (Contact_ID, EmailAddress) VALUES (1, 'bob@lee.test'), (1, 'bob@work.test');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.InternetTabPage)
            ClickRow(form.DbGrdEmailAddresses, 1)
            Dialogs.Answer(DialogResult.Yes)
            form.CommandButton58.PerformClick()
            Assert.Equal("2", install.Scalar(Data, "SELECT EmailAddress_ID FROM Contacts WHERE Contact_ID = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub InternetAndImDataAreAppliedCancelledAndTheWebAddressesOpen()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.InternetTabPage)

            ' StartDateMask holds the ICQ number, as the query after saving reads 123456789 from
            ' ICQNumber; setting it alone switches the form into editing.
            form.StartDateMask.CtlText = "123456789"
            Assert.Equal("Editing Misc. Internet Data", form.StatusLine.Text)
            Assert.Equal("Apply", form.InternetSaveButton.Text)
            ' By that query the boxes below hold in turn the ICQ nickname, the MSN nickname, web
            ' addresses 1 and 2, the IP address, its port and the IP description.
            form.HeaderTextBox.Text = "annie"
            form.FilterTextBox4.Text = "ann.lee"
            form.txtInternetWebAddress1.Text = "http://example.org/ann"
            form.MarginTextBox.Text = "http://example.org/work"
            form.TextFirst.Text = "127.0.0.1"
            form.EndDateMask.CtlText = "8080"
            form.ComboSecond.Text = "Home"
            form.InternetSaveButton.PerformClick()
            Assert.Equal("Changes to Misc. Internet Saved", form.StatusLine.Text)
            ' Each value is kept in its own table and reached through an _ID on the Contacts row;
            ' both web addresses come from WebAddress, joined twice as w1 and w2.
            Assert.Equal("123456789 annie ann.lee http://example.org/ann http://example.org/work 127.0.0.1:8080 Home", install.Scalar(Data,
                "SELECT ICQNumber || ' ' || ICQNickName || ' ' || MSNMessengerNickName || ' ' || w1.WebAddress || ' ' || w2.WebAddress || ' ' || IPAddress || ':' || IPPort || ' ' || IPAddressDesc FROM Contacts c " &
                "JOIN ICQ USING (ICQ_ID) JOIN MSNMessenger USING (MSNMessenger_ID) JOIN WebAddress w1 ON w1.WebAddress_ID = c.WebAddress1_ID JOIN WebAddress w2 ON w2.WebAddress_ID = c.WebAddress2_ID JOIN IPAddress USING (IPAddress_ID)"))

            ' Cancel goes back to what was applied.
            form.HeaderTextBox.Text = "nan"
            form.EndDateMask.CtlText = "21"
            form.InternetCancelButton.PerformClick()
            Assert.Equal("Aborted changes to Misc. Internet", form.StatusLine.Text)
            Assert.Equal("annie", form.HeaderTextBox.Text)
            ' ClipText leaves out the mask's literals and prompts, so the port compares as plain
            ' "8080".
            Assert.Equal("8080", form.EndDateMask.ClipText)
            Assert.False(form.InternetSaveButton.Visible)

            ' The web-address buttons open the addresses; the IP buttons are not done yet.
            form.btnInternetWebAddressSurfTo1.PerformClick()
            form.WebAddress2GoButton.PerformClick()
            Assert.Equal("Web-Site Loaded", form.StatusLine.Text)
            ' Opened waits for both requests and sorts them, so the order of the two clicks is not
            ' checked.
            Assert.Equal({"http://example.org/ann", "http://example.org/work"}, Opened(install, 2))
            For Each ipButton As Button In {form.btnInternetIPAddressPing, form.IPAddressCopy, form.IPAddressMap}
                ipButton.PerformClick()
            Next
            ' Each of the three IP buttons shows the same message once, so exactly 3 are expected.
            Assert.Equal(3, Dialogs.Shown.Where(Function(m) m = "This feature still under Development.").Count())

            ' Opened again, the contact shows what was saved and offers the ICQ and MSN buttons.
            form.LoadContact(1)
            Assert.Equal("123456789", form.StartDateMask.CtlText)
            Assert.Equal("http://example.org/work", form.MarginTextBox.Text)
            Assert.True(form.IcqButton.Visible)
            Assert.True(form.MsnButton.Visible)

            ' A contact added now goes back to its own data, which is none.
            form.AddButton2.PerformClick()
            form.DescriptionInput.Text = "Bob"
            form.ContactSaveButton.PerformClick()
            form.NotesTabControl.SelectedTab = form.InternetTabPage
            ' Bob has no Internet data, so Cancel must empty the box instead of going back to
            ' Ann's web address.
            form.txtInternetWebAddress1.Text = "http://example.org/bob"
            form.InternetCancelButton.PerformClick()
            Assert.Equal("", form.txtInternetWebAddress1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AProfileIsSavedEditedWithNewLookupEntriesAndCancelled()
        Using install As New Install()
            install.Sql(Data, "INSERT INTO Addresses (Contact_ID, StreetNumber) VALUES (1, '12'), (1, '7');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.AddressTabPage, 1)
            ' Row 1, street number 7, is on show before the profile is edited; the check after
            ' Cancel expects it still there.
            ClickRow(form.PhoneNumberGrid, 1)
            form.NotesTabControl.SelectedTab = form.AdvancedPage

            form.txtProfilePseudonym.Text = "Annie"
            Assert.Equal("Editing Contact Profile", form.StatusLine.Text)
            Assert.Equal("Apply", form.CommandButton47.Text)
            ' Each click takes the next contact number.
            form.BtnProfileAutoContactID.PerformClick()
            form.BtnProfileAutoContactID.PerformClick()
            Assert.Equal("1-2", form.PathTextBox.Text)
            Assert.Equal("2", install.Scalar("Users.mdb", "SELECT LastContactID FROM SystemParameters"))
            ' The date is month/day/year: "02/01/1990" is stored as 1990-02-01, as the query below
            ' reads it.
            form.mskProfileDOBInception.CtlText = "02/01/1990"
            ' The month is picked as "Mar" but stored as 3, which the query shows as "3/14".
            form.AnniversaryMonthComboBox.SelectedItem = "Mar"
            form.AnniversaryDayNumeric.Value = 14
            form.SelectionComboBox48.Text = "Wedding"
            form.cboProfileGender.Text = "Female"
            form.cboProfileEyeColor.Text = "Hazel"
            form.cboProfileHairColor.Text = "Brown"
            form.txtProfileHeight.Text = "170 cm"
            form.txtProfileWeight.Text = "60 kg"
            form.cboProfileMajorInterest.Text = "Chess"
            form.cboProfileFavoriteFood.Text = "Pasta"
            form.cboProfileEducation.Text = "MSc"
            form.cboProfileProfession.Text = "Engineer"
            form.ScaleCombo.Text = "Friend"
            form.CommandButton47.PerformClick()
            Assert.Equal("Changes to Contact Profile were Saved", form.StatusLine.Text)

            ' A second edit brings new eye and hair colours, interest and food into their lookups.
            form.cboProfileEyeColor.Text = "Green"
            form.cboProfileHairColor.Text = "Red"
            form.cboProfileMajorInterest.Text = "Go"
            form.cboProfileFavoriteFood.Text = "Rice"
            form.CommandButton47.PerformClick()
            ' Green, Red, Go and Rice come from the second save; everything else is kept from the
            ' first.
            Assert.Equal("Annie 1-2 1990-02-01 3/14 Female 170 cm 60 kg Wedding Green Red Go Rice MSc Engineer Friend", install.Scalar(Data,
                "SELECT PseudonymNickName || ' ' || ContactID || ' ' || date(DOBInception) || ' ' || AnniversaryMonth || '/' || AnniversaryDay || ' ' || Gender || ' ' || Height || ' ' || Weight || ' ' || " &
                "AnniversaryType || ' ' || EyeColor || ' ' || HairColor || ' ' || MajorInterest || ' ' || FavoriteFood || ' ' || Education || ' ' || Profession || ' ' || RelationType " &
                "FROM Contacts JOIN ContactProfile p USING (ContactProfile_ID) JOIN AnniversaryTypes USING (AnniversaryType_ID) JOIN EyeColors USING (EyeColor_ID) JOIN HairColors USING (HairColor_ID) " &
                "JOIN MajorInterests USING (MajorInterest_ID) JOIN FavoriteFoods USING (FavoriteFood_ID) JOIN Education USING (Education_ID) JOIN Professions USING (Profession_ID) JOIN RelationTypes USING (RelationType_ID)"))
            ' Brown from the first save and Red from the second are both in HairColors: a new
            ' colour is added and the old one is kept.
            Assert.Equal("Brown|Red", install.Scalar(Data, "SELECT group_concat(HairColor, '|') FROM HairColors"))
            Assert.True(form.cboProfileEyeColor.Items.Contains("Hazel"))

            ' Cancel brings back the saved profile; the address on show stays.
            form.txtProfilePseudonym.Text = "Nan"
            ' CommandButton46 cancels the profile edit.
            form.CommandButton46.PerformClick()
            Assert.Equal("Editing of Contact Profile was Cancelled", form.StatusLine.Text)
            Assert.Equal("Annie", form.txtProfilePseudonym.Text)
            Assert.True(form.txtProfilePseudonym.Enabled)
            Assert.Equal("7", form.PromptTextBox.Text)

            ' Opened again, the contact shows the profile saved.
            form.LoadContact(1)
            Assert.Equal("02/01/1990", form.mskProfileDOBInception.CtlText)
            Assert.Equal("Mar", form.AnniversaryMonthComboBox.Text)
            ' NumericUpDown.Value is a Decimal, so the expected value is written as 14D.
            Assert.Equal(14D, form.AnniversaryDayNumeric.Value)
            Assert.Equal("Green", form.cboProfileEyeColor.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheCallTimerCountsMinutesIntoHoursInTheCaptionUntilItIsReset()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.AddressTabPage)
            ' OnTimerTick is not public, so it is fetched by reflection and called straight; each
            ' call stands for one tick.
            Dim tick As Reflection.MethodInfo = GetType(ContactForm).GetMethod("OnTimerTick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.Equal("321-Contact.Net", form.Text)

            form.btnCallTimerStartStop.PerformClick()
            Assert.Equal("Stop Timer", form.btnCallTimerStartStop.Text)
            Assert.True(form.TimerCallDuration.Enabled)
            Assert.Equal("321-Contact.Net - Call Duration 00:00", form.Text)
            ' 61 ticks read as "01:01": each tick counts one minute, and 60 of them carry into an
            ' hour.
            For minute As Integer = 1 To 61
                tick.Invoke(form, New Object() {form.TimerCallDuration, EventArgs.Empty})
            Next
            Assert.Equal("321-Contact.Net - Call Duration 01:01", form.Text)

            ' Stopped, the call keeps its length, also when a contact is opened.
            form.btnCallTimerStartStop.PerformClick()
            Assert.Equal("Reset Timer", form.btnCallTimerStartStop.Text)
            Assert.False(form.TimerCallDuration.Enabled)
            form.LoadContact(1)
            Assert.Equal("321-Contact.Net - Call Duration 01:01", form.Text)

            ' The button cycles Start Timer, Stop Timer, Reset Timer: this third press resets, the
            ' caption loses the duration, and the next press starts again from 00:00.
            form.btnCallTimerStartStop.PerformClick()
            Assert.Equal("Start Timer", form.btnCallTimerStartStop.Text)
            Assert.Equal("321-Contact.Net", form.Text)
            form.btnCallTimerStartStop.PerformClick()
            Assert.Equal("321-Contact.Net - Call Duration 00:00", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyEntriesAreNotSavedAndAnInvalidBirthDateIsRefused()
        Using install As New Install()
            ' Only the area code is set, so an Add prefills "(416) " in the number box, and that
            ' alone must not count as a number.
            install.Sql("Users.mdb", "UPDATE Preferences SET AreaCode = '416';")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.AddressTabPage)

            ' Add, then Save with nothing typed: the prefilled entries alone are not saved.
            form.AddressAddButton.PerformClick()
            form.AddressSaveButton.PerformClick()
            Assert.True(form.AddressAddButton.Visible)
            form.FirstButton.PerformClick()
            Assert.Equal("(416) ", form.TextSecond.Text)
            form.PhoneNumberSaveButton.PerformClick()
            ' After the refused save the number box is emptied, not left at "(416) ".
            Assert.Equal("", form.TextSecond.Text)
            form.NotesTabControl.SelectedTab = form.InternetTabPage
            form.Button4.PerformClick()
            form.CommandButton57.PerformClick()
            Assert.True(form.Button4.Visible)
            ' All three tables stay empty, so none of the three Saves with only prefilled or no
            ' input wrote a row.
            Assert.Equal("0 0 0", install.Scalar(Data, "SELECT (SELECT COUNT(*) FROM Addresses) || ' ' || (SELECT COUNT(*) FROM PhoneNumbers) || ' ' || (SELECT COUNT(*) FROM EmailAddress)"))

            ' A date of birth that is no date is refused with a message; the rest is saved.
            form.NotesTabControl.SelectedTab = form.AdvancedPage
            form.txtProfilePseudonym.Text = "Annie"
            ' "13/45/1990" has month 13 and day 45, so it is no date under month/day/year.
            form.mskProfileDOBInception.CtlText = "13/45/1990"
            form.CommandButton47.PerformClick()
            Assert.Contains("The Date of Birth / Inception date is not a valid date", Dialogs.Shown)
            ' The pseudonym is saved although the date was refused; coalesce turns the null
            ' DOBInception into "", giving "Annie|".
            Assert.Equal("Annie|", install.Scalar(Data, "SELECT PseudonymNickName || '|' || coalesce(DOBInception, '') FROM ContactProfile"))
        End Using
    End Sub

End Class
