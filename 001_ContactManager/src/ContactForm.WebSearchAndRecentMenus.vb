Option Explicit On 
Imports System.Data.OleDb

Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    Protected Sub DbGrdSearchWebPages_Scroll(ByVal sender As Object, _
                                             ByVal e As EventArgs) Handles SearchWebPagesGrid.Scroll
        ' The grid keeps focus only while its current row is selected. Otherwise focus returns to
        ' the search box.
        If sender.IsSelected(sender.CurrentRowIndex) Then
            sender.Select(sender.CurrentRowIndex)
            sender.Focus()
        Else
            SearchTextBox3.Focus()
        End If
    End Sub

    Private Sub GridMouseDown(ByVal sender As Object, _
                              ByVal e As MouseEventArgs) Handles SearchWebPagesGrid.MouseDown

        ' Right clicks never open a site.
        If e.Button = MouseButtons.Right Then Exit Sub

        Dim hti As DataGrid.HitTestInfo
        hti = SearchWebPagesGrid.HitTest(New Point(e.X, e.Y))

        ' An empty or wholly filtered-out catalog has no row to open. DataSource is late bound and
        ' must expose DefaultView, the filtered rows the grid shows.
        If SearchWebPagesGrid.DataSource.DefaultView.Count = 0 Then Exit Sub

        ' Clicks on headers or resize borders only select or resize, and a click below the last
        ' row meets no row: none of them must open a site.
        Select Case hti.Type
            Case DataGrid.HitTestType.RowHeader
                Exit Sub
            Case DataGrid.HitTestType.ColumnHeader
                Exit Sub
            Case DataGrid.HitTestType.ColumnResize
                Exit Sub
            Case DataGrid.HitTestType.RowResize
                Exit Sub
            Case DataGrid.HitTestType.None
                Exit Sub
        End Select

        ' Moving the current cell first makes CurrentRowIndex point at the clicked row before the
        ' address is read.
        SearchWebPagesGrid.CurrentCell = New DataGridCell(hti.Row, hti.Column)
        ' Column 3 holds the web address, the column the "Web Address" sort selects. Process.Start
        ' hands it to the shell, which opens it with the default handler.
        Dim strTheFile As String = SearchWebPagesGrid.Item(SearchWebPagesGrid.CurrentRowIndex, 3)
        Helpers.ShellOpen(strTheFile)
        StatusLine.Text = "Web-Site Loaded"

    End Sub

    Private Sub WebSearchTextKeyPress(ByVal sender As Object, _
                                   ByVal e As KeyPressEventArgs) Handles SearchTextBox3.KeyPress
        ' Enter opens the current row's address. Handled stops the key from reaching the control's
        ' default processing.
        If e.KeyChar = vbCr Then
            e.Handled = True
            ' A search that matches nothing leaves no row to open.
            If SearchWebPagesGrid.DataSource.DefaultView.Count = 0 Then Exit Sub
            SearchWebPagesGrid.Select(SearchWebPagesGrid.CurrentCell.RowNumber)
            Dim strTheFile As String = SearchWebPagesGrid.Item(SearchWebPagesGrid.CurrentRowIndex, 3)
            Helpers.ShellOpen(strTheFile)
            StatusLine.Text = "Web-Site Loaded"
        ElseIf e.KeyChar = ChrW(Keys.Escape) Then
            ' Clearing the text raises TextChanged, which removes the filter.
            SearchTextBox3.Text = String.Empty
        End If
    End Sub

    Private Sub WebPagesGridKeyPress(ByVal sender As Object, _
                                   ByVal e As KeyPressEventArgs) Handles SearchWebPagesGrid.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
            ' A search that matches nothing leaves no row to open.
            If SearchWebPagesGrid.DataSource.DefaultView.Count = 0 Then Exit Sub
            SearchWebPagesGrid.Select(SearchWebPagesGrid.CurrentCell.RowNumber)
            Dim strTheFile As String = SearchWebPagesGrid.Item(SearchWebPagesGrid.CurrentRowIndex, 3)
            Helpers.ShellOpen(strTheFile)
            StatusLine.Text = "Web-Site Loaded"
        ElseIf e.KeyChar = ChrW(Keys.Escape) Then
            SearchTextBox3.Text = String.Empty
        End If
    End Sub

    Private Sub ApplySearchFilter(ByVal sender As Object, _
                                  ByVal e As EventArgs) Handles SortOrderCombo.SelectedIndexChanged

        Dim intSortColumn As Integer

        ' There is nothing to filter before the catalog is loaded or when it has no rows.
        If CatalogDataSet.Tables("WebSites") Is Nothing Then Exit Sub
        If CatalogDataSet.Tables("WebSites").Rows.Count = 0 Then Exit Sub

        Try
            Select Case SortOrderCombo.Text
                Case "Favorites Title"
                    ' Like with * on both sides matches the text anywhere in the field. Example:
                    ' typing abc gives "IEUrlFileName Like '*abc*'".
                    CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlFileName Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                    CatalogDataSet.Tables("WebSites").DefaultView.Sort = "IEUrlFileName"
                    intSortColumn = 0
                Case "In Folder"
                    CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlPath Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                    CatalogDataSet.Tables("WebSites").DefaultView.Sort = "IEUrlPath"
                    intSortColumn = 1
                Case "Web Address"
                    CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlInternetShortCut Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                    CatalogDataSet.Tables("WebSites").DefaultView.Sort = "IEUrlInternetShortCut"
                    intSortColumn = 3
            End Select
        Catch
            ' RowFilter throws on an expression it cannot parse. The last typed character is
            ' reported as the likely cause, and the previous filter and sort stay in force.
            StatusLine.Text = "Illegal character(s) in search: '" & Strings.Right(SearchTextBox3.Text, 1) & "'"
            Exit Sub
        End Try
        ' Keeps the current row but moves the cursor to the column being sorted.
        SearchWebPagesGrid.CurrentCell = New DataGridCell(SearchWebPagesGrid.CurrentRowIndex, intSortColumn)
        CatalogDataSet.Tables("WebSites").DefaultView.ApplyDefaultSort = True
        ' The 0 and 1 cases test rows visible in the grid. The larger count comes from the view.
        If SearchWebPagesGrid.VisibleRowCount = 0 Then
            StatusLine.Text = "No Web Sites found"
        ElseIf SearchWebPagesGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Web Site found"
        Else
            StatusLine.Text = CatalogDataSet.Tables("WebSites").DefaultView.Count.ToString & " Web Sites found"
        End If
        ' Focus goes back to the search box so typing can continue after a sort choice.
        Me.ActiveControl = SearchTextBox3
    End Sub

    Private Sub ApplySearchOnTextChanged(ByVal sender As Object, _
                                         ByVal e As EventArgs) Handles SearchTextBox3.TextChanged
        ' Empty text removes the filter and shows every row. The sort is left as it was.
        If Len(SearchTextBox3.Text) > 0 Then
            Try
                Select Case SortOrderCombo.Text
                    Case "Favorites Title"
                        CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlFileName Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                    Case "In Folder"
                        CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlPath Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                    Case "Web Address"
                        CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = "IEUrlInternetShortCut Like '*" & Helpers.EscapeSqlLiteral(SearchTextBox3.Text) & "*'"
                End Select
            Catch
                StatusLine.Text = "Illegal character(s) in search: '" & Strings.Right(SearchTextBox3.Text, 1) & "'"
                Exit Sub
            End Try
        Else
            CatalogDataSet.Tables("WebSites").DefaultView.RowFilter = ""
        End If
        If SearchWebPagesGrid.VisibleRowCount = 0 Then
            StatusLine.Text = "No Web Sites found"
        ElseIf SearchWebPagesGrid.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Web Site"
        Else
            StatusLine.Text = CatalogDataSet.Tables("WebSites").DefaultView.Count.ToString & " Web Sites found"
        End If
    End Sub

    Private Sub RemoveSelectedLink(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles mnuContextWebSearchUrlRemove.Click

        ' A search that matches nothing leaves no link to remove.
        If SearchWebPagesGrid.VisibleRowCount = 0 Then Exit Sub
        If MessageBox.Show("Are you sure you want to Remove the selected link?", _
                                           "Remove Link", MessageBoxButtons.YesNo) = DialogResult.No Then Exit Sub

        ' Dir returns an empty string when the catalog file does not exist, so Kill only runs on a
        ' file that is there.
        Dim strFirstFile As String = Dir(CatalogFilePath)
        ' Title and folder are read before the row is deleted because they locate the .url file
        ' removed at the end. Example: folder C:\Fav and title News give C:\Fav\News.url.
        Dim strFavoritesTitle As String = SearchWebPagesGrid.Item( _
                                                               SearchWebPagesGrid.CurrentRowIndex, 0)
        Dim strFolder As String = SearchWebPagesGrid.Item( _
                                                       SearchWebPagesGrid.CurrentRowIndex, 1)

        SearchWebPagesGrid.Select(SearchWebPagesGrid.CurrentCell.RowNumber)
        ' Doubling single quotes keeps a title containing an apostrophe from breaking the Select
        ' expression. Only the first matching row is removed.
        Dim dtrFavorites() As DataRow = CatalogDataSet.Tables(_userName).Select( _
                                                    "IEUrlFileName = '" & _
                                                    Replace(CStr(SearchWebPagesGrid.Item( _
                                                        SearchWebPagesGrid.CurrentRowIndex, 0)), "'", "''") & "'")
        Dim dtrFavorite As DataRow = Nothing
        If dtrFavorites.Length > 0 Then dtrFavorite = dtrFavorites(0)

        If Not dtrFavorite Is Nothing Then
            Me.Cursor = Cursors.WaitCursor
            ' Delete marks the row, and WriteXml leaves deleted rows out, so the rewritten catalog
            ' no longer lists it. IgnoreSchema writes the data only.
            dtrFavorite.Delete()

            Try
                StatusLine.Text = "Refreshing Favorites Catalog..."
                If strFirstFile.Length > 0 Then Kill(CatalogFilePath)
                CatalogDataSet.WriteXml(CatalogFilePath, XmlWriteMode.IgnoreSchema)
            Catch exc As Exception
                MsgBox(exc.ToString)
            End Try

            Me.Cursor = Cursors.Arrow
        End If

        ' The .url file is removed whether or not a catalog row matched.
        If Dir(strFolder & "\" & strFavoritesTitle & ".url").Length > 0 Then
            Kill(strFolder & "\" & strFavoritesTitle & ".url")
        End If

        StatusLine.Text = ""

    End Sub

    ''' <summary>
    ''' Copies column 3, which holds the web address.
    ''' </summary>
    Private Sub CopyUrlToClipboard(ByVal sender As Object, _
                                   ByVal e As EventArgs) Handles mnuContextWebSearchUrlCopy.Click

        'Put some Data in DataObject 

        ' A search that matches nothing leaves no address to copy.
        If SearchWebPagesGrid.VisibleRowCount = 0 Then Exit Sub
        Clipboard.SetDataObject(SearchWebPagesGrid.Item( _
                                        SearchWebPagesGrid.CurrentRowIndex, 3))
        StatusLine.Text = "The URL was copied to the Windows ClipBoard."

    End Sub

    ''' <summary>
    ''' Builds the Most Recently Used menu display
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RebuildContactMenu(ByVal booInit As Boolean)

        ' Remove any previously added recently used menu items
        Dim intStartIndex As Integer
        ' The loop bound is read once at entry, so removing item 0 Count times clears the menu
        ' even though Count shrinks.
        If FileMenuOpenItem.MenuItems.Count > 0 Then
            For intStartIndex = 1 To FileMenuOpenItem.MenuItems.Count
                FileMenuOpenItem.MenuItems.RemoveAt(0)
            Next intStartIndex
        End If

        Dim i As Int32
        ' Reload Most Recently used menu items, but only add a maximum of 10
        Dim booOneFound As Boolean
        Dim drwMRU As DataRow
        ' The table must hold at least 10 rows, filled or not, or Rows(i - 1) throws. A row whose
        ' DateTimeStamp is DBNull is an empty slot.
        For i = 1 To 10
            Dim objItem As MenuItem

            ' Get the next MRU Row
            drwMRU = SharedState.RateDataSet.Tables("MRUContacts").Rows(i - 1)

            ' Skip over empty rows
            If drwMRU("DateTimeStamp") Is DBNull.Value Then Continue For

            FileMenuOpenItem.MenuItems.Add(CStr(i - 1))

            objItem = FileMenuOpenItem.MenuItems(i - 1)
            ' The leading "&" makes the digit a keyboard mnemonic, so "&3 " plus the name lets the
            ' user press 3 to pick it.
            objItem.Text = "&" & (i - 1) & " " & drwMRU("ContactName")

            ' Make this menu item visible, and add it to the array of menu items
            FileMenuOpenItem.MenuItems(i - 1).Visible = True
            ' The ID goes into slot i, one above the menu item index i - 1, because the click
            ' handler reads _contactIdList(sender.Index + 1). Slot 0 is never filled. Example:
            ' table row 0 becomes item "&0 ..." and its ID sits in _contactIdList(1).
            ReDim Preserve _contactIdList(i)
            _contactIdList(i) = drwMRU("Contact_ID")

            ' Add a Click method handlers for each menu item
            AddHandler FileMenuOpenItem.MenuItems(i - 1).Click, AddressOf ContactMenuItemClick

            ' Set the default check mark if the user manually pressed Load Most Recently Used Contact
            If Not booInit AndAlso drwMRU("IsChecked") Then
                FileMenuOpenItem.MenuItems(i - 1).Checked = True
            End If
            booOneFound = True

        Next i

        ' With no filled slot the menu is disabled rather than shown empty.
        If Not booOneFound Then
            FileMenuOpenItem.Enabled = False
        Else
            FileMenuOpenItem.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Handle a click on the Most Recently Used Menu items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContactMenuItemClick(ByVal sender As Object, _
                                     ByVal e As EventArgs) Handles FileMenuOpenItem.Click

        Dim x As Int32
        For x = 0 To FileMenuOpenItem.MenuItems.Count - 1
            FileMenuOpenItem.MenuItems(x).Checked = False
        Next

        If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks

        StatusLine.Text = "Loading Contact..."
        ' Reads one slot above the item index, matching the offset used when the menu was built.
        LoadContact(_contactIdList(sender.Index + 1))
        sender.Checked = True
        UpdateContactMru(SharedState.StopTicks, "", True)
        StatusLine.Text = "Contact Loaded"
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage

        StatusLine.Text = "Contact Loaded"

    End Sub

    ''' <summary>
    ''' Mark the latest Most Recently Used
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateContactMru(ByVal lngContact_ID As Long, _
                                 ByVal strContactName As String, _
                                 ByVal booUpdateCheckMarkOnly As Boolean)
        Dim drwMRU As DataRow
        Dim intTotalCount As Integer
        Dim booFound As Boolean
        Dim i As Int32

        ' Check-mark mode edits all 10 slots, empty ones too, and returns before the reload, so
        ' stamps and menu order stay as they were.
        If booUpdateCheckMarkOnly Then
            For i = 1 To 10
                ' Get the next MRU Row
                drwMRU = SharedState.RateDataSet.Tables("MRUContacts").Rows(i - 1)

                drwMRU.BeginEdit()
                drwMRU("IsChecked") = False
                If drwMRU("Contact_ID") = lngContact_ID Then drwMRU("IsChecked") = True
                drwMRU.EndEdit()
                ' Each row is written back as soon as it is edited, so a failure partway leaves
                ' the earlier slots already saved.
                SharedState.RateAdapter.Update(SharedState.RateDataSet, "MRUContacts")
            Next i
            Exit Sub
        End If

        ' Find the next available empty slot
        For i = 1 To 10
            ' Get the next MRU Row
            drwMRU = SharedState.RateDataSet.Tables("MRUContacts").Rows(i - 1)

            ' Skip over empty rows
            If drwMRU("DateTimeStamp") Is DBNull.Value Then Continue For

            drwMRU.BeginEdit()
            If drwMRU("Contact_ID") = lngContact_ID Then
                drwMRU("IsChecked") = True
                ' A fresh stamp moves this contact to the top once the table is reloaded in
                ' DateTimeStamp DESC order.
                drwMRU("DateTimeStamp") = Now
                booFound = True
            Else
                drwMRU("IsChecked") = False
            End If
            drwMRU.EndEdit()
            SharedState.RateAdapter.Update(SharedState.RateDataSet, "MRUContacts")
            intTotalCount += 1

        Next i

        If Not booFound Then
            ' A new contact takes the slot after the last filled one. With all 10 filled it
            ' overwrites Rows(9), which holds the oldest stamp after the DateTimeStamp DESC
            ' reload. Example: 4 filled rows put the new entry in Rows(4). Rows(intTotalCount) is
            ' the next free slot only while filled rows come before empty ones.
            If intTotalCount = 10 Then
                drwMRU = SharedState.RateDataSet.Tables("MRUContacts").Rows(9)
            Else
                drwMRU = SharedState.RateDataSet.Tables("MRUContacts").Rows(intTotalCount)
            End If
            drwMRU.BeginEdit()
            drwMRU("Contact_ID") = lngContact_ID
            drwMRU("ContactName") = strContactName
            drwMRU("IsChecked") = True
            drwMRU("DateTimeStamp") = Now
            drwMRU.EndEdit()
            SharedState.RateAdapter.Update(SharedState.RateDataSet, "MRUContacts")
        End If

        ' To force a resort, let's refill the adapter
        Dim strMRUSQL As String = "SELECT * FROM MRUContacts ORDER BY DateTimeStamp DESC"
        ' Create a DataAdapter object and a Connection Object, passing in the
        ' SQL statement and DbConn.
        SharedState.RateAdapter = New System.Data.OleDb.OleDbDataAdapter(strMRUSQL, SharedState.RepairConnection)

        ' Create a CommandBuilder object to auto-generate SQL statements for
        ' updating, inserting, and deleting rows in the DataSet and the underlying
        ' data source.  In order to generate the SQL statements, we also supply
        ' the DataAdapter with a SELECT statement.  This SELECT statement will be
        ' used as the basis for the auto-generated SQL statements.
        SharedState.RateCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(SharedState.RateAdapter)

        ' Create the dynamic SQL syntax for updating rows in a data source
        SharedState.RateAdapter.UpdateCommand = SharedState.RateCommandBuilder.GetUpdateCommand

        ' Create a new DataSet object.
        SharedState.RateDataSet = New DataSet()

        'Fill the MRUContacts DataSet.
        SharedState.RateAdapter.Fill(SharedState.RateDataSet, "MRUContacts")

        ' Build the menu once more to reflect the latest sort order
        RebuildContactMenu(False)

    End Sub ' UpdateContactMru

    ''' <summary>
    ''' Builds the Most Recently Used menu display
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RebuildBusinessMenu(ByVal booInit As Boolean)

        ' Remove any previously added recently used menu items
        Dim intStartIndex As Integer
        If FileMenuSaveItem.MenuItems.Count > 0 Then
            For intStartIndex = 1 To FileMenuSaveItem.MenuItems.Count
                FileMenuSaveItem.MenuItems.RemoveAt(0)
            Next intStartIndex
        End If

        ' Reload Most Recently used menu items, but only add a maximum of 10
        Dim booOneFound As Boolean
        Dim i As Int32
        Dim drwMRU As DataRow
        For i = 1 To 10
            Dim objItem As MenuItem

            ' Get the next MRU Row
            drwMRU = SharedState.UserDataSet.Tables("MRUBusinesses").Rows(i - 1)

            ' Skip over empty rows
            If drwMRU("DateTimeStamp") Is DBNull.Value Then Continue For

            FileMenuSaveItem.MenuItems.Add(CStr(i - 1))

            objItem = FileMenuSaveItem.MenuItems(i - 1)
            objItem.Text = "&" & (i - 1) & " " & drwMRU("BusinessName")

            ' Make this menu item visible, and add it to the array of menu items
            FileMenuSaveItem.MenuItems(i - 1).Visible = True
            ReDim Preserve _businessIdList(i)
            _businessIdList(i) = drwMRU("Contact_ID")

            ' Add a Click method handlers for each menu item
            AddHandler FileMenuSaveItem.MenuItems(i - 1).Click, _
                       AddressOf BusinessMenuItemClick

            ' Set the default check mark if the user manually pressed Load Most Recently Used Contact
            If Not booInit AndAlso drwMRU("IsChecked") Then
                FileMenuSaveItem.MenuItems(i - 1).Checked = True
            End If
            booOneFound = True
        Next i

        If Not booOneFound Then
            FileMenuSaveItem.Enabled = False
        Else
            FileMenuSaveItem.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Handle a click on the Most Recently Used Menu items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BusinessMenuItemClick(ByVal sender As Object, _
                                      ByVal e As EventArgs) Handles FileMenuSaveItem.Click

        Dim x As Int32
        For x = 0 To FileMenuSaveItem.MenuItems.Count - 1
            FileMenuSaveItem.MenuItems(x).Checked = False
        Next

        If SharedState.StopTicks > 0 Then SharedState.PauseTicks = SharedState.StopTicks

        StatusLine.Text = "Loading Business Contact..."
        ' Same offset as the contact list: the ID sits one slot above the item index.
        LoadContact(_businessIdList(sender.Index + 1))
        sender.Checked = True
        UpdateBusinessMru(SharedState.StopTicks, "", True)
        MainTabs.SelectedTab = GeneralPage
        ListTabs.SelectedTab = SitesPage
        StatusLine.Text = "Business Contact Loaded"

    End Sub

    ''' <summary>
    ''' Mark the latest Most Recently Used
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateBusinessMru(ByVal lngContact_ID As Long, _
                                  ByVal strBusinessName As String, _
                                  ByVal booUpdateCheckMarkOnly As Boolean)
        Dim drwMRU As DataRow
        Dim intTotalCount As Integer
        Dim booFound As Boolean
        Dim i As Int32

        If booUpdateCheckMarkOnly Then
            For i = 1 To 10
                ' Get the next MRU Row
                drwMRU = SharedState.UserDataSet.Tables("MRUBusinesses").Rows(i - 1)

                drwMRU.BeginEdit()
                drwMRU("IsChecked") = False
                If drwMRU("Contact_ID") = lngContact_ID Then drwMRU("IsChecked") = True
                drwMRU.EndEdit()
                SharedState.UserAdapter.Update(SharedState.UserDataSet, "MRUBusinesses")
            Next i
            Exit Sub
        End If

        ' Find the next available empty slot
        For i = 1 To 10
            ' Get the next MRU Row
            drwMRU = SharedState.UserDataSet.Tables("MRUBusinesses").Rows(i - 1)

            ' Skip over empty rows
            If drwMRU("DateTimeStamp") Is DBNull.Value Then Continue For

            drwMRU.BeginEdit()
            If drwMRU("Contact_ID") = lngContact_ID Then
                drwMRU("IsChecked") = True
                drwMRU("DateTimeStamp") = Now
                booFound = True
            Else
                drwMRU("IsChecked") = False
            End If
            drwMRU.EndEdit()
            SharedState.UserAdapter.Update(SharedState.UserDataSet, "MRUBusinesses")
            intTotalCount += 1

        Next i

        If Not booFound Then
            ' Same slot rule as the contact list: the next free row, or Rows(9) once all 10 are
            ' filled.
            If intTotalCount = 10 Then
                drwMRU = SharedState.UserDataSet.Tables("MRUBusinesses").Rows(9)
            Else
                drwMRU = SharedState.UserDataSet.Tables("MRUBusinesses").Rows(intTotalCount)
            End If
            drwMRU.BeginEdit()
            drwMRU("Contact_ID") = lngContact_ID
            drwMRU("BusinessName") = strBusinessName
            drwMRU("IsChecked") = True
            drwMRU("DateTimeStamp") = Now
            drwMRU.EndEdit()
            SharedState.UserAdapter.Update(SharedState.UserDataSet, "MRUBusinesses")
        End If

        ' To force a resort, let's refill the adapter
        Dim strMRUSQL As String = "SELECT * FROM MRUBusinesses ORDER BY DateTimeStamp DESC"
        ' Create a DataAdapter object and a Connection Object, passing in the
        ' SQL statement and DbConn.
        SharedState.UserAdapter = New System.Data.OleDb.OleDbDataAdapter(strMRUSQL, SharedState.RepairConnection)

        ' Create a CommandBuilder object to auto-generate SQL statements for
        ' updating, inserting, and deleting rows in the DataSet and the underlying
        ' data source.  In order to generate the SQL statements, we also supply
        ' the DataAdapter with a SELECT statement.  This SELECT statement will be
        ' used as the basis for the auto-generated SQL statements.
        SharedState.UserCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(SharedState.UserAdapter)

        ' Create the dynamic SQL syntax for updating rows in a data source
        SharedState.UserAdapter.UpdateCommand = SharedState.UserCommandBuilder.GetUpdateCommand

        ' Create a new DataSet object.
        SharedState.UserDataSet = New DataSet()

        'Fill the MRUBusinesses DataSet.
        SharedState.UserAdapter.Fill(SharedState.UserDataSet, "MRUBusinesses")

        ' Build the menu once more to reflect the latest sort order
        RebuildBusinessMenu(False)

    End Sub ' UpdateBusinessMru

End Class
