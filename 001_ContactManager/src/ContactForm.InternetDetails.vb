Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes only the fields whose Tag was set True by OnInternetFieldChanged, one detail table at a
    ''' time, then links the new or existing keys to the contact row.
    ''' </summary>
    Private Sub SaveInternetDetails()
        ' Validate If Any Change Made In Current Record.

        If Me.StartDateMask.Tag = False And _
            Me.HeaderTextBox.Tag = False And _
            Me.FilterTextBox4.Tag = False And _
            Me.txtInternetWebAddress1.Tag = False And _
            Me.MarginTextBox.Tag = False And _
            Me.TextFirst.Tag = False And _
            Me.EndDateMask.Tag = False And _
            Me.ComboSecond.Tag = False Then
            ' With no flagged field this returns before the statistics refresh and the Tag reset.
            Return
        End If

        ' Declaration Section.
        Dim myNewRow(0) As DataRow
        Dim myICQRow As DataRow
        Dim myMSNMessengerRow As DataRow
        Dim myWebAddressRow As DataRow
        Dim myIPAddressRow As DataRow

        ' InternetEditMode 2 is the edit mode entered by the first change in OnInternetFieldChanged; in any
        ' other mode no table is written.
        If SharedState.InternetEditMode = 2 Then
            If Me.StartDateMask.Tag Or Me.HeaderTextBox.Tag Then
                ' Validate Existing ICQ Record.
                myICQRow = SharedState.RefundDataSet.Tables("ICQ").Rows.Find(SharedState.LastSessionId)
                ' Nothing means the contact has no ICQ row yet, so a new one is built with the
                ' contact, user and group ids, a time stamp and Published set.
                If myICQRow Is Nothing Then
                    ' Add New ICQ Row.
                    myICQRow = SharedState.RefundDataSet.Tables("ICQ").NewRow
                    myICQRow("Contact_ID") = SharedState.StopTicks
                    myICQRow("User_ID") = SharedState.BytesCopied
                    myICQRow("UserGroup_ID") = SharedState.BytesTotal
                    myICQRow("DateTimeStamp") = DateTime.Now
                    myICQRow("Published") = True
                    ' IcqSaveMode tells the steps below whether to insert a new row (1) or update
                    ' the found one (2); it goes back to 0 once this table is saved.
                    SharedState.IcqSaveMode = 1
                Else
                    ' Edit.
                    myICQRow.BeginEdit()
                    SharedState.IcqSaveMode = 2
                End If

                ' Update ICQ Data Into the Detaset.
                If Me.StartDateMask.Tag Then
                    myICQRow("ICQNumber") = Me.StartDateMask.CtlText
                End If
                If Me.HeaderTextBox.Tag Then
                    myICQRow("ICQNickName") = Me.HeaderTextBox.Text
                End If
                If SharedState.IcqSaveMode = 1 Then
                    ' Add ICQ Data Into Dataset.
                    SharedState.RefundDataSet.Tables("ICQ").Rows.Add(myICQRow)
                    ' Add ICQ Data to Database Directly.
                    Try
                        ' The RowUpdated handler is attached only around the insert, so that
                        ' ICQ_ID can be read back from the new row just after Update; it is
                        ' detached again so later updates of this adapter don't run it.
                        AddHandler SharedState.RefundAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.RefundAdapter.Update(SharedState.RefundDataSet, "ICQ")
                        ' The new key is kept in LastSessionId so the contact row below is linked
                        ' to this ICQ row.
                        SharedState.LastSessionId = myICQRow("ICQ_ID")
                        RemoveHandler SharedState.RefundAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    Catch dbEx As System.Data.DBConcurrencyException
                        ' A concurrency failure is only reported, and the save goes on with the
                        ' next table.
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                    ' The table is reloaded after every insert attempt, even when the update
                    ' failed, because this call sits outside the Try.
                    Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.RefundAdapter, SharedState.RefundCommandBuilder, SharedState.RefundDataSet, "ICQ", "", Nothing, "ICQ_ID", True)
                ElseIf SharedState.IcqSaveMode = 2 Then
                    ' Save Changed ICQ Data in Bettween Changes.
                    myICQRow.EndEdit()
                    ' Update.
                    Try
                        SharedState.RefundAdapter.Update(SharedState.RefundDataSet, "ICQ")
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                End If
                SharedState.IcqSaveMode = 0
            End If

            If Me.FilterTextBox4.Tag Then
                ' Validate Existing MSNMessenger Record.
                myMSNMessengerRow = SharedState.CreditDataSet.Tables("MSNMessenger").Rows.Find(SharedState.NextSessionId)
                If myMSNMessengerRow Is Nothing Then
                    ' Add New MSNMessenger Row.
                    myMSNMessengerRow = SharedState.CreditDataSet.Tables("MSNMessenger").NewRow
                    myMSNMessengerRow("Contact_ID") = SharedState.StopTicks
                    myMSNMessengerRow("User_ID") = SharedState.BytesCopied
                    myMSNMessengerRow("UserGroup_ID") = SharedState.BytesTotal
                    myMSNMessengerRow("DateTimeStamp") = DateTime.Now
                    myMSNMessengerRow("Published") = True
                    SharedState.MsnMessengerSaveMode = 1
                Else
                    ' Edit.
                    myMSNMessengerRow.BeginEdit()
                    SharedState.MsnMessengerSaveMode = 2
                End If

                ' Update MSNMessenger Data Into the Detaset.
                If Me.FilterTextBox4.Tag Then
                    myMSNMessengerRow("MSNMessengerNickName") = Me.FilterTextBox4.Text
                End If
                If SharedState.MsnMessengerSaveMode = 1 Then
                    ' Add MSNMessenger Data Into Dataset.
                    SharedState.CreditDataSet.Tables("MSNMessenger").Rows.Add(myMSNMessengerRow)
                    ' Add MSNMessenger Data to Database Directly.
                    Try
                        AddHandler SharedState.CreditAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.CreditAdapter.Update(SharedState.CreditDataSet, "MSNMessenger")
                        SharedState.NextSessionId = myMSNMessengerRow("MSNMessenger_ID")
                        RemoveHandler SharedState.CreditAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                    Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.CreditAdapter, SharedState.CreditCommandBuilder, SharedState.CreditDataSet, "MSNMessenger", "", Nothing, "MSNMessenger_ID", True)
                ElseIf SharedState.MsnMessengerSaveMode = 2 Then
                    ' Save Changed MSNMessenger Data in Bettween Changes.
                    myMSNMessengerRow.EndEdit()
                    ' Update.
                    Try
                        SharedState.CreditAdapter.Update(SharedState.CreditDataSet, "MSNMessenger")
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                End If
                SharedState.MsnMessengerSaveMode = 0
            End If

            ' HostTextBox is the first web address (WebAddress1_ID via SessionTicks) and
            ' MarginTextBox the second (WebAddress2_ID via ReportOffset); both use the WebAddress
            ' table and the same WebAddressSaveMode flag, which is reset to 0 between them.
            If Me.txtInternetWebAddress1.Tag Then
                ' Validate Existing WebAddress Record.
                myWebAddressRow = SharedState.DebitDataSet.Tables("WebAddress").Rows.Find(SharedState.SessionTicks)
                If myWebAddressRow Is Nothing Then
                    ' Add New WebAddress Row.
                    myWebAddressRow = SharedState.DebitDataSet.Tables("WebAddress").NewRow
                    myWebAddressRow("Contact_ID") = SharedState.StopTicks
                    myWebAddressRow("User_ID") = SharedState.BytesCopied
                    myWebAddressRow("UserGroup_ID") = SharedState.BytesTotal
                    myWebAddressRow("DateTimeStamp") = DateTime.Now
                    myWebAddressRow("Published") = True
                    SharedState.WebAddressSaveMode = 1
                Else
                    ' Edit.
                    myWebAddressRow.BeginEdit()
                    SharedState.WebAddressSaveMode = 2
                End If

                ' Scroll Back To The Start Of The Address.
                Me.txtInternetWebAddress1.SelectionStart = 0
                Me.txtInternetWebAddress1.ScrollToCaret()

                ' Update WebAddress Data Into the Detaset.
                If Me.txtInternetWebAddress1.Tag Then
                    myWebAddressRow("WebAddress") = Me.txtInternetWebAddress1.Text
                End If
                If SharedState.WebAddressSaveMode = 1 Then
                    ' Add WebAddress Data Into Dataset.
                    SharedState.DebitDataSet.Tables("WebAddress").Rows.Add(myWebAddressRow)
                    ' Add WebAddress Data to Database Directly.
                    Try
                        AddHandler SharedState.DebitAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.DebitAdapter.Update(SharedState.DebitDataSet, "WebAddress")
                        SharedState.SessionTicks = myWebAddressRow("WebAddress_ID")
                        RemoveHandler SharedState.DebitAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                    Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.DebitAdapter, SharedState.DebitCommandBuilder, SharedState.DebitDataSet, "WebAddress", "", Nothing, "WebAddress_ID", True)
                ElseIf SharedState.WebAddressSaveMode = 2 Then
                    ' Save Changed WebAddress Data in Bettween Changes.
                    myWebAddressRow.EndEdit()
                    ' Update.
                    Try
                        SharedState.DebitAdapter.Update(SharedState.DebitDataSet, "WebAddress")
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                End If
                SharedState.WebAddressSaveMode = 0
            End If

            If Me.MarginTextBox.Tag Then
                ' Validate Existing WebAddress Record.
                myWebAddressRow = SharedState.DebitDataSet.Tables("WebAddress").Rows.Find(SharedState.ReportOffset)
                If myWebAddressRow Is Nothing Then
                    ' Add New WebAddress Row.
                    myWebAddressRow = SharedState.DebitDataSet.Tables("WebAddress").NewRow
                    myWebAddressRow("Contact_ID") = SharedState.StopTicks
                    myWebAddressRow("User_ID") = SharedState.BytesCopied
                    myWebAddressRow("UserGroup_ID") = SharedState.BytesTotal
                    myWebAddressRow("DateTimeStamp") = DateTime.Now
                    myWebAddressRow("Published") = True
                    SharedState.WebAddressSaveMode = 1
                Else
                    ' Edit.
                    myWebAddressRow.BeginEdit()
                    SharedState.WebAddressSaveMode = 2
                End If

                ' Scroll Back To The Start Of The Address.
                Me.MarginTextBox.SelectionStart = 0
                Me.MarginTextBox.ScrollToCaret()

                ' Update WebAddress Data Into the Detaset.
                If Me.MarginTextBox.Tag Then
                    myWebAddressRow("WebAddress") = Me.MarginTextBox.Text
                End If
                If SharedState.WebAddressSaveMode = 1 Then
                    ' Add WebAddress Data Into Dataset.
                    SharedState.DebitDataSet.Tables("WebAddress").Rows.Add(myWebAddressRow)
                    ' Add WebAddress Data to Database Directly.
                    Try
                        AddHandler SharedState.DebitAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.DebitAdapter.Update(SharedState.DebitDataSet, "WebAddress")
                        SharedState.ReportOffset = myWebAddressRow("WebAddress_ID")
                        RemoveHandler SharedState.DebitAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                    Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.DebitAdapter, SharedState.DebitCommandBuilder, SharedState.DebitDataSet, "WebAddress", "", Nothing, "WebAddress_ID", True)
                ElseIf SharedState.WebAddressSaveMode = 2 Then
                    ' Save Changed WebAddress Data in Bettween Changes.
                    myWebAddressRow.EndEdit()
                    ' Update.
                    Try
                        SharedState.DebitAdapter.Update(SharedState.DebitDataSet, "WebAddress")
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                End If
                SharedState.WebAddressSaveMode = 0
            End If

            ' A change in any of the three IP fields saves the one IPAddress row, but only the
            ' flagged columns are written.
            If Me.TextFirst.Tag Or _
                Me.EndDateMask.Tag Or _
                    Me.ComboSecond.Tag Then
                ' Validate Existing IPAddress Record.
                myIPAddressRow = SharedState.LedgerDataSet.Tables("IPAddress").Rows.Find(SharedState.ReportLength)
                If myIPAddressRow Is Nothing Then
                    ' Add New IPAddress Row.
                    myIPAddressRow = SharedState.LedgerDataSet.Tables("IPAddress").NewRow
                    myIPAddressRow("Contact_ID") = SharedState.StopTicks
                    myIPAddressRow("User_ID") = SharedState.BytesCopied
                    myIPAddressRow("UserGroup_ID") = SharedState.BytesTotal
                    myIPAddressRow("DateTimeStamp") = DateTime.Now
                    myIPAddressRow("Published") = True
                    SharedState.IpAddressSaveMode = 1
                Else
                    ' Edit.
                    myIPAddressRow.BeginEdit()
                    SharedState.IpAddressSaveMode = 2
                End If

                ' Update IPAddress Data Into the Detaset.
                If Me.TextFirst.Tag Then
                    myIPAddressRow("IPAddress") = Me.TextFirst.Text
                End If
                If Me.EndDateMask.Tag Then
                    ' ClipText gives the port without the mask's literal and prompt characters.
                    myIPAddressRow("IPPort") = Me.EndDateMask.ClipText
                End If
                If Me.ComboSecond.Tag Then
                    myIPAddressRow("IPAddressDesc") = Me.ComboSecond.Text
                End If
                If SharedState.IpAddressSaveMode = 1 Then
                    ' Add IPAddress Data Into Dataset.
                    SharedState.LedgerDataSet.Tables("IPAddress").Rows.Add(myIPAddressRow)
                    ' Add IPAddress Data to Database Directly.
                    Try
                        AddHandler SharedState.LedgerAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.LedgerAdapter.Update(SharedState.LedgerDataSet, "IPAddress")
                        SharedState.ReportLength = myIPAddressRow("IPAddress_ID")
                        RemoveHandler SharedState.LedgerAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                    Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.LedgerAdapter, SharedState.LedgerCommandBuilder, SharedState.LedgerDataSet, "IPAddress", "", Nothing, "IPAddress_ID", True)
                ElseIf SharedState.IpAddressSaveMode = 2 Then
                    ' Save Changed IPAddress Data in Bettween Changes.
                    myIPAddressRow.EndEdit()
                    ' Update.
                    Try
                        SharedState.LedgerAdapter.Update(SharedState.LedgerDataSet, "IPAddress")
                    Catch dbEx As System.Data.DBConcurrencyException
                        MsgBox("Update Failed:" & vbCrLf & dbEx.Message)
                    End Try
                End If
                SharedState.IpAddressSaveMode = 0
            End If
        End If

        ' Save Changes to Contacts Database.
        If SharedState.InternetEditMode = 2 Then
            ' StopTicks is the same contact id stamped into Contact_ID of new detail rows above;
            ' when no contact row has it, the links are not written.
            myNewRow(0) = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If Not myNewRow(0) Is Nothing Then
                ' Update All Related KeyId.
                myNewRow(0).BeginEdit()
                ' All five detail keys are written back on each save, including those of tables
                ' not touched this time, which keep the values already held in SharedState.
                myNewRow(0)("ICQ_ID") = SharedState.LastSessionId
                myNewRow(0)("MSNMessenger_ID") = SharedState.NextSessionId
                myNewRow(0)("WebAddress1_ID") = SharedState.SessionTicks
                myNewRow(0)("WebAddress2_ID") = SharedState.ReportOffset
                myNewRow(0)("IPAddress_ID") = SharedState.ReportLength
                myNewRow(0).EndEdit()
                ' Save The Changes to Database.
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                Catch dbEx As System.Data.DBConcurrencyException
                    MsgBox("Contact Update Failed:" & vbCrLf & dbEx.Message)
                End Try
            End If
        End If

        ' The statistics are saved and reloaded on every save that gets past the early return,
        ' whatever the mode.
        Call SaveContactStatistics()
        Call LoadContactStatistics(SharedState.TotalCallLength, True)

        ' Reset All Tags.
        Me.StartDateMask.Tag = False
        Me.HeaderTextBox.Tag = False
        Me.FilterTextBox4.Tag = False
        Me.txtInternetWebAddress1.Tag = False
        Me.MarginTextBox.Tag = False
        Me.TextFirst.Tag = False
        Me.EndDateMask.Tag = False
        Me.ComboSecond.Tag = False

    End Sub

    Private Sub OnInternetFieldChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles txtInternetWebAddress1.TextChanged, MarginTextBox.TextChanged, HeaderTextBox.TextChanged, StartDateMask.Change, EndDateMask.Change, FilterTextBox4.TextChanged, ComboSecond.TextChanged, TextFirst.TextChanged
        ' Avoid When The Form Is In Construction Period.
        If Sender.Enabled = False Then
            Return
        End If
        ' State of Data Change Without any Controls.
        SharedState.IsInternetChanged = True
        ' State of Data Change For Specific Record.
        If SharedState.InternetEditMode = 0 Then
            ' Only the first change from mode 0 switches to edit mode and shows Apply and Cancel;
            ' later changes leave the mode and buttons as they are.
            SharedState.InternetEditMode = 2
            ' Activate Apply Button.
            Me.InternetSaveButton.Text = "Apply"
            Me.InternetSaveButton.Visible = True
            ' Activate Cancel Button.
            Me.InternetCancelButton.Visible = True
            ' New Header.
            Me.StatusLine.Text = "Editing Misc. Internet Data"
        ElseIf SharedState.InternetEditMode = 1 Then
            ' Nothing To Do.
        End If

        ' Mark The Tag Alert for Changed Data If Any.
        If Sender.GetType.Name = "ComboBox" Then
            ' ComboBoxes get auto-completion before being flagged; all other senders are only
            ' flagged.
            Call Helpers.AutoCompleteComboBox(Sender)
        End If
        Sender.Tag = True

        ' Activate The WebBrower Button If There is data in the WebAddress.
        If Sender.Name = Me.txtInternetWebAddress1.Name Then
            ' The button that opens the first address is shown only while there is text to open.
            If Len(Me.txtInternetWebAddress1.Text) > 0 Then
                Me.btnInternetWebAddressSurfTo1.Visible = True
            Else
                Me.btnInternetWebAddressSurfTo1.Visible = False
            End If
        End If
        If Sender.Name = Me.MarginTextBox.Name Then
            ' The same rule for the second address and its own button.
            If Len(Me.MarginTextBox.Text) > 0 Then
                Me.WebAddress2GoButton.Visible = True
            Else
                Me.WebAddress2GoButton.Visible = False
            End If
        End If

    End Sub

    Private Sub OnFieldEnter(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles txtInternetWebAddress1.Enter, MarginTextBox.Enter, HeaderTextBox.Enter, StartDateMask.Enter, EndDateMask.Enter, FilterTextBox4.Enter, ComboSecond.Enter, TextFirst.Enter
        ' Mark The Color of the Current Control.
        Sender.ForeColor = Color.DarkBlue
        Sender.BackColor = Color.White
    End Sub

    Private Sub OnFieldLeave(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles txtInternetWebAddress1.Leave, MarginTextBox.Leave, HeaderTextBox.Leave, StartDateMask.Leave, EndDateMask.Leave, FilterTextBox4.Leave, ComboSecond.Leave, TextFirst.Leave
        ' UnMark The Color of the Current Control.
        Sender.ForeColor = AppSettings.DefaultTextColor
        Sender.BackColor = AppSettings.DefaultBackgroundColor
    End Sub

    Private Sub OpenFirstWebAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetWebAddressSurfTo1.Click
        ' The text is handed to the shell, which opens a URL in the default browser.
        Helpers.ShellOpen(Me.txtInternetWebAddress1.Text)
        Me.StatusLine.Text = "Web-Site Loaded"
    End Sub

    Private Sub OpenSecondWebAddress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebAddress2GoButton.Click
        Helpers.ShellOpen(Me.MarginTextBox.Text)
        Me.StatusLine.Text = "Web-Site Loaded"
    End Sub

    Private Sub OnPingIpAddressClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetIPAddressPing.Click
        MsgBox("This feature still under Development.")
    End Sub

    Private Sub OnCopyIpAddressClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPAddressCopy.Click
        MsgBox("This feature still under Development.")
    End Sub

    Private Sub OnMapIpAddressClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPAddressMap.Click
        MsgBox("This feature still under Development.")
    End Sub

    ''' <summary>
    ''' Saves only when in edit mode with a change pending; in every case the buttons are hidden and
    ''' both flags reset, so a click with nothing changed just leaves edit mode.
    ''' </summary>
    Private Sub OnSaveInternetClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles InternetSaveButton.Click
        ' Only Operate if there is changed data & in Edit Mode.
        If SharedState.InternetEditMode = 2 And SharedState.IsInternetChanged Then
            ' User is clicking Save After Edit or New data.
            SaveInternetDetails()
            ' Reset Current Mode.
            Call EnableInternetFields()
            Me.StatusLine.Text = "Changes to Misc. Internet Saved"
        End If

        ' Turn OFF the Apply Button.
        Me.InternetSaveButton.Visible = False

        ' Turn OFF the Abort Button.
        Me.InternetCancelButton.Visible = False

        ' Reset The Data Changed Flag.
        SharedState.IsInternetChanged = False

        ' Reset Data Operation Flag.
        SharedState.InternetEditMode = 0

        ' Restore Focus to Link Button.
        Me.ActiveControl = Me.HeaderGroup
    End Sub

    Private Sub OnCancelInternetClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles InternetCancelButton.Click

        ' Resrore Back into Original Value.
        Call DisableInternetFields()
        Call ClearInternetFields()
        ' The fields are reloaded from the stored record of the current contact, dropping every
        ' unsaved edit.
        Call LoadInternetDetails(SharedState.StopTicks)

        ' Set Header Back To Normal Status.
        Me.StatusLine.Text = "Aborted changes to Misc. Internet"

        ' Reset Flags.
        SharedState.IsInternetChanged = False
        ' Resetting the mode to 0 lets the next change enter edit mode again.
        SharedState.InternetEditMode = 0

        ' Disable Apply Controls.
        Me.InternetSaveButton.Visible = False
        Me.InternetCancelButton.Visible = False

        ' Restore Focus to Link Button.
        Me.ActiveControl = Me.HeaderGroup
    End Sub

    ''' <summary>
    ''' The disabled state is what OnInternetFieldChanged checks to tell changes made in code from user
    ''' edits.
    ''' </summary>
    Private Sub DisableInternetFields()
        ' Disable All Controls.
        Me.StartDateMask.Enabled = False
        Me.HeaderTextBox.Enabled = False
        Me.FilterTextBox4.Enabled = False
        Me.txtInternetWebAddress1.Enabled = False
        Me.MarginTextBox.Enabled = False
        Me.TextFirst.Enabled = False
        Me.EndDateMask.Enabled = False
        Me.ComboSecond.Enabled = False
    End Sub

    Private Sub EnableInternetFields()
        ' Enable All Controls.
        Me.StartDateMask.Enabled = True
        Me.HeaderTextBox.Enabled = True
        Me.FilterTextBox4.Enabled = True
        Me.txtInternetWebAddress1.Enabled = True
        Me.MarginTextBox.Enabled = True
        Me.TextFirst.Enabled = True
        Me.EndDateMask.Enabled = True
        Me.ComboSecond.Enabled = True
    End Sub

    Private Sub ClearInternetFields()
        ' Clear All Information from Fields.
        Me.StartDateMask.CtlText = "_________"
        Me.HeaderTextBox.Text = ""
        Me.FilterTextBox4.Text = ""
        Me.txtInternetWebAddress1.Text = ""
        Me.MarginTextBox.Text = ""
        Me.TextFirst.Text = ""
        Me.EndDateMask.CtlText = "_____"
        Me.ComboSecond.Text = ""
        ' SelectedIndex -1 also drops any selected list item, not just the text.
        Me.ComboSecond.SelectedIndex = -1
    End Sub

End Class
