' Runs the Options tab of the contact form. It fills the preference controls from the first row of
' the Preferences table and the lookup tables in SharedState, and writes the run-at-startup choice
' to the current user's Run registry key. It also saves and loads colour choices in an XML file,
' sends a test mail through the entered SMTP server and imports a delimited export file. Finally
' it copies the three database files to a backup folder. LoadPreferences clears
' ArePreferencesLoaded first, so control change handlers raised while the fields are being filled
' can tell that loading is still in progress.
Imports Microsoft.Win32
Imports System.Web.Mail

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region "Form Declarations"
#End Region

#Region "Set/Get Preferences"
    ''' <summary>
    ''' Reads row 0 of the Preferences table into _contactRecord, then copies _contactRecord into
    ''' the controls. Each foreign key (group, sub-group, city, province, country) is turned into
    ''' display text through a Rows.Find lookup, and an unmatched key gives "". Rows.Find needs a
    ''' primary key on each lookup table.
    ''' </summary>
    Public Sub LoadPreferences()
        ' ArePreferencesLoaded stays False while the fields are filled and is set True only at the end. An
        ' exception part way through leaves it False.
        SharedState.ArePreferencesChanged = False
        ' ArePreferencesChanged is cleared first because filling the controls below raises their
        ' change events.
        SharedState.ArePreferencesLoaded = False

        Dim oContactGroupRow As DataRow
        Dim oContactSubGroupRow As DataRow
        Dim oCityTownRow As DataRow
        Dim oProvinceStateRow As DataRow
        Dim oCountryRow As DataRow

        ' The row is read by position, so the Preferences table must hold at least one row or this
        ' line throws.
        With SharedState.NoteDataSet.Tables("Preferences").Rows(0)
            _contactRecord.Label = .Item("AreaCode")
            _contactRecord.Hours = .Item("CallBetStartHr")
            _contactRecord.Minutes = .Item("CallBetStartMin")
            _contactRecord.IsRunning = .Item("CallBetStartAm")
            _contactRecord.Seconds = .Item("CallBetEndHr")
            _contactRecord.Priority = .Item("CallBetEndMin")
            _contactRecord.IsArchived = .Item("CallBetEndAm")
            _contactRecord.Description = .Item("SearchContactsUsing")
            _contactRecord.Detail = .Item("SearchBusinessesUsing")
            _contactRecord.Remarks = .Item("SearchWebSitesUsing")

            oContactGroupRow = SharedState.EventDataSet.Tables("ContactGroup").Rows.Find(.Item("ContactGroup_ID"))
            If Not oContactGroupRow Is Nothing Then
                _contactRecord.Reference = oContactGroupRow.Item("ContactGroup")
                ' The sub-group list is built only when the group is found, so an unknown group
                ' leaves the previous sub-group items in place.
                LoadContactSubGroups(.Item("ContactGroup_ID"))
            Else
                _contactRecord.Reference = ""
            End If

            oContactSubGroupRow = SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Find(.Item("ContactSubGroup_ID"))
            If Not oContactSubGroupRow Is Nothing Then
                _contactRecord.Category = oContactSubGroupRow.Item("ContactSubGroup")
            Else
                _contactRecord.Category = ""
            End If

            oCityTownRow = SharedState.FormDataSet.Tables("CityTown").Rows.Find(.Item("CityTown_ID"))
            If Not oCityTownRow Is Nothing Then
                _contactRecord.Status = oCityTownRow.Item("CityTown")
            Else
                _contactRecord.Status = ""
            End If

            oProvinceStateRow = SharedState.ViewDataSet.Tables("ProvinceState").Rows.Find(.Item("ProvinceState_ID"))
            If Not oProvinceStateRow Is Nothing Then
                _contactRecord.Owner = oProvinceStateRow.Item("ProvinceState")
            Else
                _contactRecord.Owner = ""
            End If

            oCountryRow = SharedState.FilterDataSet.Tables("Country").Rows.Find(.Item("Country_ID"))
            If Not oCountryRow Is Nothing Then
                _contactRecord.Location = oCountryRow.Item("Country")
            Else
                _contactRecord.Location = ""
            End If
            _contactRecord.Code = .Item("AddressDesc")
            _contactRecord.Summary = .Item("PhoneNumberDesc")
        End With

        ' The group and sub-group are set first, then the country, province and city in that
        ' order, then the other combo and text fields.
        ComboBox9.Text = _contactRecord.Reference
        ' Setting ComboBox9.Text can select a matching item and raise OnPreferencesContactGroupChanged, which
        ' blanks ComboBox10. The sub-group must therefore be set after the group.
        cboOptionsPreferencesContactSubGroup.Text = _contactRecord.Category
        cboOptionsPreferencesCountry.Text = _contactRecord.Location
        cboOptionsPreferencesProvinceState.Text = _contactRecord.Owner
        cboOptionsPreferencesCityTown.Text = _contactRecord.Status
        FourthRecipientCombo.Text = _contactRecord.Code
        ' Val keeps only the leading number, so "416" gives 416. An empty value puts back the
        ' three-character placeholder text.
        If Len(_contactRecord.Label) > 0 Then
            SecondMaskedDateBox.CtlText = Val(_contactRecord.Label)
        Else
            SecondMaskedDateBox.CtlText = "___"
        End If

        ThirdRecipientCombo.Text = _contactRecord.Summary
        ' Hours 0, Minutes 0 and IsRunning False together mean no start time is stored, so the
        ' masked box is left as it is. Hours 9 and Minutes 5 give "09:05", and IsRunning True
        ' picks "AM".
        If Not (_contactRecord.Hours = 0 And _contactRecord.Minutes = 0 And _contactRecord.IsRunning = False) Then
            Try
                ' A value that the masked control rejects is ignored, which leaves the box and the
                ' AM/PM combo unchanged.
                MaskedDateBox.CtlText = Format(_contactRecord.Hours, "00") & ":" & Format(_contactRecord.Minutes, "00")
                If _contactRecord.IsRunning = True Then
                    SecondRecipientCombo.Text = "AM"
                Else
                    SecondRecipientCombo.Text = "PM"
                End If
            Catch ex As Exception
            End Try
        End If
        If Not (_contactRecord.Seconds = 0 And _contactRecord.Priority = 0 And _contactRecord.IsArchived = False) Then
            Try
                mskOptionsPreferencesCTEnd.CtlText = Format(_contactRecord.Seconds, "00") & ":" & Format(_contactRecord.Priority, "00")
                If _contactRecord.IsArchived = True Then
                    FirstRecipientCombo.Text = "AM"
                Else
                    FirstRecipientCombo.Text = "PM"
                End If
            Catch ex As Exception
            End Try
        End If

        ' Each of the three search settings is shown in two combos, one in each group of search
        ' controls.
        FilterCombo.Text = _contactRecord.Description
        ListFilterCombo.Text = _contactRecord.Detail
        StatusCombo.Text = _contactRecord.Remarks
        SiteSelector.Text = _contactRecord.Description
        CategoryBox.Text = _contactRecord.Detail
        SortOrderCombo.Text = _contactRecord.Remarks

        ' An empty SmtpServer keeps whatever TextFourth already holds, while SmtpEmailAddress is
        ' always copied.
        If Len(AppSettings.SmtpServer) > 0 Then
            TextFourth.Text = AppSettings.SmtpServer
        End If
        TextThird.Text = AppSettings.SmtpEmailAddress
        ' GetValue returns "" when the value is missing, and Nothing when the key is missing. Len
        ' gives 0 for both, so the box starts unchecked. Setting Checked to a new value raises
        ' CheckedChanged, which writes the Run value again.
        ShowHeaderCheck.Checked = Len(Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", "321-Contact", "")) > 0
        ' This is set only after every control has been filled.
        SharedState.ArePreferencesLoaded = True
    End Sub

    ''' <summary>
    ''' Looks up the selected group by its display text and rebuilds the sub-group list for that
    ''' group's ID. The sub-group text is cleared first, so a group change never keeps a sub-group
    ''' from another group.
    ''' </summary>
    Private Sub OnPreferencesContactGroupChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        Dim lContactGroup_ID As Long
        Dim RowArray(0) As DataRow
        Dim rowContactGroup As DataRow

        cboOptionsPreferencesContactSubGroup.Text = ""
        ' Doubling single quotes keeps the Select filter valid. For example, O'Brien becomes
        ' 'O''Brien'.
        RowArray = SharedState.EventDataSet.Tables("ContactGroup").Select("ContactGroup = '" & Replace(ComboBox9.Text, "'", "''") & "'")
        rowContactGroup = Nothing
        ' When no group matches, the sub-group text stays blank and the item list keeps its old
        ' contents.
        If RowArray.Length > 0 Then rowContactGroup = RowArray(0)

        If Not rowContactGroup Is Nothing Then
            lContactGroup_ID = rowContactGroup.Item("ContactGroup_ID")
            LoadContactSubGroups(lContactGroup_ID)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the sub-group combo from the rows of ContactSubGroup whose ContactGroup_ID equals
    ''' the given ID, in table order. An ID with no rows leaves the list empty.
    ''' </summary>
    Private Sub LoadContactSubGroups(ByVal lngContactGroup_ID As Long)
        Dim i As Integer

        cboOptionsPreferencesContactSubGroup.Items.Clear()
        ' The loop counts from 1, so each row is read at index i - 1.
        For i = 1 To SharedState.AlertDataSet.Tables("ContactSubGroup").Rows.Count
            If SharedState.AlertDataSet.Tables("ContactSubGroup").Rows(i - 1).Item("ContactGroup_ID") = lngContactGroup_ID Then
                cboOptionsPreferencesContactSubGroup.Items.Add(SharedState.AlertDataSet.Tables("ContactSubGroup").Rows(i - 1).Item("ContactSubGroup"))
            End If
        Next i
    End Sub
#End Region

#Region "SMTP Test"
    ''' <summary>
    ''' This handler and the next one show the test button only while both the server and the
    ''' address are non-empty. Editing either field runs the same check.
    ''' </summary>
    Private Sub OnSmtpServerTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFourth.TextChanged
        If Len(TextFourth.Text) > 0 And Len(TextThird.Text) > 0 Then
            ButtonSixth.Visible = True
        Else
            ButtonSixth.Visible = False
        End If
    End Sub

    Private Sub OnSmtpEmailAddressTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextThird.TextChanged
        If Len(TextThird.Text) > 0 And Len(TextFourth.Text) > 0 Then
            ButtonSixth.Visible = True
        Else
            ButtonSixth.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sends a plain-text message from the entered address to itself through the entered server.
    ''' The result is reported in a message box, and a send failure shows the exception text instead
    ''' of being thrown.
    ''' </summary>
    Private Sub SendTestEmail(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSixth.Click
        Dim mail As MailMessage
        Dim vBody As String
        Dim vMailTo As String
        Dim vSubject As String

        vMailTo = TextThird.Text
        vSubject = AppSettings.SettingText01 & " Bug Reporting Test"
        vBody = "Test Date/Time: " & Now.Date.ToLongDateString & ", " & Now.ToShortTimeString & vbNewLine & vbNewLine _
            & "If you are reading this message then " & AppSettings.SettingText01 & " will be able to send error reports to support." & vbNewLine & vbNewLine _
            & "Best regards," & vbNewLine _
            & "321-Contact.Net"

        mail = New Web.Mail.MailMessage()
        ' Sender and recipient are the same address, so a successful test arrives in the user's
        ' own mailbox.
        mail.From = TextThird.Text
        mail.To = TextThird.Text
        mail.Subject = vSubject
        mail.BodyFormat = Web.Mail.MailFormat.Text
        mail.Body = vBody
        ' SmtpServer is a shared property of SmtpMail, so this setting applies to any later
        ' SmtpMail.Send in the process.
        Web.Mail.SmtpMail.SmtpServer = TextFourth.Text
        Try
            Web.Mail.SmtpMail.Send(mail)
            MsgBox("The test message was sent to your email address. " & vbNewLine _
                & "Check your email to see if you received it.")
        Catch ex As Exception
            MsgBox("The test was not sent, an error occured: " & vbNewLine _
                & ex.Message & vbNewLine & vbNewLine _
                & "Check the SMTP and Email addresses and try again.")
        End Try

    End Sub
#End Region

#Region "Run on Windows Startup"
    ''' <summary>
    ''' Checked writes the executable path with a " -silent" argument under the value name that
    ''' LoadPreferences reads. Unchecked writes an empty string, which LoadPreferences treats the
    ''' same as a missing value.
    ''' </summary>
    Private Sub SetStartupWithWindows(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowHeaderCheck.CheckedChanged
        If ShowHeaderCheck.Checked = True Then
            _registryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' OpenSubKey is opened writable (True); without that, SetValue throws.
            _registryKey.SetValue("321-Contact", Application.ExecutablePath & " -silent")
        Else
            _registryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            _registryKey.SetValue("321-Contact", "")
        End If
    End Sub
#End Region

#Region "Write & Read Preferences to XML File"
    ''' <summary>
    ''' Writes the current default text and background colour names into row 0 of the
    ''' UserPreferences table in the XML file, then writes the file back. A missing file is reported
    ''' and nothing is written.
    ''' </summary>
    Private Sub SaveColorPreferences()
        Dim rowPreferences As DataRow
        Dim dsXMLDoc As DataSet
        Dim sTableName As String
        Dim sXMLFile As String

        ' The file is looked for in the current working directory, not the executable's folder, so
        ' the result depends on where the process was started.
        sXMLFile = CurDir() & "\UserPreferences.xml"
        ' Dir returns "" when the file does not exist, and that case is what triggers the message.
        If Len(Dir(sXMLFile)) <= 0 Then
            MsgBox(sXMLFile & " is missing.")
            Exit Sub
        End If

        dsXMLDoc = New DataSet
        sTableName = "UserPreferences"
        dsXMLDoc.ReadXml(sXMLFile)

        'ok, the file is there, save the ForeColor/BackColor
        rowPreferences = dsXMLDoc.Tables(sTableName).Rows(0)
        If Not rowPreferences Is Nothing Then
            rowPreferences.BeginEdit()
            rowPreferences.Item("CtlForeColor") = AppSettings.DefaultTextColor.Name
            rowPreferences.Item("CtlBackColor") = AppSettings.DefaultBackgroundColor.Name
            rowPreferences.EndEdit()
            ' IgnoreSchema writes only the data, so the file stays in the plain form that ReadXml
            ' infers when it is loaded.
            dsXMLDoc.WriteXml(sXMLFile, XmlWriteMode.IgnoreSchema)
        End If
        dsXMLDoc.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the colour names from the XML file into the default colour settings. A missing file
    ''' returns quietly and leaves the current colours in place, while an unreadable file is
    ''' reported.
    ''' </summary>
    Private Sub LoadColorPreferences()
        Dim sXMLFile As String
        Dim dsXMLDoc As DataSet
        Dim sTableName As String
        Dim rowPreferences As DataRow

        sXMLFile = CurDir() & "\UserPreferences.xml"
        If Len(Dir(sXMLFile)) <= 0 Then Exit Sub
        dsXMLDoc = New DataSet
        sTableName = "UserPreferences"

        Try
            dsXMLDoc.ReadXml(sXMLFile)
        Catch ex As Exception
            MsgBox("Could not read XML Table: " & sXMLFile)
            Exit Sub
        End Try

        'ok, the file is there, read the ForeColor/BackColor
        rowPreferences = dsXMLDoc.Tables(sTableName).Rows(0)
        If Not rowPreferences Is Nothing Then
            ' Colours are stored by Color.Name and rebuilt with Color.FromName, so a named colour
            ' such as "Navy" comes back as the same colour.
            AppSettings.DefaultTextColor = Color.FromName(rowPreferences.Item("CtlForeColor"))
            AppSettings.DefaultBackgroundColor = Color.FromName(rowPreferences.Item("CtlBackColor"))
        End If
    End Sub

    ''' <summary>
    ''' Shows the chosen text colour in the preview box and stores it as the default text colour.
    ''' BeginEditPreferences is called before the value changes.
    ''' </summary>
    Private Sub SetForeColor(ByVal SelectedColor As Color) Handles DefaultForeColorPicker.ColorSelected
        ' Selections made while the picker is disabled are ignored.
        If Not DefaultForeColorPicker.Enabled Then Exit Sub
        BeginEditPreferences(DefaultBackColorPicker, New EventArgs)
        TxtOptionsColorPreview.ForeColor = SelectedColor
        AppSettings.DefaultTextColor = SelectedColor
    End Sub

    Private Sub SetBackColor(ByVal SelectedColor As Color) Handles DefaultBackColorPicker.ColorSelected
        If Not DefaultBackColorPicker.Enabled Then Exit Sub
        BeginEditPreferences(DefaultBackColorPicker, New EventArgs)
        TxtOptionsColorPreview.BackColor = SelectedColor
        AppSettings.DefaultBackgroundColor = SelectedColor
    End Sub

    ''' <summary>
    ''' Copies the base TextColor and BackgroundColor into the defaults, then updates the preview
    ''' box and both pickers to match.
    ''' </summary>
    Private Sub ResetColors(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOptionsPreferencesUseDefaultColors.Click
        ' Colours are compared by name, and when both pairs already match the method returns
        ' before BeginEditPreferences runs.
        If AppSettings.DefaultTextColor.Name = AppSettings.TextColor.Name _
            And AppSettings.DefaultBackgroundColor.Name = AppSettings.BackgroundColor.Name Then Exit Sub

        BeginEditPreferences(BtnOptionsPreferencesUseDefaultColors, New EventArgs)

        'Reset current values.
        AppSettings.DefaultTextColor = AppSettings.TextColor
        AppSettings.DefaultBackgroundColor = AppSettings.BackgroundColor

        TxtOptionsColorPreview.ForeColor = AppSettings.DefaultTextColor
        TxtOptionsColorPreview.BackColor = AppSettings.DefaultBackgroundColor

        ' InitColor sets the pickers' shown colours to match the reset values.
        DefaultForeColorPicker.InitColor(AppSettings.DefaultTextColor)
        DefaultBackColorPicker.InitColor(AppSettings.DefaultBackgroundColor)

    End Sub
#End Region

#Region "Show Current Colors"
    ''' <summary>
    ''' Colours only the direct children of ctl that are entry fields: text boxes, combo boxes,
    ''' numeric up-downs and masked edit boxes. Labels, buttons and containers keep their colours.
    ''' </summary>
    Private Sub ApplyColorsToControls(ByVal ctl As Control)
        Dim tempCC As Control

        For Each tempCC In ctl.Controls
            ' Or is not short-circuit, so every TypeOf test runs, which has no effect on the
            ' result.
            If TypeOf tempCC Is TextBox Or TypeOf tempCC Is ComboBox Or TypeOf tempCC Is NumericUpDown Or TypeOf tempCC Is AxMSMask.AxMaskEdBox Then
                tempCC.ForeColor = AppSettings.DefaultTextColor
                tempCC.BackColor = AppSettings.DefaultBackgroundColor
                tempCC.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Colours the entry fields of every container on the window, from the form down.
    ''' </summary>
    Private Sub RefreshPreferenceControls(Optional ByVal ctl As Control = Nothing)
        ' With no argument the walk starts at the form itself.
        If ctl Is Nothing Then ctl = Me
        ApplyColorsToControls(ctl)
        ' Each child is visited as a container in its own right, so every descendant is coloured
        ' exactly once, as a child of its parent.
        For Each ctlChild As Control In ctl.Controls
            RefreshPreferenceControls(ctlChild)
        Next
    End Sub
#End Region

#Region "Subs Related to Import Process"
    ''' <summary>
    ''' Handles the first import option's radio button. When it turns on, it clears and enables the
    ''' path box, moves the import button and shows the file browse button. When it turns off, it
    ''' only clears the path.
    ''' </summary>
    Private Sub OutlookExpressChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByDateRadio.CheckedChanged
        If Len(ExportPathTextBox.Text) = 0 Then BrowseButton3.Visible = False

        ' CheckedChanged also fires when the button is unchecked, which is why the path is cleared
        ' in that branch too.
        If Not SortByDateRadio.Checked Then
            ExportPathTextBox.Text = ""
            Exit Sub
        End If

        ExportPathTextBox.Text = ""
        ExportPathTextBox.Enabled = True
        Dim bypoint As New Point
        ' The import button is placed at (112, 76) for the file-based options and at (8, 76) for
        ' the second option.
        bypoint.X = 112
        bypoint.Y = 76
        BrowseButton3.Location = bypoint

        ImportFileBrowseButton.Visible = True
        Helpers.LogAppMessage(800)

        LabelFifth.Text = "Click the 'Select File' button to locate the Outlook Express export file."
    End Sub

    ''' <summary>
    ''' For the second option the path box shows a fixed text and is disabled, since no file is
    ''' chosen. The import button is shown straight away.
    ''' </summary>
    Private Sub OutlookChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortByTitleRadio.CheckedChanged
        If Not SortByTitleRadio.Checked Then
            ExportPathTextBox.Text = ""
            Exit Sub
        End If
        ' Because this text is not empty, the Len check in ImportButtonClick passes without a file
        ' being picked.
        ExportPathTextBox.Text = "(Microsoft Outlook Contacts Folder)"
        ExportPathTextBox.Enabled = False
        Dim bypoint As New Point
        bypoint.X = 8
        bypoint.Y = 76
        BrowseButton3.Location = bypoint

        ImportFileBrowseButton.Visible = False
        BrowseButton3.Visible = True
    End Sub

    ''' <summary>
    ''' Works like the first option's handler, except that the file browse button is hidden.
    ''' </summary>
    Private Sub EudoraChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioFirst.CheckedChanged
        If Len(ExportPathTextBox.Text) = 0 Then BrowseButton3.Visible = False

        If Not RadioFirst.Checked Then
            ExportPathTextBox.Text = ""
            Exit Sub
        End If

        ExportPathTextBox.Text = ""
        ExportPathTextBox.Enabled = True
        Dim bypoint As New Point
        bypoint.X = 112
        bypoint.Y = 76
        BrowseButton3.Location = bypoint
        ImportFileBrowseButton.Visible = False
        Helpers.LogAppMessage(801)
        LabelFifth.Text = "Click the 'Select File' button to locate the Eudora Express export file."
    End Sub

    ''' <summary>
    ''' Lets the user pick the import file. The import button is shown only when a file name comes
    ''' back, and it is hidden otherwise.
    ''' </summary>
    Private Sub BrowseImportFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFileBrowseButton.Click
        ExportPathTextBox.Text = ""
        BrowseButton3.Visible = False
        ' Reset clears any earlier file name and filter, so cancelling the dialog leaves FileName
        ' empty.
        ImportFileDialog2.Reset()
        ImportFileDialog2.RestoreDirectory = True
        ImportFileDialog2.ShowDialog()
        ' The path box and the instruction label change only when a file name is returned.
        If ImportFileDialog2.FileName.Length > 0 Then
            BrowseButton3.Visible = True
            ExportPathTextBox.Text = ImportFileDialog2.FileName
            LabelFifth.Text = "Click the 'Import' to begin the import process."
        Else
            BrowseButton3.Visible = False
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks that a path is set, then runs the import for the selected option. Only the first
    ''' option runs a real import; the other two show a message.
    ''' </summary>
    Private Sub ImportButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton3.Click
        Dim dtCSV As DataTable

        If Len(ExportPathTextBox.Text) = 0 Then
            MsgBox("Please select a file to Import.")
            Exit Sub
        End If

        ' The three counters are reset before ReadCsvToTable, which sets the excluded count and
        ' the line count while it reads.
        If SortByDateRadio.Checked = True Then
            _importedCount = 0
            _excludedCount = 0
            _dateAddedTicks = 0

            ' The first line becomes the column names, and 28 is passed on as the column limit for
            ' the delimiter conversion.
            dtCSV = ReadCsvToTable(ExportPathTextBox.Text, True, 28)
            LabelFifth.Text = "Importing Contacts from Outlook Express, please wait until this process completes."

            'at this point the file is converted to delimited data that was read sequentially into a DataTable

            _importedCount = CsvUtilities.ImportOutlookExpress(dtCSV)
            ' Example: with 10 data lines of which 2 are incomplete, the label reads "2 Contacts
            ' were excluded, 8 Contacts were imported out of 10", assuming ImportOutlookExpress
            ' returns 8.
            LabelFifth.Text = "Import Process Complete. " & _excludedCount.ToString & " Contacts were excluded, " _
                & _importedCount.ToString & " Contacts were imported out of " & _dateAddedTicks.ToString & "."

            'Restart application.
            MsgBox("You need to re-start " & AppSettings.SettingText01 & ", click Ok to continue.")
            ' The tray icon is cleared so that it does not stay in the notification area after End
            ' stops the process.
            TrayIcon.Icon = Nothing
            End
        ElseIf SortByTitleRadio.Checked = True Then
            MsgBox("MS-Office Outlook Import is still under development.")
        ElseIf RadioFirst.Checked = True Then
            MsgBox("Eudora Import is still under development.")
        End If


    End Sub

    ''' <summary>
    ''' Converts the comma-separated file into a pipe-delimited .tmp file beside it, then loads that
    ''' file into a new DataTable. Rows with fewer fields than the column count are dropped and
    ''' counted. The temp file is deleted once its reader has been opened.
    ''' </summary>
    Private Function ReadCsvToTable(ByVal sCSVPathandFile As String, _
                                ByVal bFirstRowColName As Boolean, _
                                ByVal iMaxCol As Integer) As DataTable

        Dim sCSVDelim As String = "|"
        Dim sCSVSrceDir, sTmpSrceFile As String
        Dim dtCSV As DataTable
        Dim oCSVDS As DataSet
        Dim srCurrentData As System.IO.StreamReader

        ' For example, C:\data\contacts.csv gives C:\data\contacts.tmp. ConvertFileDelimiters must
        ' create the file under this name, or the "not found" branch is taken.
        sCSVSrceDir = System.IO.Path.GetDirectoryName(sCSVPathandFile)
        sTmpSrceFile = sCSVSrceDir & "\" & _
                    System.IO.Path.GetFileNameWithoutExtension(sCSVPathandFile) & _
                    ".tmp"

        CsvUtilities.ConvertFileDelimiters(sCSVPathandFile, _
                           ",", _
                           sCSVDelim, _
                           iMaxCol)

        Try
            'If the pipe-delimited temp file has been created then load it
            If System.IO.File.Exists(sTmpSrceFile) Then

                ' The DataSet is named after the temp file's full path, and its table is named
                ' after the file name without the extension.
                oCSVDS = New DataSet(System.IO.Path.GetFullPath(sTmpSrceFile))
                dtCSV = oCSVDS.Tables.Add(System.IO.Path.GetFileNameWithoutExtension(sTmpSrceFile))

                Dim currentColData As String
                Dim arr() As String = Nothing
                srCurrentData = System.IO.File.OpenText(sTmpSrceFile)

                currentColData = srCurrentData.ReadLine
                ' Split with a one-character string splits on the pipe. An empty file leaves arr
                ' as Nothing.
                If Not currentColData Is Nothing Then arr = currentColData.Split(sCSVDelim)

                If Not arr Is Nothing Then
                    ' With a header row, the first line supplies the column names, and a repeated
                    ' name makes Columns.Add throw. Without one, the columns are named Column0,
                    ' Column1 and so on.
                    If bFirstRowColName Then
                        For i As Integer = 0 To arr.GetUpperBound(0)
                            dtCSV.Columns.Add(arr(i))
                        Next i
                    Else
                        For i As Integer = 0 To arr.GetUpperBound(0)
                            dtCSV.Columns.Add("Column" & i)
                        Next i
                        ' In this case the first line is also kept as a data row. It is not
                        ' checked for empty fields and is not included in the line count.
                        dtCSV.Rows.Add(arr)
                    End If
                End If

                Dim iStart_Empty_ID As Integer
                Dim icol As Integer
                Dim lcurrline As Long

                ' Only lines after the first are counted in lcurrline, so a file with a header
                ' line and no data lines throws "contains no data".
                currentColData = srCurrentData.ReadLine
                If Not currentColData Is Nothing Then
                    lcurrline += 1

                    Do
                        ' A line with more fields than columns makes Rows.Add throw. A line with
                        ' fewer fields leaves the remaining columns as DBNull.
                        dtCSV.Rows.Add(currentColData.Split(sCSVDelim))
                        'EXCLUDE TABLE records with NULL values
                        For icol = 0 To arr.GetUpperBound(0)
                            ' Example: with 28 columns, a line of 20 fields has DBNull from column
                            ' 21 onward, so the row is deleted and counted once.
                            If dtCSV.Rows(dtCSV.Rows.Count - 1).Item(icol) Is System.DBNull.Value Then
                                iStart_Empty_ID += 1  'count the number of empty id records in the file
                                ' Deleting a row that was just added removes it from Rows, so
                                ' Rows.Count - 1 points at the next new row on the following pass.
                                dtCSV.Rows(dtCSV.Rows.Count - 1).Delete()
                                Exit For
                            End If
                        Next icol

                        currentColData = srCurrentData.ReadLine
                        lcurrline += 1
                    Loop Until currentColData Is Nothing

                Else
                    Throw New ApplicationException(sCSVPathandFile _
                      & " contains no data.")
                End If

                _excludedCount = iStart_Empty_ID
                ' lcurrline goes to 1 on the first data line and rises by 1 after each later read,
                ' so 3 data lines end at 4. Subtracting 1 gives 3.
                _dateAddedTicks = lcurrline - 1

                Return dtCSV

            Else
                Throw New ApplicationException( _
                  sCSVPathandFile & " not found.")
            End If
        Catch e As Exception
            ' Any failure, including the two ApplicationExceptions, reaches the caller after
            ' Finally has run.
            Throw e
        Finally
            'delete the tmp file
            If Not srCurrentData Is Nothing Then
                ' The reader is closed before Kill, because an open reader holds the temp file.
                srCurrentData.Close()
                Kill(sTmpSrceFile)
            End If
        End Try
    End Function
#End Region

#Region "Browse/Backup"
    ''' <summary>
    ''' Puts the chosen folder into the backup folder box.
    ''' </summary>
    Private Sub ChooseBackupFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEleventh.Click
        FolderDialog.ShowDialog()
        ' ShowDialog's result is not checked; after a cancel, SelectedPath still holds the earlier
        ' choice, which is copied again.
        If FolderDialog.SelectedPath.Length > 0 Then
            TextFifth.Text = FolderDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Copies the resource, preferences and user data databases into the target folder, in that
    ''' order. It deletes any old copy first and stops at the first copy that fails. After all three
    ''' succeed, it saves the folder as LastBackupLocationUsed and shows it in the restore folder
    ''' box.
    ''' </summary>
    Private Sub BackupDatabase(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTenth.Click
        Dim sPath As String
        Dim bBackupOK As Boolean

        ' Prefixing "" makes a Nothing text count as length 0.
        If Len("" & TextFifth.Text) = 0 Then
            If MessageBox.Show("You have not specified a folder for the backup," & vbCrLf & _
                "Use the default of: " & AppSettings.AppStartupPath & "\" & AppSettings.UserDataPath & "Backup?", _
                "Backup " & AppSettings.SettingText01 & " Data", _
                MessageBoxButtons.YesNo) = DialogResult.Yes Then
                ' The default folder is AppStartupPath, a backslash, then UserDataPath with
                ' "Backup" appended directly to it.
                TextFifth.Text = AppSettings.AppStartupPath & "\" & AppSettings.UserDataPath & "Backup"
                sPath = TextFifth.Text
                Try
                    ' An error from MkDir is ignored. If the folder still does not exist, the
                    ' first FileCopy fails and is reported.
                    MkDir(sPath)   'this will fail if the path.dir exists
                Catch
                End Try
            Else
                Exit Sub
            End If
        Else
            sPath = TextFifth.Text
            ' The target is refused when it is exactly equal to one of the three source folder
            ' strings.
            If sPath = AppSettings.ResourcePath Or sPath = AppSettings.UserPreferencesPath Or sPath = AppSettings.UserDataPath Then
                MsgBox("Source folder and Target folder cannot be the same," & vbCrLf & _
                  "Please create or select a different folder.")
                Exit Sub
            End If
        End If

        Cursor = Cursors.WaitCursor

        ProgressSecond.Visible = True
        ProgressSecond.Value = 1
        ' Removing the old copy first means FileCopy writes into a folder with no file of that
        ' name. A failure here is ignored.
        Try
            Kill(sPath & "\" & AppSettings.ResourceDb) 'if the file exists
        Catch ex As Exception
            'doesn't matter if this works or not
        End Try
        Try
            FileCopy(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb, sPath & "\" & AppSettings.ResourceDb)
            bBackupOK = True
        Catch ex As Exception
            MsgBox("Backup Failed!" & vbCrLf & ex.Message)
            ProgressSecond.Visible = False
            Cursor = Cursors.Arrow
            ' On failure the progress bar and cursor are reset, and the files already copied stay
            ' in the target folder.
            Exit Sub
        End Try

        ProgressSecond.Value = 2
        Try
            Kill(sPath & "\" & AppSettings.UserPreferencesDb) 'if the file exists
        Catch ex As Exception
            'doesn't matter if this works or not
        End Try
        Try
            FileCopy(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb, sPath & "\" & AppSettings.UserPreferencesDb) 'copy DB to target directory
            bBackupOK = True
        Catch ex As Exception
            MsgBox("Backup Failed!" & vbCrLf & ex.Message)
            ProgressSecond.Visible = False
            Cursor = Cursors.Arrow
            Exit Sub
        End Try
        ProgressSecond.Visible = True
        ProgressSecond.Value = 3
        Try
            Kill(sPath & "\" & AppSettings.UserDataDb) 'if the file exists
        Catch ex As Exception
            'doesn't matter if this works or not
        End Try
        Try
            FileCopy(AppSettings.UserDataPath & "\" & AppSettings.UserDataDb, sPath & "\" & AppSettings.UserDataDb)
            bBackupOK = True
        Catch ex As Exception
            MsgBox("Backup Failed!" & vbCrLf & ex.Message)
            ProgressSecond.Visible = False
            Cursor = Cursors.Arrow
            Exit Sub
        End Try

        ProgressSecond.Visible = False
        Cursor = Cursors.Arrow

        'Write the new/updated path to Target/System paramter
        SharedState.ConversationTable.Rows(0).BeginEdit()
        ' Row 0 of SystemParameters is edited and then sent to the database through
        ' ConversationAdapter.Update.
        SharedState.ConversationTable.Rows(0).Item("LastBackupLocationUsed") = sPath
        SharedState.ConversationTable.Rows(0).EndEdit()
        SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")
        TextSixth.Text = sPath
        ' All three copies succeeded by this point, so bBackupOK is always True here.
        If bBackupOK Then
            MsgBox("Database Backup Complete.")
        End If

    End Sub

    ''' <summary>
    ''' Puts the chosen folder into the restore folder box, sharing FolderDialog with
    ''' ChooseBackupFolder.
    ''' </summary>
    Private Sub ChooseRestoreFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThirteenth.Click
        FolderDialog.ShowDialog()
        ' The dialog is shared, so a cancel here copies whatever folder was last chosen in either
        ' dialog.
        If FolderDialog.SelectedPath.Length > 0 Then
            TextSixth.Text = FolderDialog.SelectedPath
        End If
    End Sub
#End Region
End Class
