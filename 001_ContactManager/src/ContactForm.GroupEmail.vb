' Runs a group-email panel with three grids. Clicking a contact in the filtered find grid copies
' that contact's display name and address into the Cc or the Bcc recipient table, depending on the
' selected tab. Clicking a row in a recipient grid removes it, and the send action turns both
' tables into a mailto URI that it passes to the shell. The find grid's rows come from a prefix
' RowFilter and a Sort on the DefaultView of FilteredRecipientsData, driven by SubjectTextBox and
' AccountCombo. CcDataSet and BccDataSet are shared by every handler here and are matched by
' EmailAddress. Each add, remove and clear path resets the enabled state of AddCcButton,
' AddBccButton and FindRecipientsButton from the row counts of both tables.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A row-header click only makes that row current and focuses the grid. A cell click also
    ''' builds a recipient from columns 0–3 and adds it to the list chosen by the selected tab.
    ''' Header and resize clicks do nothing.
    ''' </summary>
    Private Sub FindGridMouseDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles FindRecipientsGrid.MouseDown

        Dim hti As DataGrid.HitTestInfo

        'create a Point using the coordinates of the event
        ' of the MouseDown arguements.
        Dim pt As New System.Drawing.Point(e.X, e.Y)

        'send the Point to the HitTest method which
        ' returns the HitTestInfo corresponding to this
        'Point.
        hti = Me.FindRecipientsGrid.HitTest(pt)

        ' Returns before hti.Row is used when the grid shows no rows. DataSource is read
        ' late-bound, so it must expose DefaultView, the filtered rows the grid shows.
        If FindRecipientsGrid.DataSource.DefaultView.Count = 0 Then Exit Sub

        If hti.Type = DataGrid.HitTestType.RowHeader Then
            FindRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)
            FindRecipientsGrid.Focus()

        ElseIf hti.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.ColumnResize Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.Cell Then
            ' Column 0 is forced so that CurrentRowIndex, read on the next lines, is the clicked
            ' row whatever column was hit.
            FindRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)

            ' Columns are read by position as first name, surname, email and club. Concatenating
            ' onto "" turns each cell's object value into a String.
            Dim firstname As String = "" & FindRecipientsGrid.Item(FindRecipientsGrid.CurrentRowIndex, 0)
            Dim surname As String = "" & FindRecipientsGrid.Item(FindRecipientsGrid.CurrentRowIndex, 1)
            Dim email As String = "" & FindRecipientsGrid.Item(FindRecipientsGrid.CurrentRowIndex, 2)
            Dim club As String = "" & FindRecipientsGrid.Item(FindRecipientsGrid.CurrentRowIndex, 3)

            ' Example: "Ann", "Lee", club "Rovers" gives "Ann Lee (Rovers)". An empty first name
            ' and club give just "Lee".
            Dim name As String = _
                IIf(firstname.Length > 0, firstname & " ", "") & surname _
                & IIf(club.Length > 0, " (" & club & ")", "")

            ' param holds the name, then the address. Rows.Find below takes param(1) as its key,
            ' so the table it searches must have the address as its primary key.
            Dim param(1) As Object
            param(0) = name
            param(1) = email
            Dim rec As Data.DataRow

            ' Only the two tabs below do anything; any other selected tab leaves the click without
            ' effect.
            Select Case ComposeTabs.SelectedTab.Name
                Case Me.ComposeTab.Name
                    ' An address is added to Cc only if it is not already in the Bcc table, so
                    ' this path never puts one address in both lists.
                    rec = BccDataSet.Tables("EmailBccRecipients").Rows.Find(param(1))
                    If rec Is Nothing Then
                        Try
                            ' Any exception from the add, such as a second row with the same key
                            ' in the Cc table, is reported as the recipient already existing.
                            Helpers.AddRowToTable(CcDataSet, "EmailCcRecipients", param)
                            StatusLine.Text = "Added " & name & " to the list of Cc Email Recipients"
                            ' After a successful add at least one list has a row, so all three
                            ' buttons are enabled.
                            Me.AddBccButton.Enabled = True
                            Me.AddCcButton.Enabled = True
                            Me.FindRecipientsButton.Enabled = True
                        Catch
                            StatusLine.Text = "Recipient " & CStr(param(0)) & " (" & CStr(param(1)) & ") already exists"
                        End Try
                    Else
                        StatusLine.Text = "Recipient " & CStr(param(0)) & " (" & _
                            CStr(param(1)) & ") already exists in Bcc"
                    End If

                ' Mirror of the Cc case: the address goes to Bcc only if the Cc table does not
                ' already hold it.
                Case Me.AttachmentsTab.Name
                    rec = CcDataSet.Tables("EmailCcRecipients").Rows.Find(param(1))
                    If rec Is Nothing Then
                        Try
                            Helpers.AddRowToTable(BccDataSet, "EmailBccRecipients", param)
                            StatusLine.Text = "Added " & name & " to the list of Bcc Email Recipients"
                            Me.AddBccButton.Enabled = True
                            Me.AddCcButton.Enabled = True
                            Me.FindRecipientsButton.Enabled = True
                        Catch
                            StatusLine.Text = "Recipient " & CStr(param(0)) & " (" & _
                                CStr(param(1)) & ") already exists"
                        End Try
                    Else
                        StatusLine.Text = "Recipient " & CStr(param(0)) & " (" & _
                            CStr(param(1)) & ") already exists in Cc"
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Focuses the grid first, then hands focus to the search box when the current row is not
    ''' selected.
    ''' </summary>
    Protected Sub DbGrdMultiEmailFindRecipients_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles FindRecipientsGrid.Scroll

        Me.FindRecipientsGrid.Focus()
        If Not Me.FindRecipientsGrid.IsSelected(Me.FindRecipientsGrid.CurrentRowIndex) Then
            Me.SubjectTextBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-column string table keyed on EmailAddress. The key is what lets Rows.Find look
    ''' a recipient up by address, and DataTable rejects a second row with the same address.
    ''' </summary>
    Public Function CreateBccRecipientsTable(ByVal tblName As String) As DataTable

        Dim tblMultiEmailRecipients As New Data.DataTable(tblName)

        Dim ColName As New Data.DataColumn("RecipientName")
        ColName.DataType = System.Type.GetType("System.String")
        tblMultiEmailRecipients.Columns.Add(ColName)

        Dim ColEmailAddress As New Data.DataColumn("EmailAddress")
        ColEmailAddress.DataType = System.Type.GetType("System.String")
        tblMultiEmailRecipients.Columns.Add(ColEmailAddress)

        'Primary key
        tblMultiEmailRecipients.PrimaryKey = New DataColumn() {tblMultiEmailRecipients.Columns("EmailAddress")}

        Return tblMultiEmailRecipients

    End Function

    ''' <summary>
    ''' Same schema as CreateBccRecipientsTable. Both must stay alike, because the removal code
    ''' passes column 1 by position as the key and the send code reads EmailAddress by name.
    ''' </summary>
    Public Function CreateCcRecipientsTable(ByVal tblName As String) As DataTable

        Dim tblMultiEmailRecipients As New Data.DataTable(tblName)

        Dim ColRecipientName As New Data.DataColumn("RecipientName")
        ColRecipientName.DataType = System.Type.GetType("System.String")
        tblMultiEmailRecipients.Columns.Add(ColRecipientName)

        Dim ColEmailAddress As New Data.DataColumn("EmailAddress")
        ColEmailAddress.DataType = System.Type.GetType("System.String")
        tblMultiEmailRecipients.Columns.Add(ColEmailAddress)

        'Primary key
        tblMultiEmailRecipients.PrimaryKey = New DataColumn() {tblMultiEmailRecipients.Columns("EmailAddress")}

        Return tblMultiEmailRecipients

    End Function

    ''' <summary>
    ''' A cell click deletes the clicked recipient from the Cc table, then recomputes the button
    ''' states.
    ''' </summary>
    Private Sub CcGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles CcRecipientsGrid.MouseDown

        Dim hti As DataGrid.HitTestInfo
        Dim ptt As New Point(e.X, e.Y)
        hti = Me.CcRecipientsGrid.HitTest(ptt)
        ' DataSource is read late-bound and must expose Rows. The method returns here, before
        ' hti.Row is used, when the list is empty.
        If CcRecipientsGrid.DataSource.Rows.Count = 0 Then Exit Sub

        If hti.Type = DataGrid.HitTestType.RowHeader Then
            CcRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)
            CcRecipientsGrid.Focus()
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.ColumnResize Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.Cell Then
            CcRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)
            ' Column 1 holds EmailAddress, the table's primary key, so DeleteRowByKey receives the
            ' row's key.
            Helpers.DeleteRowByKey(CcDataSet, "EmailCcRecipients", CcRecipientsGrid.Item(CcRecipientsGrid.CurrentRowIndex, 1))

            ' Emptying Cc disables AddBccButton and AddCcButton. FindRecipientsButton is disabled
            ' only when Bcc is empty too.
            If CcDataSet.Tables("EmailCcRecipients").Rows.Count < 1 Then
                Me.AddBccButton.Enabled = False
                Me.AddCcButton.Enabled = False
                If BccDataSet.Tables("EmailBccRecipients").Rows.Count < 1 Then
                    Me.FindRecipientsButton.Enabled = False
                End If
            Else
                Me.AddBccButton.Enabled = True
                Me.AddCcButton.Enabled = True
            End If
        End If
    End Sub

    Protected Sub DbGrdEmailCcRecipients_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles CcRecipientsGrid.Scroll
        Me.CcRecipientsGrid.Focus()
    End Sub

    ''' <summary>
    ''' Mirror of CcGridMouseDown for the Bcc table; it checks Cc before disabling
    ''' FindRecipientsButton.
    ''' </summary>
    Private Sub BccGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles BccRecipientsGrid.MouseDown

        Dim hti As DataGrid.HitTestInfo
        Dim ptt As New Point(e.X, e.Y)
        hti = Me.BccRecipientsGrid.HitTest(ptt)
        If BccRecipientsGrid.DataSource.Rows.Count = 0 Then Exit Sub

        If hti.Type = DataGrid.HitTestType.RowHeader Then
            BccRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)
            BccRecipientsGrid.Focus()
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.ColumnHeader Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.ColumnResize Then
            Exit Sub

        ElseIf hti.Type = DataGrid.HitTestType.Cell Then
            BccRecipientsGrid.CurrentCell = New DataGridCell(hti.Row, 0)
            Helpers.DeleteRowByKey(BccDataSet, "EmailBccRecipients", BccRecipientsGrid.Item(BccRecipientsGrid.CurrentRowIndex, 1))
            If BccDataSet.Tables("EmailBccRecipients").Rows.Count < 1 Then
                Me.AddBccButton.Enabled = False
                Me.AddCcButton.Enabled = False
                If CcDataSet.Tables("EmailCcRecipients").Rows.Count < 1 Then
                    Me.FindRecipientsButton.Enabled = False
                End If
            Else
                Me.AddBccButton.Enabled = True
                Me.AddCcButton.Enabled = True
            End If
        End If
    End Sub

    Protected Sub DbGrdEmailBccRecipients_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles BccRecipientsGrid.Scroll
        Me.BccRecipientsGrid.Focus()
    End Sub

    ''' <summary>
    ''' Bound to AddCcButton. After a Yes, it clears whichever list the selected tab stands for.
    ''' </summary>
    Private Sub ClearRecipientsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddCcButton.Click

        Dim rsp As DialogResult
        Select Case ComposeTabs.SelectedTab.Name
            Case Me.ComposeTab.Name
                rsp = MessageBox.Show("Clear the Recipient Cc List?", "Clear Recipient List", MessageBoxButtons.YesNo)
                If rsp = DialogResult.Yes Then
                    ' DataSet.Clear empties the rows of every table in the set but keeps the
                    ' tables, so later Tables("EmailCcRecipients") lookups still find them.
                    CcDataSet.Clear()
                    ' Buttons are disabled only when the other list is also empty. The Nothing
                    ' test short-circuits before its Tables lookup.
                    If BccDataSet Is Nothing OrElse BccDataSet.Tables("EmailBccRecipients").Rows.Count = 0 Then
                        Me.AddBccButton.Enabled = False
                        Me.AddCcButton.Enabled = False
                        Me.FindRecipientsButton.Enabled = False
                    End If
                End If
            Case Me.AttachmentsTab.Name
                rsp = MessageBox.Show("Clear the Recipient Bcc List?", "Clear Recipient List", MessageBoxButtons.YesNo)
                If rsp = DialogResult.Yes Then
                    BccDataSet.Clear()
                    If CcDataSet Is Nothing OrElse CcDataSet.Tables("EmailCcRecipients").Rows.Count = 0 Then
                        Me.AddBccButton.Enabled = False
                        Me.AddCcButton.Enabled = False
                        Me.FindRecipientsButton.Enabled = False
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Bound to FindRecipientsButton. The first Cc address becomes the To field, the remaining Cc
    ''' rows the CC field and the Bcc rows the BCC field, and the result is opened as a mailto URI.
    ''' </summary>
    Private Sub SendEmailClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindRecipientsButton.Click
        Dim d As Integer

        ' Make sure the Recipients list is not empty
        If CcDataSet.Tables("EmailCcRecipients").Rows.Count = 0 AndAlso _
                BccDataSet.Tables("EmailBccRecipients").Rows.Count = 0 Then
            MsgBox("No Contacts have been added to the Cc or Bcc lists" & vbCrLf & "Click " & _
                    "on the Contacts in the left panel to add Recipients")
            Exit Sub
        End If

        ' Feeds parameters into the System MAPI client
        Dim startInfo As New ProcessStartInfo
        Dim proc As Process

        ' Assignment of the Contacts in the Cc list
        Dim strRecipients As String = "&CC="

        ' Assignment of the Contacts in the Bcc list
        Dim strBcc As String = "&BCC="

        ' Create the first Recipient fromthe list of Cc contacts
        Dim strTo As String
        ' Example: Cc rows a, b, c give strTo = "a". The loop runs d = 2 to 3 and builds
        ' "&CC=b,c,", and Left trims it to "&CC=b,c".
        If CcDataSet.Tables("EmailCcRecipients").Rows.Count > 0 Then
            strTo = CcDataSet.Tables("EmailCcRecipients").Rows(0)("EmailAddress")

            ' Create the Cc Contact recipients excluding Contact 1 if more than 1 Contact is chosen
            If CcDataSet.Tables("EmailCcRecipients").Rows.Count > 1 Then
                For d = 2 To CcDataSet.Tables("EmailCcRecipients").Rows.Count
                    strRecipients = strRecipients & CcDataSet.Tables("EmailCcRecipients").Rows(d - 1)("EmailAddress")
                    ' Inside the loop d - 1 tops out at Count - 1, so a comma follows every
                    ' address and the Left call after the loop removes the last one.
                    If d - 1 <> CcDataSet.Tables("EmailCcRecipients").Rows.Count Then
                        strRecipients = strRecipients + ","
                    End If
                Next d
                strRecipients = Microsoft.VisualBasic.Left(strRecipients, strRecipients.Length - 1)
            End If
        End If

        ' Create the Bcc Contact recipients including Contact 1 if no Cc contacts exist
        If BccDataSet.Tables("EmailBccRecipients").Rows.Count > 0 Then
            ' With only Bcc recipients, the user may promote the first Bcc row to To. Setting d =
            ' 2 then skips that row in the loop below. Answering No ends the send.
            If CcDataSet.Tables("EmailCcRecipients").Rows.Count = 0 Then
                Dim rsp As DialogResult = MessageBox.Show("No Contacts have been added to the Cc list" & vbCrLf & _
                            "Do you want to use the first Contact in the Bcc list as the Primary Recipient?", _
                                    "Primary Recipient Alert", MessageBoxButtons.YesNo)
                If rsp = DialogResult.Yes Then
                    strTo = BccDataSet.Tables("EmailBccRecipients").Rows(0)("EmailAddress")
                    d = 2
                Else
                    MsgBox("You must add at least one Contact to the Cc Recipient list")
                    Exit Sub
                End If
            Else
                ' When Cc supplied the To address, every Bcc row, starting at row index 0, goes
                ' into BCC.
                d = 1
            End If

            ' Create the Bcc Recipients
            If BccDataSet.Tables("EmailBccRecipients").Rows.Count > 0 Then
                ' The loop starts at whatever d was set to above. Example: Bcc x, y with Cc empty
                ' and Yes gives strTo = "x" and d = 2, so strBcc becomes "&BCC=y," and then
                ' "&BCC=y".
                For d = d To BccDataSet.Tables("EmailBccRecipients").Rows.Count
                    strBcc = strBcc & BccDataSet.Tables("EmailBccRecipients").Rows(d - 1)("EmailAddress")
                    If d - 1 <> BccDataSet.Tables("EmailBccRecipients").Rows.Count Then
                        strBcc = strBcc + ","
                    End If
                Next d
                ' When the promoted row was the only Bcc row, the loop appends nothing, and this
                ' test keeps the prefix from being cut.
                If strBcc <> "&BCC=" Then strBcc = Microsoft.VisualBasic.Left(strBcc, strBcc.Length - 1)
            End If
        End If
        ' With an empty Bcc list, or one whose only row was promoted, this drops the bare parameter
        ' so the message carries no empty Bcc field.
        If strBcc = "&BCC=" Then strBcc = ""

        ' Assemble the fields for the System MAPI client
        Dim strStartProc As String = "mailto:" & strTo & "?Subject=<%20Enter%20your%20Subject%20>" & strRecipients & strBcc

        ' Example result: "mailto:a?Subject=<%20Enter%20your%20Subject%20>&CC=b,c&BCC=x,y".
        startInfo.FileName = strStartProc
        ' Shell execution lets the operating system open the mailto URI with its registered mail
        ' handler rather than treating it as a program path.
        startInfo.UseShellExecute = True
        proc = Helpers.ShellOpen(startInfo)
    End Sub

    ''' <summary>
    ''' Bound to AddBccButton. It deletes the current row of the grid for the selected tab, but only
    ''' when that row is selected, again keyed by column 1.
    ''' </summary>
    Private Sub RemoveRecipientClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddBccButton.Click

        Select Case ComposeTabs.SelectedTab.Name
            Case Me.ComposeTab.Name
                If CcRecipientsGrid.IsSelected(CcRecipientsGrid.CurrentRowIndex) Then
                    Helpers.DeleteRowByKey(CcDataSet, "EmailCcRecipients", CcRecipientsGrid.Item(CcRecipientsGrid.CurrentRowIndex, 1))
                    ' CurrentRowIndex of -1 after the delete means the grid has no rows left to
                    ' remove.
                    If Me.CcRecipientsGrid.CurrentRowIndex = -1 Then Me.AddBccButton.Enabled = False
                End If

            Case Me.AttachmentsTab.Name
                If BccRecipientsGrid.IsSelected(BccRecipientsGrid.CurrentRowIndex) Then
                    Helpers.DeleteRowByKey(BccDataSet, "EmailBccRecipients", BccRecipientsGrid.Item(BccRecipientsGrid.CurrentRowIndex, 1))
                    If Me.BccRecipientsGrid.CurrentRowIndex = -1 Then Me.AddBccButton.Enabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs when the search column changes. It reapplies the current search text as a prefix filter
    ''' on that column and sorts by it, returning early when the find table is missing or empty.
    ''' </summary>
    Private Sub ApplyFindSortFilter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AccountCombo.SelectedIndexChanged

        If FilteredRecipientsData.Tables("FilteredFindRecipients") Is Nothing Then Exit Sub
        If FilteredRecipientsData.Tables("FilteredFindRecipients").Rows.Count = 0 Then Exit Sub

        Try
            ' A pattern ending in % matches values that start with the typed text. The text is
            ' placed into the filter expression as typed, so text the expression parser rejects
            ' throws and is caught below.
            Select Case AccountCombo.Text

                Case "Last Name"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "LastName Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "LastName, FirstName"

                Case "First Name"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "FirstName Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "FirstName, LastName"

                Case "Business Name"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "BusinessName Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "BusinessName"

                Case "Email Address"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "EmailAddress Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "EmailAddress"

                Case "Contact Group"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "ContactGroup Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "ContactGroup"

                Case "Contact Sub-Group"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "ContactSubGroup Like '" & Me.SubjectTextBox.Text & "%'"
                    FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Sort = "ContactSubGroup"

            End Select

        Catch
            ' The message names the last character of the search text, on the basis that the most
            ' recent keystroke broke the expression.
            StatusLine.Text() = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(Me.SubjectTextBox.Text, 1) & "'"
            Exit Sub
        End Try

        ' Keeps the current row and moves the current column to the index selected in
        ' AccountCombo.
        Me.FindRecipientsGrid.CurrentCell = New DataGridCell(Me.FindRecipientsGrid.CurrentRowIndex, Me.AccountCombo.SelectedIndex)
        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.ApplyDefaultSort = True
        ' VisibleRowCount counts the rows the grid currently shows and is used only to pick the 0
        ' or 1 message. Larger totals come from DefaultView.Count.
        If Me.FindRecipientsGrid.VisibleRowCount = 0 Then
            StatusLine.Text() = "No Contacts found"
        ElseIf Me.FindRecipientsGrid.VisibleRowCount = 1 Then
            StatusLine.Text() = "1 Contact found"
        Else
            StatusLine.Text() = FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Count.ToString & " Contacts found"
        End If
        ' Focus goes back to the search box so typing can continue after choosing a column.
        Me.ActiveControl = SubjectTextBox
    End Sub

    ''' <summary>
    ''' Refilters on every text change using the column named in AccountCombo. Sort is not touched
    ''' here, so the order set by ApplyFindSortFilter stays.
    ''' </summary>
    Private Sub FilterFindRecipientsByText(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubjectTextBox.TextChanged

        If Len(Me.SubjectTextBox.Text) > 0 Then
            Try
                Select Case AccountCombo.Text

                    Case "Last Name"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "LastName Like '" & Me.SubjectTextBox.Text & "%'"

                    Case "First Name"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "FirstName Like '" & Me.SubjectTextBox.Text & "%'"

                    Case "Business Name"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "BusinessName Like '" & Me.SubjectTextBox.Text & "%'"

                    Case "Email Address"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "EmailAddress Like '" & Me.SubjectTextBox.Text & "%'"

                    Case "Contact Group"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "ContactGroup Like '" & Me.SubjectTextBox.Text & "%'"

                    Case "Contact Sub-Group"
                        FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = "ContactSubGroup Like '" & Me.SubjectTextBox.Text & "%'"
                End Select

            Catch
                StatusLine.Text() = "Illegal character(s) in search: '" & Microsoft.VisualBasic.Right(Me.SubjectTextBox.Text, 1) & "'"
                Exit Sub
            End Try
        Else
            ' An empty RowFilter shows every row. This branch also runs when Escape clears the
            ' text in the key handlers below.
            FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.RowFilter = ""
        End If

        If Me.FindRecipientsGrid.VisibleRowCount = 0 Then
            StatusLine.Text() = "No contacts found"
        ElseIf Me.FindRecipientsGrid.VisibleRowCount = 1 Then
            StatusLine.Text() = "1 contact found"
        Else
            StatusLine.Text() = FilteredRecipientsData.Tables("FilteredFindRecipients").DefaultView.Count.ToString & " Contacts found"
        End If

    End Sub

    ''' <summary>
    ''' Enter is marked handled so the box does nothing further with it. Escape clears the text, and
    ''' the resulting TextChanged removes the filter.
    ''' </summary>
    Private Sub FindKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SubjectTextBox.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
        ElseIf e.KeyChar = Chr(System.Windows.Forms.Keys.Escape) Then
            Me.SubjectTextBox.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Same keys as the search box while the grid has focus: Enter is marked handled, and Escape
    ''' clears the search text and so the filter.
    ''' </summary>
    Private Sub FindRecipientsGridKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FindRecipientsGrid.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
        ElseIf e.KeyChar = Chr(System.Windows.Forms.Keys.Escape) Then
            Me.SubjectTextBox.Text = String.Empty
        End If
    End Sub

End Class
