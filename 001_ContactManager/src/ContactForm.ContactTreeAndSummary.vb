' Builds and maintains a three-level tree of contact groups, subgroups and contacts, where only
' the third-level contact nodes carry a Tag holding the Contact_ID. LoadContactTree rebuilds the
' whole tree from the ContactGroup, ContactSubGroup and Contacts tables, while ModifyContactTree
' patches the existing tree in place when a contact is added, moved or removed. Mouse clicks,
' Enter presses and a type-ahead search box pick a contact node and pass its Tag through
' CurrentContactId to LoadContact. ShowContactSummary composes SummaryTextBox from the form's
' input fields and the phone and email tables, and the four option checkboxes rebuild it. The copy
' and print buttons send that text to the clipboard or to a single printed page.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    'This fills the ContactGroup tree
    Private Sub LoadContactTree(ByVal booExpandNode As Boolean)
        Dim strSQL As String
        Dim objContactGroupAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim objContactSubGroupAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim objContactsAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim objContactGroupRow As System.Data.DataRow
        Dim objContactGroupData As System.Data.DataSet
        Dim objContactSubGroupData As System.Data.DataSet
        Dim objContactsData As System.Data.DataSet
        Dim objContactSubGroupRow As System.Data.DataRow
        Dim objContactsRow As System.Data.DataRow
        Dim objNode As System.Windows.Forms.TreeNode
        Dim intRow1 As Integer
        Dim intRow2 As Integer
        Dim intRow3 As Integer
        ' Runs one query for the groups, then one per group for its subgroups, then one per group
        ' and subgroup pair for its contacts, so the number of round trips grows with the number
        ' of subgroups.
        strSQL = "SELECT DISTINCTROW * FROM ContactGroup order by ContactGroup_ID"
        objContactGroupAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
        objContactGroupData = New System.Data.DataSet
        objContactGroupAdapter.Fill(objContactGroupData, "ContactGroup")
        ' Clearing first makes the root index match the row index, so Nodes(intRow1 - 1) below is
        ' always the group node that was just added.
        Me.SettingsTree.Nodes.Clear()
        ' Rows are zero-based while the loop counts from 1, hence the "- 1" on every row and node
        ' index. An empty table skips the loop and leaves an empty tree.
        For intRow1 = 1 To objContactGroupData.Tables("ContactGroup").Rows.Count
            objContactGroupRow = objContactGroupData.Tables("ContactGroup").Rows(intRow1 - 1)
            objNode = New System.Windows.Forms.TreeNode
            objNode.Text = objContactGroupRow.Item("ContactGroup")
            Me.SettingsTree.Nodes.Add(objNode)
            strSQL = "SELECT * FROM ContactSubGroup where ContactGroup_ID = ? order by ContactSubGroup_ID"
            objContactSubGroupAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
            ' The OleDb provider binds "?" placeholders by position, not by name, so the order of
            ' the AddWithValue calls must match the order of the placeholders in the SQL.
            objContactSubGroupAdapter.SelectCommand.Parameters.AddWithValue("?", objContactGroupRow.Item("ContactGroup_ID"))
            objContactSubGroupData = New System.Data.DataSet
            objContactSubGroupAdapter.Fill(objContactSubGroupData, "ContactSubGroup")
            For intRow2 = 1 To objContactSubGroupData.Tables("ContactSubGroup").Rows.Count
                objContactSubGroupRow = objContactSubGroupData.Tables("ContactSubGroup").Rows(intRow2 - 1)
                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = objContactSubGroupRow.Item("ContactSubGroup")
                ' Subgroup nodes are appended in row order, so intRow2 - 1 is also the index of
                ' the subgroup node under its group.
                Me.SettingsTree.Nodes(intRow1 - 1).Nodes.Add(objNode)
                strSQL = "SELECT * FROM Contacts where ContactGroup_ID = ? and ContactSubGroup_ID = ?"
                objContactsAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
                objContactsAdapter.SelectCommand.Parameters.AddWithValue("?", objContactGroupRow.Item("ContactGroup_ID"))
                objContactsAdapter.SelectCommand.Parameters.AddWithValue("?", objContactSubGroupRow.Item("ContactSubGroup_ID"))
                objContactsData = New System.Data.DataSet
                objContactsAdapter.Fill(objContactsData, "Contacts")
                For intRow3 = 1 To objContactsData.Tables("Contacts").Rows.Count
                    objContactsRow = objContactsData.Tables("Contacts").Rows(intRow3 - 1)
                    objNode = New System.Windows.Forms.TreeNode
                    ' The business name is shown only when both personal names are empty.
                    ' Otherwise the text is "FirstName LastName", so a contact with only LastName
                    ' "Smith" shows " Smith" with a leading space.
                    If objContactsRow.Item("FirstName").ToString.Length = 0 And objContactsRow.Item("LastName").ToString.Length = 0 And objContactsRow.Item("BusinessName").ToString.Length > 0 Then
                        objNode.Text = objContactsRow.Item("BusinessName")
                    Else
                        objNode.Text = objContactsRow.Item("FirstName") & " " & objContactsRow.Item("LastName")
                    End If
                    Me.SettingsTree.Nodes(intRow1 - 1).Nodes(intRow2 - 1).Nodes.Add(objNode)
                    ' The Contact_ID in Tag is what separates a contact node from group and
                    ' subgroup nodes, which keep an empty Tag. The click, key and
                    ' ModifyContactTree code all depend on this.
                    Me.SettingsTree.Nodes(intRow1 - 1).Nodes(intRow2 - 1).Nodes(intRow3 - 1).Tag = objContactsRow.Item("Contact_ID")
                Next
            Next
        Next
        ' Keeps the selected node highlighted when focus moves to another control, such as the
        ' search box that drives FindAndSelectNode.
        Me.SettingsTree.HideSelection = False
    End Sub

    'Adds the tree nodes
    Private Sub ModifyContactTree(ByVal strContactGroup As String, ByVal strContactSubGroup As String, ByVal strContactName As String, ByVal lngContact_ID As Long, ByVal bytMode As Byte)
        Dim objNode As System.Windows.Forms.TreeNode
        Dim intListNode As Integer
        Dim intNode1 As Integer
        Dim intNode2 As Integer
        Dim intNode3 As Integer
        Dim intNode4 As Integer
        Dim intNode5 As Integer
        Dim intNode6 As Integer
        Dim intNode7 As Integer

        Dim booContactGroupExists As Boolean
        Dim booContactSubGroupExists As Boolean
        Dim booContactExists As Boolean
        Dim booStopIt As Boolean

        ' Mode 1 adds the contact under the named group and subgroup, creating whichever of them
        ' does not yet exist.
        If bytMode = 1 Then
            ' GetNodeCount(False) counts only direct children, so each loop level scans exactly
            ' one level of the tree.
            For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
                If Me.SettingsTree.Nodes.Item(intNode1 - 1).Text = strContactGroup Then
                    booContactGroupExists = True
                    For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                        If Me.SettingsTree.Nodes(intNode1 - 1).Nodes.Item(intNode2 - 1).Text = strContactSubGroup Then
                            booContactSubGroupExists = True
                            objNode = New System.Windows.Forms.TreeNode
                            objNode.Text = strContactName
                            Me.SettingsTree.Nodes(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Add(objNode)
                            ' The node just added is the last child, so its index is the child
                            ' count minus one. The Tag is set through that index.
                            intListNode = Me.SettingsTree.Nodes(intNode1 - 1).Nodes.Item(intNode2 - 1).GetNodeCount(False)
                            Me.SettingsTree.Nodes(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Item(intListNode - 1).Tag = lngContact_ID
                            booStopIt = True
                        End If
                        ' booStopIt is checked at each loop level, so after the contact is placed
                        ' the search stops at the first matching group and subgroup.
                        If booStopIt Then Exit For
                    Next
                    ' Runs when the group was found but none of its children had the subgroup's
                    ' text. The subgroup is appended as the last child, so GetNodeCount - 1
                    ' locates it for adding the contact.
                    If booContactSubGroupExists = False Then
                        objNode = New System.Windows.Forms.TreeNode
                        objNode.Text = strContactSubGroup
                        Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Add(objNode)

                        objNode = New System.Windows.Forms.TreeNode
                        objNode.Text = strContactName
                        intNode4 = intNode1 - 1
                        intNode5 = Me.SettingsTree.Nodes.Item(intNode4).GetNodeCount(False) - 1
                        Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).Nodes.Add(objNode)

                        intNode6 = Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).GetNodeCount(False) - 1
                        Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).Nodes.Item(intNode6).Tag = lngContact_ID

                    End If
                End If
                If booStopIt Then Exit For
            Next
            ' Runs when no root node matched. A new group, subgroup and contact chain is appended
            ' at the end of the root list, and each new node is reached through its parent's count
            ' minus one.
            If booContactGroupExists = False And booContactSubGroupExists = False Then
                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = strContactGroup
                Me.SettingsTree.Nodes.Add(objNode)

                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = strContactSubGroup
                Me.SettingsTree.Nodes.Item(Me.SettingsTree.GetNodeCount(False) - 1).Nodes.Add(objNode)

                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = strContactName
                intNode4 = Me.SettingsTree.GetNodeCount(False) - 1
                intNode5 = Me.SettingsTree.Nodes.Item(intNode4).GetNodeCount(False) - 1
                Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).Nodes.Add(objNode)

                intNode6 = Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).GetNodeCount(False) - 1
                Me.SettingsTree.Nodes.Item(intNode4).Nodes.Item(intNode5).Nodes.Item(intNode6).Tag = lngContact_ID

            End If
        End If
        ' Mode 2 moves an existing contact. It first makes sure the target group and subgroup
        ' exist, then removes the old node by its Tag, then adds the node again under the target.
        If bytMode = 2 Then
            'Sub if adding a sub group to a group.  SubGroup Existing or not
            For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
                If Me.SettingsTree.Nodes.Item(intNode1 - 1).Text = strContactGroup Then
                    booContactGroupExists = True
                    For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                        If Me.SettingsTree.Nodes(intNode1 - 1).Nodes.Item(intNode2 - 1).Text = strContactSubGroup Then
                            booContactSubGroupExists = True
                            booStopIt = True
                        End If
                        If booStopIt Then Exit For
                    Next
                    If booContactSubGroupExists = False Then
                        objNode = New System.Windows.Forms.TreeNode
                        objNode.Text = strContactSubGroup
                        Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Add(objNode)
                    End If
                End If
                If booStopIt Then Exit For
            Next
            ' Adds a new root group with the subgroup under it when no root node has the group's
            ' text.
            If booContactGroupExists = False And booContactSubGroupExists = False Then
                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = strContactGroup
                Me.SettingsTree.Nodes.Add(objNode)

                objNode = New System.Windows.Forms.TreeNode
                objNode.Text = strContactSubGroup
                Me.SettingsTree.Nodes.Item(Me.SettingsTree.GetNodeCount(False) - 1).Nodes.Add(objNode)
            End If
            ' Removal must come before the node is added again. Otherwise the scan for the first
            ' node with this Tag could find the new node instead of the old one.
            booStopIt = False
            For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
                For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                    For intNode3 = 1 To Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).GetNodeCount(False)
                        ' Only third-level nodes are compared, and only contact nodes carry a Tag,
                        ' so group and subgroup nodes are never matched here.
                        If Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Nodes(intNode3 - 1).Tag = lngContact_ID Then
                            ' The loops exit right after Remove, so the shrunken Nodes collection
                            ' is not indexed again with the old count.
                            Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Nodes(intNode3 - 1).Remove()
                            Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Collapse()
                            Me.SettingsTree.Nodes(intNode1 - 1).Collapse()
                            booStopIt = True
                        End If
                        If booStopIt Then Exit For
                    Next
                    If booStopIt Then Exit For
                Next
                If booStopIt Then Exit For
            Next
            ' Adds the contact under the first group and subgroup whose texts match. Both are sure
            ' to exist because of the steps above.
            booStopIt = False
            For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
                If Me.SettingsTree.Nodes.Item(intNode1 - 1).Text = strContactGroup Then
                    For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                        If Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).Text = strContactSubGroup Then

                            objNode = New System.Windows.Forms.TreeNode
                            objNode.Text = strContactName
                            Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Add(objNode)

                            intListNode = Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).GetNodeCount(False)
                            Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Item(intListNode - 1).Tag = lngContact_ID
                            booStopIt = True
                        End If
                        If booStopIt Then Exit For
                    Next
                End If
                If booStopIt Then Exit For
            Next
        End If
        ' Mode 3 removes the first contact node whose Tag equals the id and collapses the whole
        ' tree. If no node has that id, nothing changes.
        If bytMode = 3 Then
            For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
                For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                    For intNode3 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).GetNodeCount(False)
                        If Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Item(intNode3 - 1).Tag = lngContact_ID Then
                            Me.SettingsTree.Nodes.Item(intNode1 - 1).Nodes.Item(intNode2 - 1).Nodes.Item(intNode3 - 1).Remove()
                            Me.SettingsTree.CollapseAll()
                            booStopIt = True
                        End If
                        If booStopIt Then Exit For
                    Next
                    If booStopIt Then Exit For
                Next
                If booStopIt Then Exit For
            Next
        End If
    End Sub

    'Expands the tree
    Private Sub OnExpandAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTreeViewContactGroupsExpandAll.Click
        Me.SettingsTree.ExpandAll()
    End Sub

    'Collapses the tree
    Private Sub OnCollapseAllClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTreeViewContactGroupsCollapseAll.Click
        Me.SettingsTree.CollapseAll()
    End Sub

    'Load contact when node is clicked
    Private Sub OnContactTreeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SettingsTree.MouseDown
        Dim objNode As System.Windows.Forms.TreeNode

        objNode = Me.SettingsTree.GetNodeAt(e.X, e.Y)
        If objNode Is Nothing Then Exit Sub
        ' Group and subgroup nodes never receive a Tag. An empty Tag compares equal to 0 under
        ' VB's late-bound comparison, so clicking them loads nothing.
        If objNode.Tag = 0 Then
            'Do nothing
        Else
            Me.CurrentContactId = objNode.Tag
            ' Sets the selection itself, so the clicked node is highlighted and later Enter
            ' presses in the tree or the search box act on it.
            Me.SettingsTree.SelectedNode = objNode
            Call LoadContact(Me.CurrentContactId)
            Me.StatusLine.Text = "Contact Loaded"
        End If

    End Sub

    'Load contact when enter key pressed
    Public Sub OnTreeSearchTextKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FilterTextBox2.KeyPress
        ' Setting Handled stops the Enter character from being processed further by the text box.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            ' The selected node here is usually the one chosen by FindAndSelectNode while the user
            ' typed.
            If Me.SettingsTree.SelectedNode Is Nothing Then Exit Sub
            Me.CurrentContactId = Me.SettingsTree.SelectedNode.Tag
            ' Only contact nodes carry a positive id, so pressing Enter on a group or subgroup
            ' does nothing. A contact loads and the form switches to SitesPage.
            If Me.CurrentContactId > 0 Then
                Call LoadContact(Me.CurrentContactId)
                Me.ListTabs.SelectedTab = Me.SitesPage
                Me.StatusLine.Text = "Contact Loaded"
            End If
        End If
    End Sub

    'Load contact when enter key pressed
    Public Sub OnContactTreeKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SettingsTree.KeyPress
        ' Same flow as the search box's Enter handler, but it reacts to Enter while the tree
        ' itself has focus.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            If Me.SettingsTree.SelectedNode Is Nothing Then Exit Sub
            Me.CurrentContactId = Me.SettingsTree.SelectedNode.Tag
            If Me.CurrentContactId > 0 Then
                Call LoadContact(Me.CurrentContactId)
                Me.ListTabs.SelectedTab = Me.SitesPage
                Me.StatusLine.Text = "Contact Loaded"
            End If
        End If
    End Sub

    'Finds the requested name
    Public Sub OnTreeSearchTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterTextBox2.TextChanged
        ' Each edit clears CurrentContactId, so no contact counts as current until Enter confirms
        ' a selection. Empty text exits and leaves the previous selection highlighted.
        Me.CurrentContactId = 0
        If Me.FilterTextBox2.Text.Length = 0 Then Exit Sub
        Call FindAndSelectNode(Me.FilterTextBox2.Text)
    End Sub

    'Searches the treeview and locates the string.  Case insensitive.
    Private Sub FindAndSelectNode(ByVal strSearchFor As String)
        Dim intNode1 As Integer
        Dim intNode2 As Integer
        Dim intNode3 As Integer
        Dim strContactName As String
        Dim booGotIt As Boolean

        If strSearchFor.Length = 0 Then Exit Sub

        For intNode1 = 1 To Me.SettingsTree.GetNodeCount(False)
            For intNode2 = 1 To Me.SettingsTree.Nodes.Item(intNode1 - 1).GetNodeCount(False)
                For intNode3 = 1 To Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).GetNodeCount(False)
                    strContactName = Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Nodes(intNode3 - 1).Text
                    ' Strings.Left returns the whole string when the name is shorter than the
                    ' search text, so "Al" never matches a search for "Alex".
                    If Strings.Left(strContactName, strSearchFor.Length).ToLower = strSearchFor.ToLower Then
                        ' EnsureVisible expands the parent group and subgroup and scrolls, so the
                        ' match is on screen before it is selected.
                        Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Nodes(intNode3 - 1).EnsureVisible()
                        Me.SettingsTree.SelectedNode = Me.SettingsTree.Nodes(intNode1 - 1).Nodes(intNode2 - 1).Nodes(intNode3 - 1)
                        booGotIt = True
                    End If
                    If booGotIt Then Exit For
                Next
                If booGotIt Then Exit For
            Next
            If booGotIt Then Exit For
        Next
    End Sub

    'This builds the contact summary
    Private Sub ShowContactSummary(ByVal lngContact_ID As Long)
        Dim strContactInformation As String
        Dim objNumbersAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim objNumbersData As System.Data.DataSet
        Dim strSQL As String
        Dim intRow1 As Integer
        Dim objRow1 As System.Data.DataRow
        Dim objContactEmail As System.Data.DataRow
        Dim booAddressExists As Boolean

        If lngContact_ID = 0 Then Exit Sub
        ' When phone numbers are enabled, queries the PhoneNumbers rows for the id using an
        ' Integer parameter. A failed query shows the exception text in a message box instead of
        ' stopping the summary.
        If Me.CheckOptionSecond.CheckState = System.Windows.Forms.CheckState.Checked Then
            objNumbersData = New System.Data.DataSet
            strSQL = "SELECT [PhoneNumbers].PhoneNumber, PhoneNumberDesc FROM PhoneNumbers "
            strSQL = strSQL & " WHERE [PhoneNumbers].Contact_ID = ?"
            objNumbersAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, SharedState.MainConnection)
            objNumbersAdapter.SelectCommand.Parameters.Add("?", System.Data.OleDb.OleDbType.Integer).Value = lngContact_ID
            objNumbersData.Clear()
            Try
                objNumbersAdapter.Fill(objNumbersData, "ContactPhoneNumbers")
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If

        If Me.CheckOptionFourth.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' With both fields set this gives "LanguageText, ModeText". The two newlines after it
            ' always leave a blank line, even when both fields are empty.
            If Me.LanguageBox.Text.Length > 0 Then strContactInformation = strContactInformation & Me.LanguageBox.Text
            If Me.ModeBox.Text.Length > 0 Then
                If Me.LanguageBox.Text.Length > 0 Then strContactInformation = strContactInformation & ", "
                strContactInformation = strContactInformation & Me.ModeBox.Text
            End If
            strContactInformation = strContactInformation & vbNewLine
            strContactInformation = strContactInformation & vbNewLine
        End If
        ' Builds the name line from FolderBox, DescriptionInput and FolderInput joined by spaces,
        ' for example "Dr." "Jane" "Doe" gives "Dr. Jane Doe".
        If Me.FolderBox.Text.Length > 0 Then strContactInformation = strContactInformation & Me.FolderBox.Text
        If Me.DescriptionInput.Text.Length > 0 Then
            If Me.FolderBox.Text.Length > 0 Then strContactInformation = strContactInformation & " "
            strContactInformation = strContactInformation & Me.DescriptionInput.Text
        ElseIf Len(Me.FolderBox.Text) > 0 Then
            strContactInformation = strContactInformation & " "
        End If
        If Me.FolderInput.Text.Length > 0 Then
            If Me.DescriptionInput.Text.Length > 0 Then strContactInformation = strContactInformation & " "
            strContactInformation = strContactInformation & Me.FolderInput.Text
        End If
        ' The line is ended only when DescriptionInput or FolderInput is set, so a FolderBox value
        ' alone runs straight into the next line.
        If Len(Me.DescriptionInput.Text) > 0 Or Len(Me.FolderInput.Text) > 0 Then
            strContactInformation = strContactInformation & vbNewLine
        End If
        If Me.FilterTextBox.Text.Length > 0 Then
            strContactInformation = strContactInformation & Me.FilterTextBox.Text
            strContactInformation = strContactInformation & vbNewLine
        End If
        ' Each address line is ended only if one of its parts was written. booAddressExists
        ' records that and is reset after each newline.
        If Me.CheckOptionThird.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Me.MainTextBox.Text.Length > 0 Then
                strContactInformation = strContactInformation & Me.MainTextBox.Text
                strContactInformation = strContactInformation & vbNewLine
                booAddressExists = False
            End If
            If Me.CaptionTextBox.Text.Length > 0 Then
                ' With Caption "4", Prompt "120" and Quaternary "Main St" this line becomes "Unit
                ' 4-120 Main St". The dash and the space are added only when an earlier part is
                ' present.
                strContactInformation = strContactInformation & "Unit " & Me.CaptionTextBox.Text
                booAddressExists = True
            End If
            If Me.PromptTextBox.Text.Length > 0 Then
                If Me.CaptionTextBox.Text.Length > 0 Then strContactInformation = strContactInformation & "-"
                strContactInformation = strContactInformation & Me.PromptTextBox.Text
                booAddressExists = True
            End If
            If Me.QuaternaryComboBox.Text.Length > 0 Then
                If Me.CaptionTextBox.Text.Length > 0 Or Me.PromptTextBox.Text.Length > 0 Then strContactInformation = strContactInformation & " "
                strContactInformation = strContactInformation & Me.QuaternaryComboBox.Text
                booAddressExists = True
            End If
            If booAddressExists Then
                strContactInformation = strContactInformation & vbNewLine
                booAddressExists = False
            End If
            If Me.TertiaryComboBox.Text.Length > 0 Then strContactInformation = strContactInformation & Me.TertiaryComboBox.Text & vbNewLine
            ' Secondary and Main join as "SecondaryText, MainText", and the comma appears only
            ' when both are set.
            If Me.SecondaryComboBox.Text.Length > 0 Then
                strContactInformation = strContactInformation & Me.SecondaryComboBox.Text
                booAddressExists = True
            End If
            If Me.MainComboBox.Text.Length > 0 Then
                If Me.SecondaryComboBox.Text.Length > 0 Then strContactInformation = strContactInformation & ", "
                strContactInformation = strContactInformation & Me.MainComboBox.Text
                booAddressExists = True
            End If
            If booAddressExists Then
                strContactInformation = strContactInformation & vbNewLine
                booAddressExists = False
            End If
            ' TimeoutBox and UserInput form one more comma-joined line under the same rule.
            If Me.TimeoutBox.Text.Length > 0 Then
                strContactInformation = strContactInformation & Me.TimeoutBox.Text
                booAddressExists = True
            End If
            If Me.UserInput.Text.Length > 0 Then
                If Me.TimeoutBox.Text.Length > 0 Then strContactInformation = strContactInformation & ", "
                strContactInformation = strContactInformation & Me.UserInput.Text
                booAddressExists = True
            End If
            If booAddressExists Then
                strContactInformation = strContactInformation & vbNewLine
                booAddressExists = False
            End If
            ' Floor and buzzer values share one line with the labels "Flr: " and "Buzz: ". The
            ' line ends when either value is present.
            If Me.NoteTextBox.Text.Length > 0 Or Me.FooterTextBox.Text.Length > 0 Then
                If Me.NoteTextBox.Text.Length > 0 Then strContactInformation = strContactInformation & "Flr: " & Me.NoteTextBox.Text & " "
                If Me.FooterTextBox.Text.Length > 0 Then strContactInformation = strContactInformation & "Buzz: " & Me.FooterTextBox.Text
                strContactInformation = strContactInformation & vbNewLine
            End If
            If Me.AddressNotesTextBox.Text.Length > 0 Then strContactInformation = strContactInformation & Me.AddressNotesTextBox.Text & vbNewLine
        End If

        ' Checks the table before reading it, because the phone table may not exist yet, for
        ' example before any contact has loaded.
        If Not (Me.ContactPhoneNumbersSet.Tables("ContactPhoneNumbers") Is Nothing) Then
            If Me.CheckOptionSecond.CheckState = System.Windows.Forms.CheckState.Checked Then
                For intRow1 = 1 To Me.ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows.Count
                    ' Puts a blank line before the first phone number only, so no extra line
                    ' appears when the table has no rows.
                    If intRow1 = 1 Then strContactInformation = strContactInformation & vbNewLine
                    objRow1 = Me.ContactPhoneNumbersSet.Tables("ContactPhoneNumbers").Rows(intRow1 - 1)
                    ' A row that throws while being formatted is skipped silently, so the rest of
                    ' the list still prints. A DBNull description is left out instead of being
                    ' shown as empty parentheses.
                    Try
                        strContactInformation = strContactInformation & "" & objRow1.Item("PhoneNumber")
                        If objRow1.Item("PhoneNumberDesc") IsNot DBNull.Value Then
                            strContactInformation = strContactInformation & " (" & objRow1.Item("PhoneNumberDesc") & ")"
                        End If
                        strContactInformation = strContactInformation & vbNewLine
                    Catch
                    End Try
                    objRow1 = Nothing
                Next
            End If
        End If

        If Not (Me.EmailAddressData.Tables("EmailAddress") Is Nothing) Then
            If Me.CheckOptionFirst.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' Unlike the phone section, this blank line is added even when the email table has
                ' no rows.
                strContactInformation = strContactInformation & vbNewLine
                For intRow1 = 1 To Me.EmailAddressData.Tables("EmailAddress").Rows.Count
                    objContactEmail = Me.EmailAddressData.Tables("EmailAddress").Rows(intRow1 - 1)
                    Try
                        strContactInformation = strContactInformation & "" & objContactEmail.Item("EmailAddress")
                        If objContactEmail.Item("EmailAddressDesc") IsNot DBNull.Value Then
                            strContactInformation = strContactInformation & " (" & objContactEmail.Item("EmailAddressDesc") & ")"
                        End If
                        strContactInformation = strContactInformation & vbNewLine
                    Catch
                    End Try
                    objContactEmail = Nothing
                Next
            End If
        End If

        ' When no section adds anything, the string was never assigned, and the text box is set to
        ' Nothing and shows empty.
        Me.SummaryTextBox.Text = strContactInformation

    End Sub

    'Prepare print information
    Private Sub OnSummaryShowContactGroupsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOptionFourth.CheckedChanged
        ' Each option checkbox rebuilds the summary for the id in SharedState.StopTicks.
        ' ShowContactSummary ignores an id of 0.
        Call ShowContactSummary(SharedState.StopTicks)
    End Sub

    'Prepare print information
    Private Sub OnSummaryShowDefaultAddressChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOptionThird.CheckedChanged
        Call ShowContactSummary(SharedState.StopTicks)
    End Sub

    'Prepare print information
    Private Sub OnSummaryShowEmailAddressesChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOptionFirst.CheckedChanged
        Call ShowContactSummary(SharedState.StopTicks)
    End Sub

    'Prepare print information
    Private Sub OnSummaryShowPhoneNumbersChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckOptionSecond.CheckedChanged
        Call ShowContactSummary(SharedState.StopTicks)
    End Sub

    'Copy Contact Summary
    Private Sub OnCopySummaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnContactSummaryCopyToClipboard.Click
        ' Copies only the text as shown, including any section the checkboxes have hidden.
        System.Windows.Forms.Clipboard.SetDataObject(Me.SummaryTextBox.Text)
        Me.StatusLine.Text = "The Contact Summary was copied to the Windows ClipBoard."
    End Sub

    'Print Contact Summary
    Private Sub OnPrintSummaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnContactSummaryPrint.Click
        ' Checks for a printer first, because the print dialog and Print need at least one
        ' installed printer.
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("You need to install at least one printer before you can Print.")
            Exit Sub
        End If
        SecondReportPrintDialog.Document = Me.SecondReportDocument
        SecondReportPrintDialog.AllowPrintToFile = True
        SecondReportPrintDialog.AllowSelection = False
        SecondReportPrintDialog.AllowSomePages = False
        ' A new PrinterSettings each time means the dialog opens on the default printer rather
        ' than the last choice. Selection and page ranges are disabled because the output is
        ' always a single page.
        SecondReportPrintDialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        If SecondReportPrintDialog.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' Forces portrait orientation on the document's default page settings before Print, which
        ' raises PrintSummaryPage.
        SecondReportPageSetup.PageSettings = Me.SecondReportDocument.DefaultPageSettings
        SecondReportPageSetup.PageSettings.Landscape = False
        Me.SecondReportDocument.DefaultPageSettings = SecondReportPageSetup.PageSettings
        Me.SecondReportDocument.Print()
    End Sub

    'Setup print information
    Private Sub PrintSummaryPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SecondReportDocument.PrintPage
        Dim i As Object
        Dim r1 As Integer
        Dim r2 As Integer
        Dim strCompleteAddress As String
        Dim f1 As System.Drawing.Font
        Dim f2 As System.Drawing.Font
        Dim str As String
        Dim y As Object

        y = 100
        i = 60
        f2 = New Font("Verdana", 10, FontStyle.Bold)
        f1 = New Font("Verdana", 10, GraphicsUnit.Point)
        str = "Contact Summary, " & Now.ToLongDateString

        ' Joins DescriptionInput and FolderInput with a space and adds FilterTextBox after a
        ' comma, for example "Jane", "Doe" and "Sales" give "Jane Doe, Sales".
        If Len(Me.DescriptionInput.Text) > 0 Then strCompleteAddress = strCompleteAddress & Me.DescriptionInput.Text
        If Len(Me.FolderInput.Text) > 0 Then
            If Len(Me.DescriptionInput.Text) > 0 Then strCompleteAddress = strCompleteAddress & " "
            strCompleteAddress = strCompleteAddress & Me.FolderInput.Text
        End If
        If Len(Me.FilterTextBox.Text) > 0 Then
            If Len(Me.DescriptionInput.Text) > 0 Or Len(Me.FolderInput.Text) Then strCompleteAddress = strCompleteAddress & ", "
            strCompleteAddress = strCompleteAddress & Me.FilterTextBox.Text
        End If
        e.Graphics.DrawString(str, f2, Brushes.Black, e.PageBounds.Left + 20, e.PageBounds.Top + 20)
        e.Graphics.DrawString(strCompleteAddress, f2, Brushes.Black, e.PageBounds.Left + 20, e.PageBounds.Top + 40)
        e.Graphics.DrawString(Me.SummaryTextBox.Text, f1, Brushes.Black, e.PageBounds.Left + 20, e.PageBounds.Top + 80)
        ' Printing always stops after this page, so summary text that runs past the bottom edge is
        ' not continued on another page.
        e.HasMorePages = False

    End Sub

End Class
