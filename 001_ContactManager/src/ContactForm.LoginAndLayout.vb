' Partial form code that fits the layout to the window caption height, signs the user in, and
' wires hover handlers onto buttons. AdjustControlsForCaption shrinks or raises a fixed set of
' controls when the caption is taller than the baseline. TryAutoLogin reads
' SharedState.ContactTable and either fills the shared user fields directly or shows LoginDialog
' and waits for it to close. In both cases the caller gets the value left in
' AppSettings.IsLoggedIn. HookButtonHoverEvents attaches the shared OnButtonMouseEnter and
' OnButtonMouseLeave handlers to Button children of one container.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    Private Sub AdjustControlsForCaption()
        ' A caption height of 19 is the baseline and needs no change, and only 26 has an
        ' adjustment, so any other height leaves the layout untouched.
        If SystemInformation.CaptionHeight <> 19 Then

            If SystemInformation.CaptionHeight = 26 Then
                'xp settings 1920 x 1200 23.09.2005
                LoadProgressBar.Top = LoadProgressBar.Top - 7
                StatusLine.Top = StatusLine.Top - 7
                LabelNinth.Top = LabelNinth.Top - 7
                MainTabs.Height = MainTabs.Height - 7
                SubTabs.Height = SubTabs.Height - 7
                SearchContactsGrid.Height = SearchContactsGrid.Height - 7
                SearchBusinessesGrid.Height = SearchBusinessesGrid.Height - 7
                NotesGrid2.Height = NotesGrid2.Height - 7
                SearchGroupBox.Height = SearchGroupBox.Height - 7
                TitleTextBox2.Height = TitleTextBox2.Height - 7
                SearchWebPagesGrid.Height = SearchWebPagesGrid.Height - 7
                ListTabs.Height = ListTabs.Height - 7
                SiteGroup.Height = SiteGroup.Height - 7
                ContactPhoneNumbersGrid.Height = ContactPhoneNumbersGrid.Height - 7
                SettingsTree.Height = SettingsTree.Height - 7
                NotesTabControl.Height = NotesTabControl.Height - 7
                DetailsGroupBox.Height = DetailsGroupBox.Height - 7
                PhoneNumberGrid.Height = PhoneNumberGrid.Height - 7
                DbGrdEmailAddresses.Height = DbGrdEmailAddresses.Height - 7
                PrimaryGroupBox.Height = PrimaryGroupBox.Height - 7
                HeaderGroup.Top = HeaderGroup.Top - 7
                GrpProfile.Height = GrpProfile.Height - 7
                Panel2.Height = Panel2.Height - 7
                FooterGroup.Height = FooterGroup.Height - 7
                DbGrdContactNotes.Height = DbGrdContactNotes.Height - 7
                SecondaryGroupBox.Height = SecondaryGroupBox.Height - 7
                SummaryTextBox.Height = SummaryTextBox.Height - 7
                SummaryOptionsGroupBox.Top = SummaryOptionsGroupBox.Top - 7
                ComposeTabs.Height = ComposeTabs.Height - 7
                CcRecipientsGrid.Height = CcRecipientsGrid.Height - 7
                BccRecipientsGrid.Height = BccRecipientsGrid.Height - 7
                MainTabs2.Height = MainTabs2.Height - 7
                SearchGroup.Height = SearchGroup.Height - 7
                ReportTabs.Height = ReportTabs.Height - 7
                RangeGroup.Height = RangeGroup.Height - 7
            End If
        End If
    End Sub

    Private Function TryAutoLogin() As Boolean

        ' Only a single "Default User" with no password signs in silently. Everyone else gets the
        ' sign-in dialog.
        If SharedState.ContactTable.Rows.Count = 1 AndAlso SharedState.ContactTable.Rows(0).Item("UserRole") = "Default User" Then

            ' A missing password (DBNull) is tested before the length test, so both a null and an
            ' empty password skip the dialog.
            If SharedState.ContactTable.Rows(0).Item("UserPassword") Is System.DBNull.Value Then
                'bypass the login form
                SharedState.BytesCopied = SharedState.ContactTable.Rows(0).Item("User_ID")
                SharedState.BytesTotal = SharedState.ContactTable.Rows(0).Item("UserGroup_ID")
                SharedState.CurrentUserFullName = ""
                TryAutoLogin = True
                AppSettings.IsLoggedIn = True

            ElseIf Len(SharedState.ContactTable.Rows(0).Item("UserPassword")) = 0 Then
                'bypass the login form
                SharedState.BytesCopied = SharedState.ContactTable.Rows(0).Item("User_ID")
                SharedState.BytesTotal = SharedState.ContactTable.Rows(0).Item("UserGroup_ID")
                SharedState.CurrentUserFullName = ""
                TryAutoLogin = True
                AppSettings.IsLoggedIn = True

            End If
        End If

        ' Reached when there is more than one row, the role differs, or a password is set.
        If TryAutoLogin = False Then

            Dim dlgLogin As New LoginDialog
            ' The dialog is registered globally before showing, so other code can reach the open
            ' login window.
            SharedWindowRegistry.LoginWindow = dlgLogin
            dlgLogin.Show()
            ' Show is modeless, so pumping messages with DoEvents until the dialog hides makes the
            ' call wait while the form stays responsive.
            Do While dlgLogin.Visible
                Application.DoEvents()
            Loop
        End If

        ' The result is re-read from AppSettings.IsLoggedIn, so the value set while the dialog was
        ' open is what the caller receives.
        TryAutoLogin = AppSettings.IsLoggedIn
    End Function

    Private Sub HookButtonHoverEvents(ByVal ctl As Control)
        Dim child As Control
        ' Only direct children are visited, so buttons inside nested containers stay unhooked
        ' unless their own container is passed in.
        For Each child In ctl.Controls
            If TypeOf child Is Button Then

                AddHandler child.MouseEnter, AddressOf OnButtonMouseEnter
                AddHandler child.MouseLeave, AddressOf OnButtonMouseLeave
            End If
        Next child
    End Sub
End Class
