' Handles the profile, statistics and email address panels of the contact form, using the shared
' data sets and adapters held in SharedState. Change handlers switch a panel from idle into edit
' mode, show its Apply and cancel buttons, and mark each edited control by setting its Tag to
' True. The save routines then write only the tagged fields to the database. Profile edits run
' from OnProfileFieldChanged to SaveProfileClick or CancelProfileEditClick, while email edits
' start in the grid click, BeginEmailEditing or AddNewEmailAddress and end in SaveEmailAddress.
' Saving or deleting an email record stamps the contact's statistics row and refreshes the
' statistics labels without counting an access.
Option Strict Off
Option Explicit On
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports ADODB
Imports System.Windows.Forms

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Removes the profile row with this key from the cached ContactProfile table and sends the
    ''' deletion to the database; when no row matches, the update still runs but this call has
    ''' queued nothing. A concurrency conflict is shown in a message box rather than raised.
    ''' </summary>
    Private Sub DeleteContactProfile(ByVal lngContactProfile_ID As Long)
        Dim rowFind As DataRow
        rowFind = SharedState.SortDataSet.Tables("ContactProfile").Rows.Find(lngContactProfile_ID)
        If Not rowFind Is Nothing Then
            rowFind.Delete()
        End If
        Try
            SharedState.SortAdapter.Update(SharedState.SortDataSet, "ContactProfile")
        Catch excpt As DBConcurrencyException
            MsgBox("Update Failed:" & vbNewLine & excpt.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shared TextChanged handler for every profile input. Disabled controls are ignored, so text
    ''' written while the inputs are switched off, as in CancelProfileEditClick, does not count as
    ''' an edit.
    ''' </summary>
    Private Sub OnProfileFieldChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionComboBox48.TextChanged, PathTextBox.TextChanged, txtProfileHeight.TextChanged, txtProfileWeight.TextChanged, cboProfileEyeColor.TextChanged, cboProfileHairColor.TextChanged, cboProfileEducation.TextChanged, cboProfileMajorInterest.TextChanged, cboProfileFavoriteFood.TextChanged, cboProfileGender.TextChanged, txtProfilePseudonym.TextChanged, mskProfileDOBInception.Change, cboProfileProfession.TextChanged, AnniversaryDayNumeric.TextChanged, AnniversaryDayNumeric.ValueChanged, AnniversaryMonthComboBox.TextChanged, ScaleCombo.TextChanged
        If Not sender.Enabled Then Exit Sub
        SharedState.IsProfileChanged = True
        ' ProfileEditMode 0 means idle and 2 means editing. Only the first change switches modes; later
        ' changes just mark their control.
        If SharedState.ProfileEditMode = 0 Then
            SharedState.ProfileEditMode = 2
            CommandButton47.Text = "Apply"
            CommandButton47.Visible = True
            CommandButton46.Visible = True
            StatusLine.Text = "Editing Contact Profile"
        ElseIf SharedState.ProfileEditMode = 1 Then
        End If
        ' The type name check matches only the plain ComboBox class, not derived types; matching
        ' combo boxes get auto-completion on the typed text before they are marked.
        If sender.GetType.Name = "ComboBox" Then
            Dim df As ComboBox
            df = CType(sender, ComboBox)
            Helpers.AutoCompleteComboBox(df)
            sender = df
        End If
        ' Tag = True marks this control as edited; Option Strict Off allows the late-bound set on
        ' the Object sender.
        sender.Tag = True
    End Sub
    ''' <summary>
    ''' Highlights a profile input while it has focus; RestoreControlColorsOnLeave undoes this with
    ''' the application's default colours.
    ''' </summary>
    Private Sub HighlightControlOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionComboBox48.Enter, PathTextBox.Enter, txtProfileHeight.Enter, txtProfileWeight.Enter, cboProfileEyeColor.Enter, cboProfileHairColor.Enter, cboProfileEducation.Enter, cboProfileMajorInterest.Enter, cboProfileFavoriteFood.Enter, cboProfileGender.Enter, txtProfilePseudonym.Enter, mskProfileDOBInception.Enter, cboProfileProfession.Enter, AnniversaryDayNumeric.Enter, AnniversaryMonthComboBox.Enter, ScaleCombo.Enter
        sender.ForeColor = Color.DarkBlue
        sender.BackColor = Color.White
    End Sub
    Private Sub RestoreControlColorsOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionComboBox48.Leave, PathTextBox.Leave, txtProfileHeight.Leave, txtProfileWeight.Leave, cboProfileEyeColor.Leave, cboProfileHairColor.Leave, cboProfileEducation.Leave, cboProfileMajorInterest.Leave, cboProfileFavoriteFood.Leave, cboProfileGender.Leave, txtProfilePseudonym.Leave, mskProfileDOBInception.Leave, cboProfileProfession.Leave, AnniversaryDayNumeric.Leave, AnniversaryMonthComboBox.Leave, ScaleCombo.Leave
        sender.ForeColor = AppSettings.DefaultTextColor
        sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub
    ''' <summary>
    ''' Saves the profile only in edit mode 2 with a pending change, but always returns to idle,
    ''' hides both buttons and moves focus to the status line so no profile input keeps focus.
    ''' </summary>
    Private Sub SaveProfileClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton47.Click
        If SharedState.ProfileEditMode = 2 Then
            If SharedState.IsProfileChanged Then
                SaveContactProfile()
                StatusLine.Text = "Changes to Contact Profile were Saved"
            End If
        End If
        SharedState.IsProfileChanged = False
        SharedState.ProfileEditMode = 0
        CommandButton47.Visible = False
        CommandButton46.Visible = False
        Me.ActiveControl = StatusLine
    End Sub

    ''' <summary>
    ''' Discards edits by reloading the profile. Inputs are disabled first so clearing and reloading
    ''' do not trigger OnProfileFieldChanged, and the mode and change flag are reset only after the
    ''' reload.
    ''' </summary>
    Private Sub CancelProfileEditClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton46.Click
        DisableProfileInputs()
        ClearProfileInputs()
        LoadContactProfile(SharedState.ColumnCount)
        If SharedState.ProfileEditMode = 2 Then
            StatusLine.Text = "Editing of Contact Profile was Cancelled"
        End If
        SharedState.ProfileEditMode = 0
        SharedState.IsProfileChanged = False

        ' The button label goes back to "Save"; OnProfileFieldChanged sets it to "Apply" again on the
        ' next edit.
        CommandButton47.Text = "Save"

        CommandButton47.Visible = False
        CommandButton46.Visible = False
        Me.ActiveControl = StatusLine
    End Sub

    ''' <summary>
    ''' Takes the next number from the LastContactID counter in the first SystemParameters row and
    ''' saves the incremented counter before writing the number into the path field.
    ''' </summary>
    Private Sub GenerateContactNumber(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnProfileAutoContactID.Click
        Dim varLastContactID As Long
        ' Prefixing "0" with & turns a null counter into "0" and a stored 41 into "041", which
        ' converts back to 41 under Option Strict Off; the new number is then 42.
        varLastContactID = 0 & SharedState.ConversationTable.Rows(0).Item("LastContactID")
        varLastContactID = varLastContactID + 1
        SharedState.ConversationTable.Rows(0).BeginEdit()
        SharedState.ConversationTable.Rows(0).Item("LastContactID") = varLastContactID
        SharedState.ConversationTable.Rows(0).EndEdit()
        SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")

        ' An existing value gets the number after a hyphen, so "AB" becomes "AB-42"; an empty
        ' field gets just "42". Because PathTextBox is handled by OnProfileFieldChanged, this also
        ' starts profile editing when the field is enabled.
        If Len(PathTextBox.Text) > 0 Then
            PathTextBox.Text = PathTextBox.Text & "-" & Trim(varLastContactID.ToString)
        Else
            PathTextBox.Text = Trim(varLastContactID.ToString)
        End If
    End Sub
    ''' <summary>
    ''' While disabled, these sixteen inputs are ignored by OnProfileFieldChanged;
    ''' EnableProfileInputs re-enables the same set.
    ''' </summary>
    Private Sub DisableProfileInputs()
        ' Disable Web Contact Statistic Controls
        txtProfilePseudonym.Enabled = False
        PathTextBox.Enabled = False
        mskProfileDOBInception.Enabled = False
        AnniversaryMonthComboBox.Enabled = False
        AnniversaryDayNumeric.Enabled = False
        SelectionComboBox48.Enabled = False
        cboProfileGender.Enabled = False
        cboProfileEyeColor.Enabled = False
        cboProfileHairColor.Enabled = False
        txtProfileHeight.Enabled = False
        txtProfileWeight.Enabled = False
        cboProfileMajorInterest.Enabled = False
        cboProfileFavoriteFood.Enabled = False
        cboProfileEducation.Enabled = False
        cboProfileProfession.Enabled = False
        ScaleCombo.Enabled = False
    End Sub

    Private Sub EnableProfileInputs()
        ' Enable Web Contact Statistic Controls
        txtProfilePseudonym.Enabled = True
        PathTextBox.Enabled = True
        mskProfileDOBInception.Enabled = True
        AnniversaryMonthComboBox.Enabled = True
        AnniversaryDayNumeric.Enabled = True
        SelectionComboBox48.Enabled = True
        cboProfileGender.Enabled = True
        cboProfileEyeColor.Enabled = True
        cboProfileHairColor.Enabled = True
        txtProfileHeight.Enabled = True
        txtProfileWeight.Enabled = True
        cboProfileMajorInterest.Enabled = True
        cboProfileFavoriteFood.Enabled = True
        cboProfileEducation.Enabled = True
        cboProfileProfession.Enabled = True
        ScaleCombo.Enabled = True
    End Sub

    ''' <summary>
    ''' Empties every profile input: the masked date gets its blank mask, the day numeric goes to 0,
    ''' and the combo boxes lose their selection as well as their text.
    ''' </summary>
    Private Sub ClearProfileInputs()
        ' Initialise Web Contact Statistic Controls
        txtProfilePseudonym.Text = ""
        PathTextBox.Text = ""
        mskProfileDOBInception.CtlText = "__/__/____"
        AnniversaryMonthComboBox.Text = ""
        AnniversaryDayNumeric.Value = 0
        SelectionComboBox48.Text = ""
        cboProfileGender.Text = ""
        cboProfileEyeColor.Text = ""
        cboProfileHairColor.Text = ""
        txtProfileHeight.Text = ""
        txtProfileWeight.Text = ""
        cboProfileMajorInterest.Text = ""
        cboProfileFavoriteFood.Text = ""
        cboProfileEducation.Text = ""
        cboProfileProfession.Text = ""
        ScaleCombo.Text = ""
        AnniversaryMonthComboBox.SelectedIndex = -1
        SelectionComboBox48.SelectedIndex = -1
        cboProfileGender.SelectedIndex = -1
        cboProfileEyeColor.SelectedIndex = -1
        cboProfileHairColor.SelectedIndex = -1
        cboProfileMajorInterest.SelectedIndex = -1
        cboProfileFavoriteFood.SelectedIndex = -1
        cboProfileEducation.SelectedIndex = -1
        cboProfileProfession.SelectedIndex = -1
        ScaleCombo.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Shows the statistics row with this key in the labels and returns whether it was found. A key
    ''' of 0 or less clears the labels, and a key with no row blanks them; both return False. Unless
    ''' booSkipAccessCntUpdate is True, the load counts as an access and is saved at once.
    ''' </summary>
    Private Function LoadContactStatistics(ByVal lngContactStatistic_ID As Long, ByVal booSkipAccessCntUpdate As Boolean) As Boolean
        ' Purpose : Populate Web Contact Statistic control from database record
        Dim intAccessCnt As Integer

        If lngContactStatistic_ID > 0 Then
            ' The found row stays in SharedState.PaymentRow after this call returns.
            SharedState.PaymentRow = SharedState.PaymentDataSet.Tables("ContactStatistics").Rows.Find(lngContactStatistic_ID)
            If Not (SharedState.PaymentRow Is Nothing) Then
                ' A null DateAdded shows as empty, while null accessed and modified dates show as
                ' "Never".
                If Not (SharedState.PaymentRow.Item("DateAdded") Is DBNull.Value) Then
                    lblStatisticsDateAddedDisplay.Text = CType(SharedState.PaymentRow.Item("DateAdded"), Date).ToLongDateString
                Else
                    lblStatisticsDateAddedDisplay.Text = ""
                End If
                If Not (SharedState.PaymentRow.Item("DateLastAccessed") Is DBNull.Value) Then
                    lblStatisticsLastDateAccessedDisplay.Text = CType(SharedState.PaymentRow.Item("DateLastAccessed"), Date).ToLongDateString
                Else
                    lblStatisticsLastDateAccessedDisplay.Text = "Never"
                End If
                If Not (SharedState.PaymentRow.Item("DateLastModified") Is DBNull.Value) Then
                    lblStatisticsLastDateModifiedDisplay.Text = CType(SharedState.PaymentRow.Item("DateLastModified"), Date).ToLongDateString
                Else
                    lblStatisticsLastDateModifiedDisplay.Text = "Never"
                End If
                If booSkipAccessCntUpdate = False Then
                    With SharedState.PaymentRow
                        If Not (SharedState.PaymentRow Is Nothing) Then
                            ' As with the contact counter, "0" & value gives 0 for a null count; a
                            ' stored 4 becomes "04", which is 4, and 5 is written back.
                            intAccessCnt = 0 & SharedState.PaymentRow.Item("TimesAccessed")
                            intAccessCnt = intAccessCnt + 1
                            .BeginEdit()
                            .Item("TimesAccessed") = intAccessCnt
                            .Item("DateLastAccessed") = Now
                            .EndEdit()
                            SharedState.PaymentAdapter.Update(SharedState.PaymentDataSet, "ContactStatistics")
                            ' The times-accessed label is set only here, so calls that skip the
                            ' count update leave it showing its earlier text.
                            lblStatisticsTimesAccessedDisplay.Text = intAccessCnt
                        End If
                    End With
                End If
                LoadContactStatistics = True
            Else
                lblStatisticsDateAddedDisplay.Text = ""
                lblStatisticsLastDateAccessedDisplay.Text = ""
                lblStatisticsLastDateModifiedDisplay.Text = ""
                lblStatisticsTimesAccessedDisplay.Text = ""
                LoadContactStatistics = False
            End If
        Else
            ClearContactStatistics()
            LoadContactStatistics = False
        End If
    End Function
    ''' <summary>
    ''' Keeps the contact's statistics row in step after contact data is saved, creating and linking
    ''' a new row in contact edit mode 1.
    ''' </summary>
    Public Sub SaveContactStatistics()
        ' Purpose : Update Web Contact Statistics Date_Modified field
        Dim rowNew As DataRow
        Dim rowFind As DataRow

        ' When ContactEditMode is 1, a new statistics row is created and linked to the contact;
        ' otherwise only DateLastModified is stamped on the row at TotalCallLength.
        If SharedState.ContactEditMode = 1 Then
            ' The new row takes its user and group ids from SharedState.BytesCopied and BytesTotal
            ' and is marked published and dated now.
            rowNew = SharedState.PaymentDataSet.Tables("ContactStatistics").NewRow
            rowNew.Item("User_ID") = SharedState.BytesCopied
            rowNew.Item("UserGroup_ID") = SharedState.BytesTotal
            rowNew.Item("DateTimeStamp") = System.DateTime.Now
            rowNew.Item("Published") = True
            rowNew.Item("DateAdded") = Now
            SharedState.PaymentDataSet.Tables("ContactStatistics").Rows.Add(rowNew)
            Try
                ' The RowUpdated handler is attached only around this insert so the key assigned
                ' by the database can be read back from rowNew. Removing it afterwards keeps later
                ' updates on the shared adapter from running it.
                AddHandler SharedState.PaymentAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.PaymentAdapter.Update(SharedState.PaymentDataSet, "ContactStatistics")
                SharedState.TotalCallLength = rowNew.Item("ContactStatistic_ID")
                RemoveHandler SharedState.PaymentAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
            Catch excpt As DBConcurrencyException
                MsgBox("Update Failed:" & vbNewLine & excpt.Message)
            End Try
            ' The table is reloaded after the insert so the cached rows match the database.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.PaymentAdapter, SharedState.PaymentCommandBuilder, SharedState.PaymentDataSet, "ContactStatistics", "", Nothing, "ContactStatistic_ID", True)
            ' The contact row keyed by SharedState.StopTicks is linked to the new statistics row
            ' through its ContactStatistic_ID column.
            rowFind = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If Not (rowFind Is Nothing) Then
                rowFind.BeginEdit()
                rowFind.Item("ContactStatistic_ID") = SharedState.TotalCallLength
                rowFind.EndEdit()
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                Catch excpt As DBConcurrencyException
                    MsgBox("Contact Update Failed:" & vbNewLine & excpt.Message)
                End Try
            End If
        Else
            ' In any other mode, the existing row whose key is held in TotalCallLength only gets
            ' DateLastModified; if no such row exists, nothing is saved.
            rowFind = SharedState.PaymentDataSet.Tables("ContactStatistics").Rows.Find(SharedState.TotalCallLength)
            If Not (rowFind Is Nothing) Then
                rowFind.BeginEdit()
                rowFind.Item("DateLastModified") = Now
                rowFind.EndEdit()
                Try
                    SharedState.PaymentAdapter.Update(SharedState.PaymentDataSet, "ContactStatistics")
                Catch excpt As DBConcurrencyException
                    MsgBox("Update Failed:" & vbNewLine & excpt.Message)
                End Try
            End If
        End If
    End Sub
    Private Sub ClearContactStatistics()
        ' Purpose : Clear Web Contact Statistic control
        lblStatisticsDateAddedDisplay.Text = ""
        lblStatisticsLastDateAccessedDisplay.Text = ""
        lblStatisticsLastDateModifiedDisplay.Text = ""
        lblStatisticsTimesAccessedDisplay.Text = ""
    End Sub
    ''' <summary>
    ''' Fills the email fields from the cached row with this key and returns True only when one is
    ''' found. Fields are disabled before clearing and loading, so BeginEmailEditing ignores those
    ''' changes. They are re-enabled even when the row is missing, but an id of 0 returns early and
    ''' leaves them cleared and disabled.
    ''' </summary>
    Private Function LoadEmailAddress(ByVal lngEmailAddress_ID As Long) As Boolean
        ' Purpose : Load Email Address Record
        Dim booSuccess As Boolean

        DisableEmailFields()
        ClearEmailFields()
        If lngEmailAddress_ID = 0 Then
            Return False
        End If
        SharedState.QueueRow = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(lngEmailAddress_ID)
        If Not (SharedState.QueueRow Is Nothing) Then
            booSuccess = True
            ' TargetSize holds the loaded row's key; SaveEmailAddress uses it to find the row in
            ' edit mode.
            SharedState.TargetSize = SharedState.QueueRow.Item("EmailAddress_ID")
            ' A null address makes this assignment throw; the empty Catch leaves the cleared text
            ' in place.
            Try
                SearchTextBox2.Text = SharedState.QueueRow.Item("EmailAddress")
            Catch
            End Try
            ' Prefixing "" turns a null description into an empty string.
            ComboThird.Text = "" & SharedState.QueueRow.Item("EmailAddressDesc")
        End If
        EnableEmailFields()
        Return booSuccess
    End Function
    ''' <summary>
    ''' Writes the email fields, touching only columns whose controls are tagged as edited, and does
    ''' nothing when neither is tagged. Mode 1 inserts a row and links it to the contact; mode 2
    ''' updates the loaded row. Afterwards the statistics row is stamped, the labels are refreshed
    ''' without counting an access, and both tags are cleared.
    ''' </summary>
    Private Sub SaveEmailAddress()
        ' Purpose : Save  record
        Dim rowFind As DataRow
        Dim rowArray(0) As DataRow
        Dim rowNew As DataRow
        If ComboThird.Tag = False And SearchTextBox2.Tag = False Then
            Exit Sub
        End If

        ' EmailAddressEditMode 1 adds a new row; 2 edits the loaded row.
        If SharedState.EmailAddressEditMode = 1 Then
            ' Add Mode
            rowNew = SharedState.QueueDataSet.Tables("EmailAddress").NewRow
            rowNew.Item("User_ID") = SharedState.BytesCopied
            rowNew.Item("UserGroup_ID") = SharedState.BytesTotal
            rowNew.Item("DateTimeStamp") = System.DateTime.Now
            rowNew.Item("Published") = True
        ElseIf SharedState.EmailAddressEditMode = 2 Then
            ' Edit Mode
            If SharedState.TargetSize > 0 Then
                rowNew = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(SharedState.TargetSize)
            ElseIf SharedState.LastRestoreTicks > 0 Then
                rowNew = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(SharedState.LastRestoreTicks)
            End If
            If Not (rowNew Is Nothing) Then
                rowNew.BeginEdit()
            Else
                Exit Sub
            End If
        End If
        If SearchTextBox2.Tag Then
            rowNew.Item("EmailAddress") = SearchTextBox2.Text
        End If
        If ComboThird.Tag Then
            rowNew.Item("EmailAddressDesc") = ComboThird.Text
        End If
        ' Each save sets Contact_ID to SharedState.StopTicks, tying the address to the current
        ' contact.
        rowNew.Item("Contact_ID") = SharedState.StopTicks
        If SharedState.EmailAddressEditMode = 1 Then
            SharedState.QueueDataSet.Tables("EmailAddress").Rows.Add(rowNew)
            Try
                ' Get next EmailAddress_ID
                AddHandler SharedState.QueueAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
                SharedState.TargetSize = rowNew.Item("EmailAddress_ID")
                RemoveHandler SharedState.QueueAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
            Catch excpt As DBConcurrencyException
                MsgBox("Update Failed:" & vbNewLine & excpt.Message)
            End Try
            ' The table is reloaded after the insert so the cached rows match the database.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.QueueAdapter, SharedState.QueueCommandBuilder, SharedState.QueueDataSet, "EmailAddress", "", Nothing, "EmailAddress_ID", True)
        ElseIf SharedState.EmailAddressEditMode = 2 Then
            rowNew.EndEdit()
            Try
                SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
            Catch excpt As DBConcurrencyException
                MsgBox("Update Failed:" & vbNewLine & excpt.Message)
            End Try
        End If
        If SharedState.EmailAddressEditMode = 1 Then
            rowFind = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If Not (rowFind Is Nothing) Then
                ' The contact's EmailAddress_ID is filled only when empty: "0" & value yields 0
                ' for a null or 0, so an existing link is kept and the code jumps to the
                ' statistics update.
                If 0 & rowFind.Item("EmailAddress_ID") = 0 Then
                    ' There is no InfoID in Contact Table
                    rowFind.BeginEdit()
                    rowFind.Item("EmailAddress_ID") = SharedState.TargetSize
                    ' LastRestoreTicks also takes the new key, so the new address becomes the
                    ' selected one.
                    SharedState.LastRestoreTicks = SharedState.TargetSize
                    rowFind.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch excpt As DBConcurrencyException
                        MsgBox("Contact Update Failed:" & vbNewLine & excpt.Message)
                    End Try
                Else
                    GoTo SkipAddingInfoID
                End If
            End If
        End If
SkipAddingInfoID:
        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)    ' Update Times Accessed Count, Last Accessed
        ComboThird.Tag = False
        SearchTextBox2.Tag = False
    End Sub
    ''' <summary>
    ''' Deletes the cached email row with this key and saves the deletion. Then, like
    ''' SaveEmailAddress, it stamps and redisplays the contact's statistics.
    ''' </summary>
    Private Sub DeleteEmailAddress(ByVal lngEmailAddress_ID As Long)
        ' Purpose : Delete record
        Dim rowFind As DataRow
        ' Assumes that records exist in Contacts, ContactStatistics
        ' and EmailAddress tables
        rowFind = SharedState.QueueDataSet.Tables("EmailAddress").Rows.Find(lngEmailAddress_ID)
        If Not (rowFind Is Nothing) Then
            rowFind.Delete()
        End If
        Try
            SharedState.QueueAdapter.Update(SharedState.QueueDataSet, "EmailAddress")
        Catch excpt As DBConcurrencyException
            MsgBox("Update Failed:" & vbNewLine & excpt.Message)
        End Try
        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)    ' Update Times Accessed Count, Last Accessed
    End Sub
    ''' <summary>
    ''' The first change to either email field moves idle mode 0 to edit mode 2. It relabels
    ''' CommandButton57 as Apply, shows it and CommandButton56, and hides Button4, CommandButton55,
    ''' CommandButton58 and CommandButton59 so no other email action starts mid-edit. In add mode 1,
    ''' only the control is marked.
    ''' </summary>
    Private Sub BeginEmailEditing(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox2.TextChanged, ComboThird.TextChanged
        If Not sender.Enabled Then Exit Sub
        SharedState.IsEmailAddressChanged = True
        If SharedState.EmailAddressEditMode = 0 Then
            SharedState.EmailAddressEditMode = 2
            CommandButton57.Text = "Apply"
            CommandButton57.Visible = True
            CommandButton56.Visible = True
            Button4.Visible = False
            CommandButton55.Visible = False
            CommandButton58.Visible = False
            CommandButton59.Visible = False

            StatusLine.Text = "Editing Email Address"
        ElseIf SharedState.EmailAddressEditMode = 1 Then
            ' Do nothing
        End If
        If sender.GetType.Name = "ComboBox" Then
            Dim df As ComboBox
            df = CType(sender, ComboBox)
            Helpers.AutoCompleteComboBox(df)
            sender = df
        End If
        sender.Tag = True
    End Sub
    ''' <summary>
    ''' Selects the clicked grid row and loads its email record. An empty grid and clicks on a
    ''' column header or resize area do nothing, and a row-header click only selects and focuses the
    ''' row.
    ''' </summary>
    Private Sub OnEmailGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DbGrdEmailAddresses.MouseDown
        Dim tCI As DataGrid.HitTestInfo
        Dim tPT As Point
        Dim tDGC As DataGridCell

        tPT = New Point(e.X, e.Y)
        tCI = DbGrdEmailAddresses.HitTest(tPT)

        If DbGrdEmailAddresses.DataSource.Rows.Count = 0 Then Exit Sub

        Select Case tCI.Type
            Case DataGrid.HitTestType.RowHeader
                DbGrdEmailAddresses.CurrentCell = New DataGridCell(tCI.Row, 0)
                DbGrdEmailAddresses.Focus()
                Exit Sub
            Case DataGrid.HitTestType.ColumnHeader
                ' The click occurred on a column header
                Exit Sub
            Case DataGrid.HitTestType.ColumnResize
                Exit Sub
            Case Else
                DbGrdEmailAddresses.CurrentCell = New DataGridCell(tCI.Row, 0)
        End Select
        ' The previous selection's key is kept in LastRepairTicks before LastRestoreTicks takes
        ' the new one.
        If SharedState.LastRestoreTicks > 0 Then
            SharedState.LastRepairTicks = SharedState.LastRestoreTicks
        End If
        ' Column 0 of the current row supplies the key that LoadEmailAddress looks up in the
        ' EmailAddress table.
        SharedState.LastRestoreTicks = DbGrdEmailAddresses.Item(DbGrdEmailAddresses.CurrentRowIndex, 0)
        LoadEmailAddress(SharedState.LastRestoreTicks)
    End Sub
    ''' <summary>
    ''' Moves focus to the grid whenever it scrolls.
    ''' </summary>
    Protected Sub DbGrdEmailAddresses_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles DbGrdEmailAddresses.Scroll
        DbGrdEmailAddresses.Focus()
    End Sub
    Private Sub HighlightEmailControlOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox2.Enter, ComboThird.Enter
        sender.ForeColor = Color.DarkBlue
        sender.BackColor = Color.White
    End Sub
    Private Sub RestoreEmailControlColorsOnLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox2.Leave, ComboThird.Leave
        sender.ForeColor = AppSettings.DefaultTextColor
        sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub
    ''' <summary>
    ''' Starts add mode only from idle. The current selection is kept in LastRepairTicks and
    ''' LastRestoreTicks is zeroed. The fields are cleared while disabled, so clearing is not
    ''' counted as an edit. The other email buttons then give way to CommandButton57 and
    ''' CommandButton56, and focus moves to the address box.
    ''' </summary>
    Private Sub AddNewEmailAddress(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        If SharedState.EmailAddressEditMode = 0 Then
            If SharedState.LastRestoreTicks > 0 Then
                SharedState.LastRepairTicks = SharedState.LastRestoreTicks
            End If
            SharedState.EmailAddressEditMode = 1
            DisableEmailFields()
            ClearEmailFields()
            SharedState.LastRestoreTicks = 0
            CommandButton57.Visible = True
            CommandButton56.Visible = True
            Button4.Visible = False
            CommandButton58.Visible = False
            CommandButton59.Visible = False
            CommandButton55.Visible = False
            EnableEmailFields()
            StatusLine.Text = "Add new Email Address"
            Me.ActiveControl = SearchTextBox2  ' Email Address
        ElseIf SharedState.EmailAddressEditMode = 1 Or SharedState.EmailAddressEditMode = 2 Then
            ' Do nothing
        End If
    End Sub
    ''' <summary>
    ''' Opens the system's mail handler for the shown address by shell-executing a mailto: URI built
    ''' from the field text; an empty field only shows a prompt.
    ''' </summary>
    Private Sub OpenEmailClient(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton55.Click
        If Len(SearchTextBox2.Text) = 0 Then
            MsgBox("Add or select an Email Address first")
            Exit Sub
        Else

            Dim sei As ProcessStartInfo = New ProcessStartInfo()
            Dim EmailAddress As String = "mailto:" & SearchTextBox2.Text
            sei.FileName = EmailAddress
            ' UseShellExecute must be True so the shell resolves the mailto: scheme to its
            ' registered handler instead of treating it as a program path.
            sei.UseShellExecute = True
            Dim procWord As Diagnostics.Process = Helpers.ShellOpen(sei)
        End If

    End Sub
End Class
