' Runs two search panels on the contact form: a list of businesses that is filtered as the user
' types, and a catalog of Internet shortcut files gathered from a drive. Typing in NameInput or
' changing CategoryBox rewrites the RowFilter of the FilteredBusinesses view that feeds
' SearchBusinessesGrid, and pressing Enter in that grid loads the chosen business through
' LoadContact. The web catalog lives in the WebSites table of CatalogDataSet. It is either loaded
' from the XML file at CatalogFilePath or rebuilt by a recursive folder scan, which parses each
' shortcut file and writes the result back to that file. The scan and its abort share IsSearching,
' SearchAborted, FoundCount and FolderDepth, and one button both starts a scan and, by re-entering
' through DoEvents, aborts it.
Imports ADODB, System.ComponentModel, System.Data.OleDb, System.IO
Imports System.Math
Imports System.Object

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    Private Sub OnSearchBusinessesGridKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SearchBusinessesGrid.KeyPress

        ' Enter opens the selected business. Escape clears the search text, which fires
        ' NameInput's TextChanged handler and so removes the filter.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            ' A search that matches nothing leaves no row to load.
            If SearchBusinessesGrid.DataSource.DefaultView.Count = 0 Then Exit Sub
            SearchBusinessesGrid.Select(SearchBusinessesGrid.CurrentCell.RowNumber)
            ' The key loaded before is kept in PauseTicks before StopTicks is overwritten; a zero
            ' or negative StopTicks is not carried over.
            If SharedState.StopTicks > 0 Then
                SharedState.PauseTicks = SharedState.StopTicks
            End If
            ' Column 0 of the selected row holds the key passed to LoadContact and the MRU list.
            SharedState.StopTicks = SearchBusinessesGrid.Item(SearchBusinessesGrid.CurrentRowIndex, 0)
            StatusLine.Text = "Loading Business Contact..."
            ' The record is loaded first, then added to the business MRU list together with the
            ' search text that found it, and only then are the tabs switched, so the General and
            ' Sites pages show the new contact.
            LoadContact(SharedState.StopTicks)
            UpdateBusinessMru(SharedState.StopTicks, FilterTextBox.Text, False)
            StatusLine.Text = "Business Contact Loaded"
            MainTabs.SelectedTab = GeneralPage
            ListTabs.SelectedTab = SitesPage
        ElseIf e.KeyChar = ChrW(Keys.Escape) Then
            NameInput.Text = String.Empty
        End If


    End Sub

    ''' <summary>
    ''' Runs when the search category changes. It applies the current NameInput text to the newly
    ''' chosen column and re-sorts the view by that column, so the grid order follows the field
    ''' being searched.
    ''' </summary>
    Private Sub ApplyBusinessSearchFilter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryBox.SelectedIndexChanged
        'Applies the Column Filter to the Business List
        Dim a As System.Windows.Forms.Form
        ' Both guards return before touching the view while the table has not been created or
        ' holds no rows.
        If FilteredBusinessesSet.Tables("FilteredBusinesses") Is Nothing Then Exit Sub
        If FilteredBusinessesSet.Tables("FilteredBusinesses").Rows.Count = 0 Then Exit Sub
        Try
            ' A category text not listed here leaves the previous filter and sort in place.
            Select Case CategoryBox.Text
                Case "Business Name"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
                       "BusinessName Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Sort = "BusinessName"
                Case "Phone Number"
                    ' Phone numbers match anywhere in the value because the text is wrapped in
                    ' wildcards on both sides, so "555" matches "(555) 010-0000". The other
                    ' categories match by prefix only, so "Ac" matches "Acme" but not "Zac".
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
                      "PhoneNumber Like '*" & Helpers.EscapeSqlLiteral(NameInput.Text) & "*'"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Sort = "PhoneNumber"
                Case "Email Address"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
     "EmailAddress Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Sort = "EmailAddress"
                Case "Contact Group"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
    "ContactGroup Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Sort = "ContactGroup"
                Case "Contact Sub-Group"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
        "ContactSubGroup Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Sort = "ContactSubGroup"
            End Select
        Catch
            ' A filter expression the DataView rejects lands here. The message quotes only the
            ' last character of the text, the earlier filter stays in effect, and the count below
            ' is skipped.
            StatusLine.Text = "Illegal character(s) in search: '" & Strings.Right(NameInput.Text, 1) & "'"
            Exit Sub
        End Try
        ' VisibleRowCount counts the rows the grid shows on screen, so it is used only to tell
        ' zero from one. Larger totals come from the view's Count, which also includes rows
        ' scrolled out of sight.
        If SearchBusinessesGrid.VisibleRowCount = 0 Then
            StatusLine.Text = "No Businesses found"
        ElseIf SearchBusinessesGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Business found"
        Else
            StatusLine.Text = FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Count.ToString & " Businesses found"
        End If


        'Refresh the focus here
        a = Me
        ' Focus goes back to the search box so the user can keep typing after picking a category.
        a.ActiveControl = NameInput

    End Sub

    ''' <summary>
    ''' Runs on every keystroke in NameInput. Non-empty text filters the view on the column chosen
    ''' in CategoryBox and keeps whatever sort ApplyBusinessSearchFilter last set; empty text clears
    ''' the filter.
    ''' </summary>
    Private Sub FilterBusinessesByText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameInput.TextChanged
        'Applies the Column Filter to the Business List
        If Len(NameInput.Text) > 0 Then
            Try
                Select Case CategoryBox.Text
                    Case "Business Name"
                        FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
                           "BusinessName Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    Case "Phone Number"
                        FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
                          "PhoneNumber Like '*" & Helpers.EscapeSqlLiteral(NameInput.Text) & "*'"
                    Case "Email Address"
                        FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
    "EmailAddress Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    Case "Contact Group"
                        FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
    "ContactGroup Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                    Case "Contact Sub-Group"
                        FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = _
       "ContactSubGroup Like '" & Helpers.EscapeSqlLiteral(NameInput.Text) & "%'"
                End Select
            Catch
                StatusLine.Text = "Illegal character(s) in search: '" & Strings.Right(NameInput.Text, 1) & "'"
                Exit Sub
            End Try
        Else
            ' An empty RowFilter shows every row. This branch is also reached when Escape in the
            ' grid clears NameInput.
            FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.RowFilter = ""
        End If

        If SearchBusinessesGrid.VisibleRowCount = 0 Then
            StatusLine.Text = "No Businesses found"
        ElseIf SearchBusinessesGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Contact found"
        Else
            StatusLine.Text = FilteredBusinessesSet.Tables("FilteredBusinesses").DefaultView.Count.ToString & " Businesses found"
        End If
    End Sub

    ''' <summary>
    ''' Starts a new contact on the General page and puts focus on FolderBox, so data entry begins
    ''' there.
    ''' </summary>
    Private Sub AddBusinessClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBusinessButton.Click
        Dim a As System.Windows.Forms.Form
        MainTabs.SelectedTab = GeneralPage
        BeginAddContact(sender, e)

        a = Me
        a.ActiveControl = FolderBox

    End Sub

    ''' <summary>
    ''' Fills the WebSites table from the catalog XML file when that file exists, otherwise leaves
    ''' the table empty, and binds the table to SearchWebPagesGrid.
    ''' </summary>
    Private Sub LoadFavoritesCatalog()
        'Read in the Table, select all and load in the Business and Group Lists.
        Dim a As String

        'Check to see if the XML Table exists
        a = Dir(CatalogFilePath)
        ' Dir returns an empty string when no file matches the path, so the length test tells
        ' whether a saved catalog exists.
        If a.Length > 0 Then
            Dim b As DataRow
            Dim c As Long
            StatusLine.Text = "Loading Favorites Catalog..."
            Try
                ' Tables.Add throws if a WebSites table is already in the dataset, so this method
                ' can succeed only once per form; here that error would show up as the
                ' read-failure message.
                CatalogDataSet.Tables.Add(CreateWebSitesTable("WebSites"))
                ' The file is read into a separate dataset and copied field by field, so the grid
                ' stays bound to the four columns and types defined by CreateWebSitesTable rather
                ' than to whatever schema ReadXml infers from a file written without one.
                ImportedDataSet.ReadXml(CatalogFilePath)
                For c = 0 To ImportedDataSet.Tables("WebSites").Rows.Count - 1
                    b = CatalogDataSet.Tables("WebSites").NewRow()
                    b.Item("IEUrlFileName") = ImportedDataSet.Tables("WebSites").Rows(c).Item("IEUrlFileName")
                    b.Item("IEUrlPath") = ImportedDataSet.Tables("WebSites").Rows(c).Item("IEUrlPath")
                    b.Item("IEUrlInternetShortCut") = ImportedDataSet.Tables("WebSites").Rows(c).Item("IEUrlInternetShortCut")
                    b.Item("IEUrlFileDate") = ImportedDataSet.Tables("WebSites").Rows(c).Item("IEUrlFileDate")
                    CatalogDataSet.Tables("WebSites").Rows.Add(b)
                Next
                ' AcceptChanges marks the copied rows as unchanged, so they do not count as
                ' pending additions.
                CatalogDataSet.AcceptChanges()
                SearchWebPagesGrid.DataSource = CatalogDataSet.Tables("WebSites") 'Bind it to the Find Grid
            Catch ex As Exception
                ' If the read fails, the grid is not bound in this path, and any rows copied
                ' before the error stay in the table.
                MsgBox("Could not read XML Table: " & CatalogFilePath)
            End Try
            StatusLine.Text = ""
        Else
            CatalogDataSet.Tables.Add(CreateWebSitesTable("WebSites"))
            SearchWebPagesGrid.DataSource = CatalogDataSet.Tables("WebSites") 'Bind it to the Find Grid
        End If
        ' The sort by title applies to both paths because it belongs to the table's default view,
        ' not to the grid binding.
        CatalogDataSet.Tables("WebSites").DefaultView.Sort = "IEUrlFileName"
    End Sub


    ''' <summary>
    ''' One button starts a drive scan or, while IsSearching is set, aborts it. The scan calls
    ''' DoEvents, so the abort click runs while the first click's handler is still inside
    ''' ScanDriveForShortcuts. The abort branch sets SearchAborted, restores the catalog from the
    ''' XML file or empties it, and returns; the outer scan then unwinds and reports the abort
    ''' without writing the file.
    ''' </summary>
    Private Sub ToggleWebSiteSearch(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchButton.Click

        Dim a As System.Windows.Forms.Form
        Dim b As String
        Dim c As DialogResult
        Dim d As DataRow
        Dim f As Long

        'Check to see if the XML Table exists
        b = Dir(CatalogFilePath)
        If Not IsSearching Then
            If b.Length > 0 Then
                c = MessageBox.Show("This will replace your current Favorites Catalog with your latest Internet Explorer Shortcuts" & vbCrLf & _
               "Do you wish to proceed?", "Refresh Favorites Catalog", MessageBoxButtons.YesNo)
            Else
                c = MessageBox.Show("This process may take awhile depending on the number of folders and files on your computer" & vbCrLf & _
               "Do you wish to proceed?", "Create Favorites Catalog", MessageBoxButtons.YesNo)
            End If

            ' Declining either prompt leaves both the catalog and the file untouched.
            If c = DialogResult.No Then Exit Sub
        Else
            c = MessageBox.Show("Do you want to abort the search?", "Abort Favorites Search", MessageBoxButtons.YesNo)
            If c = DialogResult.No Then Exit Sub
            SearchAborted = True
            FoundCount = 0
            IsSearching = False
            SearchButton.Text = "Refresh Web Addresses"

            If b.Length > 0 Then
                StatusLine.Text = "Reloading Favorites Catalog..."
                Try
                    ' The partly scanned rows are dropped and the last saved catalog is copied
                    ' back the same way LoadFavoritesCatalog does it. A read error here is
                    ' ignored, which leaves the table empty or partly filled.
                    CatalogDataSet.Tables("WebSites").Clear()
                    ImportedDataSet.Clear()
                    ImportedDataSet.ReadXml(CatalogFilePath)
                    For f = 0 To ImportedDataSet.Tables("WebSites").Rows.Count - 1
                        d = CatalogDataSet.Tables("WebSites").NewRow()
                        d.Item("IEUrlFileName") = ImportedDataSet.Tables("WebSites").Rows(f).Item("IEUrlFileName")
                        d.Item("IEUrlPath") = ImportedDataSet.Tables("WebSites").Rows(f).Item("IEUrlPath")
                        d.Item("IEUrlInternetShortCut") = ImportedDataSet.Tables("WebSites").Rows(f).Item("IEUrlInternetShortCut")
                        d.Item("IEUrlFileDate") = ImportedDataSet.Tables("WebSites").Rows(f).Item("IEUrlFileDate")
                        CatalogDataSet.Tables("WebSites").Rows.Add(d)
                    Next
                    CatalogDataSet.AcceptChanges()
                    SearchWebPagesGrid.DataSource = CatalogDataSet.Tables("WebSites") 'Bind it to the Find Grid
                Catch ex As Exception

                End Try
            Else
                CatalogDataSet.Tables("WebSites").Clear()
                SearchWebPagesGrid.DataSource = CatalogDataSet.Tables("WebSites") 'Bind it to the Find Grid
            End If

            Me.Cursor = Cursors.Arrow

            Exit Sub

        End If

        Try
            ' The drive must be exactly two characters ending in a colon, such as "D:". Text like
            ' "D" or "D:\" is rejected, and the handler jumps to SkipIt1 without changing any
            ' state.
            If OrientationCombo.Text.Length = 2 And Strings.Right(OrientationCombo.Text, 1) = ":" Then
                DriveLetter = OrientationCombo.Text
            Else
                MsgBox("Invalid Drive Letter entered")
                GoTo SkipIt1
            End If
        Catch ex As Exception
            MsgBox("Invalid Drive Letter entered")
            GoTo SkipIt1
        End Try

        FoundCount = 0
        SearchAborted = False
        IsSearching = True
        SearchButton.Text = "Abort Search"

        ' Old rows are cleared and the grid is unbound before the scan, so results appear only
        ' when the finished scan binds the table again.
        CatalogDataSet.Tables("WebSites").Clear()
        SearchWebPagesGrid.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor
        StatusLine.Text = "Searching Drive " & DriveLetter & " for Web Sites..."
        a = Me
        a.ActiveControl = SearchWebPagesGrid

        ' The file is rewritten only when the scan found at least one shortcut and was not
        ' aborted. A scan that finds nothing leaves the old file on disk while the table stays
        ' empty.
        If ScanDriveForShortcuts(DriveLetter, "url", False) AndAlso Not SearchAborted Then
            Try
                StatusLine.Text = "Writing out " & FoundCount.ToString & " results..."
                If b.Length > 0 Then Kill(CatalogFilePath)
                ' IgnoreSchema writes the rows without an inline schema, which is why both loaders
                ' copy each row into the typed table instead of using the tables they read
                ' directly.
                CatalogDataSet.WriteXml(CatalogFilePath, XmlWriteMode.IgnoreSchema)
            Catch msge As Exception
                MsgBox(msge.ToString)
            End Try
        End If

        If Not SearchAborted Then
            ' The scanned drive is stored in the first row of the conversation table and sent to
            ' the data source through the adapter's SystemParameters mapping, so that row must
            ' already exist.
            SharedState.ConversationTable.Rows(0).BeginEdit()
            SharedState.ConversationTable.Rows(0)("LastWebPageSearchDrv") = DriveLetter
            SharedState.ConversationTable.Rows(0).EndEdit()
            SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")
            SearchWebPagesGrid.DataSource = CatalogDataSet.Tables("WebSites") 'Bind it to the Find Grid
            StatusLine.Text = "Complete, " & FoundCount.ToString & " results were found"
            IsSearching = False
            SearchButton.Text = "Refresh Web Addresses"
        Else
            StatusLine.Text = "Web Site search Aborted"
        End If

        Me.Cursor = Cursors.Arrow
SkipIt1:
    End Sub

    ''' <summary>
    ''' Checks that the drive path exists, sizes the progress bar to the drive's top-level
    ''' subfolders and runs the recursive scan. It returns True only when FoundCount is above zero
    ''' afterwards, whether or not the scan was aborted.
    ''' </summary>
    Private Function ScanDriveForShortcuts(ByVal strEntryPath As String, ByVal strFileSearchName As String, ByVal booConfirm As Boolean) As Boolean
        Dim a As Object = CreateObject("Scripting.FileSystemObject", "" + "")

        If Not (a.FolderExists(strEntryPath)) Then
            ScanDriveForShortcuts = False
            MsgBox("The path you entered is invalid.")
        Else

            LoadProgressBar.Value = 0
            LoadProgressBar.Visible = True
            LabelNinth.Visible = False

            ' Maximum is the number of immediate subfolders because ScanFolderForShortcuts
            ' advances the bar once for each finished top-level subfolder; a root with 12 folders
            ' fills the bar in 12 steps.
            LoadProgressBar.Maximum = a.GetFolder(strEntryPath & "\").SubFolders.Count

            ' The root path is passed without a trailing backslash, for example "D:", and the
            ' recursion appends "\" and a folder name, giving paths such as "D:\Users".
            ScanFolderForShortcuts(a.GetFolder(strEntryPath & "\"), strEntryPath, ShortcutExtension, booConfirm)

            a = Nothing

            LoadProgressBar.Value = 0
            LoadProgressBar.Visible = False
            LabelNinth.Visible = True

            If FoundCount > 0 Then
                ScanDriveForShortcuts = True
            Else
                ScanDriveForShortcuts = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Scans one folder, then recurses into each subfolder, adding a WebSites row for every file
    ''' whose last four characters match fileExtension regardless of case. The returned string is c,
    ''' which is set to the current path when a match is found here and is overwritten by each
    ''' subfolder call's result.
    ''' </summary>
    Function ScanFolderForShortcuts(ByVal Folder As Object, ByVal strCurrentPath As String, ByVal fileExtension As String, ByVal booConfirm As Boolean) As String
        Dim a As Integer = 1, b As System.Object, c As String = "", d As System.Object
        Dim e As DataRow
        Dim f As String

        'Here we are checking the files in the current folder
        If Dir(strCurrentPath & "\*.url") <> Nothing Then
            For Each b In Folder.Files
                ' The status line is rewritten only when the folder changes or a match is found,
                ' not for every file.
                If LastExaminedFolder <> strCurrentPath Then
                    LastExaminedFolder = strCurrentPath
                    StatusLine.Text = "Found: " & FoundCount.ToString & ", Examining folder: " & strCurrentPath
                End If
                ' Pumps the message queue for each file, so the form repaints and an Abort click
                ' can set SearchAborted mid-scan. The abort has reloaded the catalog, so no more
                ' of this folder's files are added to it.
                System.Windows.Forms.Application.DoEvents()
                If SearchAborted = True Then Exit For
                ' Only the last four characters are compared, so fileExtension must be four
                ' characters long to match anything; "Home.URL" matches ".url".
                If LCase(Strings.Right(b.Name, 4)) = LCase(fileExtension) Then
                    FoundCount = FoundCount + 1
                    StatusLine.Text = "Found: " & FoundCount.ToString & ", Examining folder: " & strCurrentPath
                    c = strCurrentPath
                    e = CatalogDataSet.Tables("WebSites").NewRow
                    ' Dropping the last four characters turns "Home.url" into the title "Home".
                    e.Item("IEUrlFileName") = Strings.Left(b.Name, Len(b.Name) - 4)
                    e.Item("IEUrlPath") = strCurrentPath
                    e.Item("IEUrlFileDate") = CDate(b.DateCreated).ToUniversalTime()
                    Try
                        '**********************************************************************************
                        'Parsing the file starts here
                        '**********************************************************************************
                        FileOpen(a, strCurrentPath & "\" & b.Name, OpenMode.Input)
                        Do Until EOF(a)
                            f = LineInput(a)
                            ' Only the line right after the [InternetShortcut] header is taken as
                            ' the address, and its first four characters are removed, so "URL=x"
                            ' stores "x". An empty line there leaves the address empty.
                            If f = "[InternetShortcut]" Then
                                f = LineInput(a)
                                If Len(f) > 0 Then
                                    f = Strings.Right(f, f.Length - 4)
                                    e.Item("IEUrlInternetShortCut") = f
                                End If
                            End If
                        Loop
                        FileClose(a)
                        '**********************************************************************************
                        'Parsing the file ends here
                        '**********************************************************************************
                    Catch ex As Exception
                        ' On a read error the file is closed, with any error from closing ignored,
                        ' and the user is told. The row is still added below, without a web
                        ' address.
                        Try
                            FileClose(a)
                        Catch
                        End Try
                        MsgBox("Error opening URL file: " & strCurrentPath & "\" & b.Name & vbCrLf & ex.Message)
                    End Try

                    CatalogDataSet.Tables("WebSites").Rows.Add(e)
                End If
            Next
        End If
        System.Windows.Forms.Application.DoEvents()
        ' An error while walking subfolders, such as a folder that cannot be listed, ends this
        ' folder's subfolder loop without a message. The scan then continues with the parent's
        ' next subfolder.
        Try
            'Here we are checking the subfolders of the current folder
            If SearchAborted <> True Then
                For Each d In Folder.SubFolders
                    ' FolderDepth is raised around each recursive call so a call knows how deep it
                    ' is. If FolderDepth is zero when the scan starts, the top-level subfolders
                    ' run at depth 1.
                    FolderDepth = FolderDepth + 1
                    'Check Subfolders of the Folder that was just examined
                    c = ScanFolderForShortcuts(d, strCurrentPath & "\" & d.Name, fileExtension, booConfirm)
                    FolderDepth = FolderDepth - 1
                    If SearchAborted = True Then Exit For
                Next
            End If
        Catch
        End Try

        ' Advances the progress bar once for each finished top-level subfolder, matching the
        ' Maximum set in ScanDriveForShortcuts.
        If FolderDepth = 1 Then
            LoadProgressBar.Increment(1)
        End If

        ScanFolderForShortcuts = c
    End Function

    ''' <summary>
    ''' Builds the empty WebSites table: three string columns for title, folder and address, then a
    ''' DateTime column for the file's creation date.
    ''' </summary>
    Function CreateWebSitesTable(ByVal tblName As String) As DataTable
        '**********************************************************************************
        'Creating the URLShortCut Catalog starts here
        '**********************************************************************************
        Dim dTable As New DataTable(tblName)
        Dim Column1 As New DataColumn("IEUrlFileName", Type.GetType("System.String"))
        Dim Column2 As New DataColumn("IEUrlPath", Type.GetType("System.String"))
        Dim Column3 As New DataColumn("IEUrlInternetShortCut", Type.GetType("System.String"))
        Dim Column4 As New DataColumn("IEUrlFileDate", Type.GetType("System.DateTime"))
        dTable.Columns.Add(Column1)
        dTable.Columns.Add(Column2)
        dTable.Columns.Add(Column3)
        dTable.Columns.Add(Column4)
        Return dTable
        '**********************************************************************************
        'Creating the URLShortCut Catalog ends here
        '**********************************************************************************
    End Function


    ''' <summary>
    ''' Sets how SearchWebPagesGrid shows the WebSites table. The style takes effect only while the
    ''' bound table's name matches MappingName, which is the name CreateWebSitesTable is given.
    ''' </summary>
    Private Sub ConfigureWebPagesGridStyle()
        Dim a As New DataGridTableStyle
        Dim b As DataGridTextBoxColumn
        Dim c As DataGridTextBoxColumn
        Dim d As DataGridTextBoxColumn
        Dim f As DataGridTextBoxColumn

        a.MappingName = "WebSites"
        b = New DataGridTextBoxColumn
        b.MappingName = "IEUrlFileName"
        b.Width = 715
        b.HeaderText = "Favorites Title"
        ' A single space makes null cells look blank instead of showing the grid's default null
        ' text.
        b.NullText = " "
        a.GridColumnStyles.Add(b)

        c = New DataGridTextBoxColumn
        c.MappingName = "IEUrlPath"
        c.Width = 625
        c.HeaderText = "In Folder"
        c.NullText = " "
        a.GridColumnStyles.Add(c)

        d = New DataGridTextBoxColumn
        d.MappingName = "IEUrlFileDate"
        d.Width = 90
        d.HeaderText = "Date Added"
        d.NullText = ""
        ' The stored UTC date is shown as abbreviated month, two-digit day and four-digit year,
        ' without conversion back to local time.
        d.Format = "MMM dd, yyyy"
        a.GridColumnStyles.Add(d)

        f = New DataGridTextBoxColumn
        f.MappingName = "IEUrlInternetShortCut"
        f.Width = 715
        f.HeaderText = "Web Address"
        f.NullText = " "
        a.GridColumnStyles.Add(f)

        a.RowHeadersVisible = True
        a.AlternatingBackColor = System.Drawing.Color.LightCyan
        SearchWebPagesGrid.TableStyles.Add(a)

        ' Catalog rows can be viewed and selected but not edited in the grid.
        SearchWebPagesGrid.ReadOnly = True


        SearchWebPagesGrid.SelectionEnabled = True

    End Sub
End Class
