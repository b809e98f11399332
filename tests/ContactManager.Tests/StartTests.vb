Public Class StartTests

    <Fact>
    Public Sub StartOnFreshDatabasesOpensTheWindowAsAnEvaluationWithItsListsFilled()
        Using install As New Install()
            install.Sql("321-ContactMDX.mdb", "INSERT INTO ContactGroup (ContactGroup) VALUES ('Family');" &
                "INSERT INTO Contacts (FirstName, LastName, ContactGroup_ID, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 1, 0, 0);")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()

            Assert.Equal("Unregistered Evaluation", AppSettings.SettingText17)
            Assert.Contains("Welcome to 321-Contact.Net.", Dialogs.Shown(0))
            Assert.Equal(1, form.SearchContactsGrid.DataSource.Rows.Count)
            Assert.Equal("Family", form.SettingsTree.Nodes(0).Text)
            Assert.True(form.LanguageBox.Items.Contains("Family"))
            Assert.False(SharedState.IsAutoRefreshEnabled)
        End Using
    End Sub

End Class
