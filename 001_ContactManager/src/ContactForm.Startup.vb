Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the window from the databases, each piece after the ones it reads: the tables, the
    ''' sign-in, the saved size, the lists, the preferences and colours, the grids, the tree and
    ''' the recent-item menus. A sign-in that fails or is cancelled ends the program.
    ''' </summary>
    Private Sub ContactForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AdjustControlsForCaption()
        LoadTables()
        If Not TryAutoLogin() Then
            TrayIcon.Icon = Nothing
            End
        End If
        Helpers.RestoreFormSize(Me)

        ' A user with no saved window size has not used the program before.
        SharedState.IsFirstRun = SharedState.GroupDataSet.Tables("FormSizes").Select("User_ID = '" & SharedState.BytesCopied & "'").Length = 0

        PopulateDropDowns()
        LoadPreferences()
        LoadColorPreferences()
        DefaultForeColorPicker.InitColor(AppSettings.DefaultTextColor)
        DefaultBackColorPicker.InitColor(AppSettings.DefaultBackgroundColor)
        TxtOptionsColorPreview.ForeColor = AppSettings.DefaultTextColor
        TxtOptionsColorPreview.BackColor = AppSettings.DefaultBackgroundColor
        RefreshPreferenceControls()
        LoadUserFields()

        ConfigureAddressGrid()
        BuildPhoneNumbersGridStyle()
        ConfigureEmailGrid()
        BuildContactNotesGrid()
        BuildContactsTableStyle()
        BuildBusinessesTableStyle()
        BuildFilteredNotesGridStyle()
        BuildFilteredRecipientsGrid()
        BuildEmailCcGrid()
        BuildEmailBccGrid()
        ConfigureWebPagesGridStyle()

        LoadContacts("", "")
        SearchContactsGrid.DataSource = FilteredContactsSet.Tables("FilteredContacts")
        SharedState.PromptForFirstContact = FilteredContactsSet.Tables("FilteredContacts").Rows.Count = 0
        LoadBusinesses("", "")
        SearchBusinessesGrid.DataSource = FilteredBusinessesSet.Tables("FilteredBusinesses")
        ' Chosen before the notes are loaded: with notes, its handler sets the grid's current cell, which
        ' Mono refuses while the grid is not shown.
        ZoomCombo.SelectedIndex = 0
        FilterNotes("", "")
        NotesGrid2.DataSource = NotesDataSet.Tables("FilteredNotes")
        FilterRecipients("", "FirstName")
        FindRecipientsGrid.DataSource = FilteredRecipientsData.Tables("FilteredFindRecipients")
        CcDataSet.Tables.Add(CreateCcRecipientsTable("EmailCcRecipients"))
        CcRecipientsGrid.DataSource = CcDataSet.Tables("EmailCcRecipients")
        BccDataSet.Tables.Add(CreateBccRecipientsTable("EmailBccRecipients"))
        BccRecipientsGrid.DataSource = BccDataSet.Tables("EmailBccRecipients")
        LoadContactTree(False)
        LoadFavoritesCatalog()
        RebuildContactMenu(True)
        RebuildBusinessMenu(True)

        HookAllButtonHoverEvents(Me)
        RefreshTimer2.Enabled = True
    End Sub

    Private Sub HookAllButtonHoverEvents(ByVal ctl As Control)
        HookButtonHoverEvents(ctl)
        For Each ctlChild As Control In ctl.Controls
            If Not TypeOf ctlChild Is Button Then HookAllButtonHoverEvents(ctlChild)
        Next
    End Sub

End Class
