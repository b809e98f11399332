''' <summary>
''' Tests that start the program from a fresh Install, insert rows with the sqlite3 tool, and then
''' check the loaded main window. Dialogs must be watching before Start, so that modal windows
''' opened while loading are closed and recorded rather than blocking the test. StartTests checks an
''' evaluation start. WindowTests checks that saved bounds are restored on a restart and that groups
''' nest in the tree.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOnFreshDatabasesOpensTheWindowAsAnEvaluationWithItsListsFilled()
        Using install As New Install()
            install.Sql("321-ContactMDX.mdb", "INSERT INTO ContactGroup (ContactGroup) VALUES ('Family');" &
                "INSERT INTO Contacts (FirstName, LastName, ContactGroup_ID, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 1, 0, 0);")
            ' Watching begins before Start, so the welcome box shown during loading is answered
            ' and becomes Shown(0).
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()

            Assert.Equal("Unregistered Evaluation", AppSettings.SettingText17)
            Assert.Contains("Welcome to 321-Contact.Net.", Dialogs.Shown(0))
            Assert.Equal(1, form.SearchContactsGrid.DataSource.Rows.Count)
            Assert.Equal("Family", form.SettingsTree.Nodes(0).Text)
            Assert.True(form.LanguageBox.Items.Contains("Family"))
            Assert.False(SharedState.PromptForFirstContact)
        End Using
    End Sub

End Class

Public Class WindowTests

    <Fact>
    Public Sub TheWindowComesBackAtTheSizeAndPlaceItWasSavedAt()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.SetBounds(40, 30, 900, 650)
            Helpers.SaveFormSize(form)
            ' The tray icon is disposed with its window, as Install.Dispose does, before the
            ' second Start reads the saved bounds back.
            form.TrayIcon.Dispose()
            form.Dispose()
            form = install.Start()
            Assert.Equal(New Rectangle(40, 30, 900, 650), form.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub TheGroupTreeListsGroupsSubGroupsAndTheirContacts()
        Using install As New Install()
            install.Sql("321-ContactMDX.mdb", "INSERT INTO ContactGroup (ContactGroup) VALUES ('Family'), ('Work');" &
                "INSERT INTO ContactSubGroup (ContactSubGroup, ContactGroup_ID) VALUES ('Cousins', 1), ('Sales', 2);" &
                "INSERT INTO Contacts (FirstName, LastName, ContactGroup_ID, ContactSubGroup_ID, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 1, 1, 0, 0), ('Bob', 'Ray', 2, 2, 0, 0), ('Cy', 'Day', 2, 2, 0, 0);")
            Dialogs.StartWatching()
            Dim tree As TreeView = install.Start().SettingsTree
            Assert.Equal({"Family", "Work"}, tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("Cousins", tree.Nodes(0).Nodes(0).Text)
            ' Contacts sit under their subgroup and are named "First Last". They are sorted here,
            ' so the test does not depend on the tree's order.
            Assert.Equal({"Bob Ray", "Cy Day"}, tree.Nodes(1).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
        End Using
    End Sub

End Class
