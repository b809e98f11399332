''' <summary>
''' Checks three things that must hold across program starts, each against a fresh install. A
''' welcome message closed with its Close button is marked disposed in the users database and is not
''' shown at the next start. A colour picked on the preferences page and saved comes back at the
''' next start, even after the shared default is reset to black in between. A comma-separated
''' address book export is imported, skipping the blank and short rows. Its contacts, business name,
''' e-mail, split street address and typed phone numbers are then read back by SQL from the contact
''' database.
''' </summary>
Public Class MessageAndOptionTests

    <Fact>
    Public Sub AClosedWelcomeMessageIsNotShownAgain()
        Using install As New Install()
            Dim caption As String = ""
            Dialogs.Answer(Sub(f)
                               caption = f.Text
                               CType(f, AppMessageForm).CloseButton.PerformClick()
                           End Sub)
            install.Start().TrayIcon.Dispose()
            Assert.Equal("Welcome", caption)
            Assert.Equal("1", install.Scalar("Users.mdb", "SELECT Disposed FROM AppMessage WHERE AppMessage_ID = 950"))

            Dialogs.Reset()
            Dialogs.StartWatching()
            install.Start()
            Assert.DoesNotContain(Dialogs.Shown, Function(s) s.StartsWith("Welcome"))
        End Using
    End Sub

    <Fact>
    Public Sub APickedColourIsSavedAndComesBackAtTheNextStart()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.MainTabs.SelectedTab = form.LogTabPage
            form.MainTabs2.SelectedTab = form.TabPgOptionsPreferences
            form.DefaultForeColorPicker.SelectedItem = "Red"
            Assert.Equal(Color.Red, form.TxtOptionsColorPreview.ForeColor)
            Assert.True(form.PreferencesSaveButton.Visible, SharedState.ArePreferencesLoaded & " " & SharedState.ArePreferencesChanged & " " & SharedState.PreferencesEditMode & " " & form.DefaultForeColorPicker.Enabled & " " & form.StatusLine.Text)
            form.PreferencesSaveButton.PerformClick()
            Assert.Equal("Changes to Preferences were Saved", form.StatusLine.Text)
            form.TrayIcon.Dispose()
            form.Dispose()

            AppSettings.DefaultTextColor = Color.Black
            form = install.Start()
            Assert.Equal("Red", form.DefaultForeColorPicker.SelectedItem)
            Assert.Equal(Color.Red, form.UrlInput.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub AnOutlookExpressExportBecomesContactsWithAddressesPhonesAndEmail()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dim csv As String = IO.Path.Combine(install.Folder, "book.csv")
            IO.File.WriteAllLines(csv, {
                "First Name,Last Name,Middle Name,Name,Nickname,E-mail Address,Home Street,Home City,Home Postal Code,Home State,Home Country/Region,Home Phone,Home Fax,Mobile Phone,Personal Web Page,Business Street,Business City,Business Postal Code,Business State,Business Country/Region,Business Web Page,Business Phone,Business Fax,Pager,Company,Job Title,Department,Office Location,Notes",
                "Ann,Lee,,Ann Lee,,ann@lee.test,12-14 Main St.,Toronto,M5V 2T6,Ontario,Canada,416-555-0101,,416-555-0199,,,,,,,,,,,,,,,",
                "Bob,Ray,,Bob Ray,,,,,,,,,,,,,,,,,,905-555-0102,,,Ray Ltd,,,,",
                ",,,,,,,,,,,,,,,,,,,,,,,,,,,,",
                "Short,Line"})
            form.MainTabs.SelectedTab = form.LogTabPage
            form.MainTabs2.SelectedTab = form.NotesTab
            form.SortByDateRadio.Checked = True
            form.ExportPathTextBox.Text = csv
            form.BrowseButton3.Visible = True
            Dialogs.StopProgram()
            Assert.Throws(Of StopProgramException)(Sub() form.BrowseButton3.PerformClick())

            Assert.Equal("Import Process Complete. 1 Contacts were excluded, 2 Contacts were imported out of 4.", form.LabelFifth.Text)
            Assert.Equal("Ann Lee ann@lee.test|Bob Ray Ray Ltd", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(FirstName || ' ' || LastName || ' ' || coalesce(BusinessName, '') || coalesce((SELECT EmailAddress FROM EmailAddress e WHERE e.EmailAddress_ID = c.EmailAddress_ID), ''), '|') FROM Contacts c ORDER BY Contact_ID").Replace("  ", " "))
            Assert.Equal("12 14 Main St. Toronto Ontario Canada", install.Scalar("321-ContactMDX.mdb",
                "SELECT StreetNumber || ' ' || UnitNumber || ' ' || StreetName || ' ' || CityTown || ' ' || ProvinceState || ' ' || Country FROM Addresses JOIN StreetNames USING (StreetName_ID) JOIN CityTown USING (CityTown_ID) JOIN ProvinceState USING (ProvinceState_ID) JOIN Country USING (Country_ID)"))
            Assert.Equal("416-555-0101 Home|416-555-0199 Mobile|905-555-0102 Business", install.Scalar("321-ContactMDX.mdb",
                "SELECT group_concat(PhoneNumber || ' ' || PhoneNumberDesc, '|') FROM PhoneNumbers"))
            Assert.Equal("1", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM Contacts c JOIN PhoneNumbers p ON p.PhoneNumber_ID = c.PhoneNumber_ID JOIN Addresses a ON a.Address_ID = c.Address_ID WHERE p.PhoneNumberDesc = 'Home'"))
        End Using
    End Sub

End Class
