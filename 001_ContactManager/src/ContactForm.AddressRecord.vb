Imports ADODB
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the ID is found in the in-memory Addresses table, and leaves
    ''' SharedState.JobRow on the found row or Nothing. SaveAddress falls back on the IDs stored
    ''' here: ElapsedHours locates the row in edit mode, and an unflagged country, province, city or
    ''' district still supplies the parent ID for a new child lookup row.
    ''' </summary>
    Private Function LoadAddress(ByVal lngAddress_ID As Long) As Boolean
        ' Disabling and clearing first means a missing row leaves every field blank.
        DisableAddressInputs()
        ClearAddressInputs()
        ' An ID of 0 returns here, before EnableAddressInputs, so the cleared inputs stay
        ' disabled.
        If lngAddress_ID = 0 Then Return False

        SharedState.JobRow = SharedState.JobDataSet.Tables("Addresses").Rows.Find(lngAddress_ID)
        Dim result As Boolean
        If Not SharedState.JobRow Is Nothing Then
            ' Address_ID
            SharedState.ElapsedHours = 0 & SharedState.JobRow("Address_ID")
            ' Joining with an empty string turns a DBNull column into empty text rather than an
            ' error. The text fields below use the same pattern.
            PromptTextBox.Text = "" & SharedState.JobRow("StreetNumber")
            CaptionTextBox.Text = "" & SharedState.JobRow("UnitNumber")
            NoteTextBox.Text = "" & SharedState.JobRow("FloorNumber")
            FooterTextBox.Text = "" & SharedState.JobRow("BuzzCode")
            MainTextBox.Text = "" & SharedState.JobRow("POBoxStation")
            UserInput.Text = "" & SharedState.JobRow("PostalZip")
            AddressNotesTextBox.Text = "" & SharedState.JobRow("DescNotes")
            FooterTextBox2.Text = "" & SharedState.JobRow("LocationName")
            MailingAddressCheckBox.Checked = SharedState.JobRow("IsMailingAddress")
            ' StreetName_ID
            Dim streetRow As DataRow
            ' A failed lookup is swallowed and leaves streetRow Nothing, so the street combo stays
            ' blank and MinBackupSize keeps its previous value. The district, city/town,
            ' province/state and country lookups below follow the same pattern, each in its own
            ' data set.
            Try
                streetRow = SharedState.TaskDataSet.Tables("StreetNames").Rows.Find(SharedState.JobRow("StreetName_ID"))
            Catch ex As System.Exception
            End Try
            If Not streetRow Is Nothing Then
                SharedState.MinBackupSize = streetRow("StreetName_ID")
                QuaternaryComboBox.Text = streetRow("StreetName")
            End If
            ' District_ID
            Dim districtRow As DataRow
            Try
                districtRow = SharedState.MemoDataSet.Tables("Districts").Rows.Find(SharedState.JobRow("District_ID"))
            Catch ex As System.Exception
            End Try

            If Not districtRow Is Nothing Then
                SharedState.SkipCount = districtRow("District_ID")
                TertiaryComboBox.Text = districtRow("District")
            End If
            ' CityTown_ID
            Dim cityRow As DataRow
            Try
                cityRow = SharedState.FormDataSet.Tables("CityTown").Rows.Find(SharedState.JobRow("CityTown_ID"))
            Catch ex As System.Exception
            End Try
            If Not cityRow Is Nothing Then
                SharedState.Checksum = cityRow("CityTown_ID")
                SecondaryComboBox.Text = cityRow("CityTown")
            End If
            ' ProvinceState_ID
            Dim provinceRow As DataRow
            Try
                provinceRow = SharedState.ViewDataSet.Tables("ProvinceState").Rows.Find(SharedState.JobRow("ProvinceState_ID"))
            Catch ex As System.Exception
            End Try
            If Not provinceRow Is Nothing Then
                SharedState.UsageCounter = provinceRow("ProvinceState_ID")
                MainComboBox.Text = provinceRow("ProvinceState")
            End If
            ' Country_ID
            Dim countryRow As DataRow
            Try
                countryRow = SharedState.FilterDataSet.Tables("Country").Rows.Find(SharedState.JobRow("Country_ID"))
            Catch ex As System.Exception
            End Try
            If Not countryRow Is Nothing Then
                SharedState.RowCount = countryRow("Country_ID")
                TimeoutBox.Text = countryRow("Country")
            End If
            ComboFirst.Text = "" & SharedState.JobRow("AddressDesc")
            result = True

        Else
            result = False
        End If
        ' Reached on both the found and not-found paths, so only the zero-ID return skips
        ' re-enabling.
        EnableAddressInputs()
        Return result
    End Function

    ''' <summary>
    ''' Writes only the fields whose control Tag is True. Each Tag is used as a Boolean flag and is
    ''' reset to False at the end.
    ''' </summary>
    Public Sub SaveAddress()
        ' When all fifteen flags are False there is nothing to save, and the method exits before
        ' touching any data.
        If TimeoutBox.Tag = False And MainComboBox.Tag = False And SecondaryComboBox.Tag = False _
            And TertiaryComboBox.Tag = False And QuaternaryComboBox.Tag = False And ComboFirst.Tag = False _
            And PromptTextBox.Tag = False And CaptionTextBox.Tag = False And NoteTextBox.Tag = False _
            And FooterTextBox.Tag = False And MainTextBox.Tag = False And UserInput.Tag = False _
            And AddressNotesTextBox.Tag = False And MailingAddressCheckBox.Tag = False And FooterTextBox2.Tag = False Then
            Exit Sub
        End If
        ' se only holds results, and each Select below replaces it with the matching rows.
        Dim se(0) As DataRow
        Dim countryRow, provinceRow, cityRow, districtRow, streetRow As DataRow
        ' Country, Province/State, City/Town, District, Street Name update/insert
        If Len(TimeoutBox.Text) > 0 And TimeoutBox.Tag Then
            ' Single quotes are doubled for the DataTable filter literal, so Cote d'Ivoire becomes
            ' Country = 'Cote d''Ivoire'. If several rows share the name, only the first match is
            ' used.
            se = SharedState.FilterDataSet.Tables("Country").Select("Country = '" & Replace(TimeoutBox.Text, "'", "''") & "'")
            If se.Length > 0 Then
                countryRow = se(0)
            End If
            If Not countryRow Is Nothing Then
                ' there is such a country
                SharedState.RowCount = countryRow("Country_ID") ' store in global var
            Else ' new, add it to the db
                ' A new country is stamped with BytesCopied, BytesTotal and the current time,
                ' added to the table, then sent to the database at once so that its ID exists
                ' before the province step needs it.
                countryRow = SharedState.FilterDataSet.Tables("Country").NewRow
                countryRow("User_ID") = SharedState.BytesCopied
                countryRow("UserGroup_ID") = SharedState.BytesTotal
                countryRow("DateTimeStamp") = Now
                countryRow("Published") = True
                countryRow("Country") = TimeoutBox.Text
                SharedState.FilterDataSet.Tables("Country").Rows.Add(countryRow)

                Try
                    ' The RowUpdated handler is attached only around this Update, and the new
                    ' Country_ID is read from the row after Update returns. It is detached on both
                    ' the success and failure paths so that the next save does not attach it a
                    ' second time.
                    AddHandler SharedState.FilterAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.FilterAdapter.Update(SharedState.FilterDataSet, "Country")
                    SharedState.RowCount = countryRow("Country_ID")
                    RemoveHandler SharedState.FilterAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    ' Adding the new name to the combo list lets later edits pick it instead of
                    ' inserting it again.
                    TimeoutBox.Items.Add(TimeoutBox.Text)
                Catch ex As System.Exception
                    ' On failure the message is shown, RowCount keeps its earlier value, and the
                    ' unsaved row stays in the Country table with its Added state.
                    RemoveHandler SharedState.FilterAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MsgBox(ex.Message)
                End Try
            End If
        ElseIf Len(TimeoutBox.Text) = 0 Then
            ' A blank country gives an ID of 0. An unchanged one keeps the ID loaded with the
            ' address, which a new province below is filed under.
            SharedState.RowCount = 0
        End If
        '*********Process Province/State_________________________________________*
        If Len(MainComboBox.Text) > 0 And MainComboBox.Tag Then
            ' Same find-or-insert as the country step, against the ProvinceState table in
            ' ViewDataSet.
            se = SharedState.ViewDataSet.Tables("ProvinceState").Select("ProvinceState = '" & Replace(MainComboBox.Text, "'", "''") & "'")
            If se.Length > 0 Then
                provinceRow = se(0)
            End If
            If Not provinceRow Is Nothing Then
                SharedState.UsageCounter = provinceRow("ProvinceState_ID") ' store in global var
            Else ' new, add it to the db
                provinceRow = SharedState.ViewDataSet.Tables("ProvinceState").NewRow
                provinceRow("User_ID") = SharedState.BytesCopied
                provinceRow("UserGroup_ID") = SharedState.BytesTotal
                provinceRow("DateTimeStamp") = Now
                provinceRow("Published") = True
                provinceRow("ProvinceState") = MainComboBox.Text
                ' Takes the country ID from the step above. That is 0 when the country field is
                ' blank.
                provinceRow("Country_ID") = SharedState.RowCount
                SharedState.ViewDataSet.Tables("ProvinceState").Rows.Add(provinceRow)

                Try
                    AddHandler SharedState.ViewAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.ViewAdapter.Update(SharedState.ViewDataSet, "ProvinceState")
                    SharedState.UsageCounter = provinceRow("ProvinceState_ID")
                    RemoveHandler SharedState.ViewAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MainComboBox.Items.Add(MainComboBox.Text)
                Catch ex As System.Exception
                    RemoveHandler SharedState.ViewAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MsgBox(ex.Message)
                End Try
            End If
        ElseIf Len(MainComboBox.Text) = 0 Then
            ' A blank province zeroes UsageCounter, and a new city below then records 0 as its
            ' parent.
            SharedState.UsageCounter = 0
        End If

        ' ********City/Town******************************************
        If Len(SecondaryComboBox.Text) > 0 And SecondaryComboBox.Tag Then
            ' Same find-or-insert, against the CityTown table in FormDataSet.
            se = SharedState.FormDataSet.Tables("CityTown").Select("CityTown = '" & Replace(SecondaryComboBox.Text, "'", "''") & "'")
            If se.Length > 0 Then
                cityRow = se(0)
            End If
            If Not cityRow Is Nothing Then
                SharedState.Checksum = cityRow("CityTown_ID") ' store in global var
            Else ' new, add it to the db
                cityRow = SharedState.FormDataSet.Tables("CityTown").NewRow
                cityRow("User_ID") = SharedState.BytesCopied
                cityRow("UserGroup_ID") = SharedState.BytesTotal
                cityRow("DateTimeStamp") = Now
                cityRow("Published") = True
                cityRow("CityTown") = SecondaryComboBox.Text
                ' The parent is the province found or inserted above, 0 for a blank province, or
                ' the ID loaded with the address when the province field was unflagged.
                cityRow("ProvinceState_ID") = SharedState.UsageCounter
                SharedState.FormDataSet.Tables("CityTown").Rows.Add(cityRow)

                Try
                    AddHandler SharedState.FormAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.FormAdapter.Update(SharedState.FormDataSet, "CityTown")
                    SharedState.Checksum = cityRow("CityTown_ID")
                    RemoveHandler SharedState.FormAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SecondaryComboBox.Items.Add(SecondaryComboBox.Text)
                Catch ex As System.Exception
                    RemoveHandler SharedState.FormAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MsgBox(ex.Message)
                End Try
            End If
        ElseIf Len(SecondaryComboBox.Text) = 0 Then
            SharedState.Checksum = 0
        End If
        ' ********District******************************************
        If Len(TertiaryComboBox.Text) > 0 And TertiaryComboBox.Tag Then
            ' Same find-or-insert, against the Districts table in MemoDataSet.
            se = SharedState.MemoDataSet.Tables("Districts").Select("District = '" & Replace(TertiaryComboBox.Text, "'", "''") & "'")
            If se.Length > 0 Then
                districtRow = se(0)
            End If
            If Not districtRow Is Nothing Then
                SharedState.SkipCount = districtRow("District_ID") ' store in global var
            Else ' new, add it to the db
                districtRow = SharedState.MemoDataSet.Tables("Districts").NewRow
                districtRow("User_ID") = SharedState.BytesCopied
                districtRow("UserGroup_ID") = SharedState.BytesTotal
                districtRow("DateTimeStamp") = Now
                districtRow("Published") = True
                districtRow("District") = TertiaryComboBox.Text
                ' The parent is whatever Checksum holds after the city step.
                districtRow("CityTown_ID") = SharedState.Checksum
                SharedState.MemoDataSet.Tables("Districts").Rows.Add(districtRow)

                Try
                    AddHandler SharedState.MemoAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.MemoAdapter.Update(SharedState.MemoDataSet, "Districts")
                    SharedState.SkipCount = districtRow("District_ID")
                    RemoveHandler SharedState.MemoAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    TertiaryComboBox.Items.Add(TertiaryComboBox.Text)
                Catch ex As System.Exception
                    RemoveHandler SharedState.MemoAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MsgBox(ex.Message)
                End Try
            End If
        ElseIf Len(TertiaryComboBox.Text) = 0 Then
            SharedState.SkipCount = 0
        End If

        ' ********Street Names******************************************
        If Len(QuaternaryComboBox.Text) > 0 And QuaternaryComboBox.Tag Then
            ' Same find-or-insert, against the StreetNames table in TaskDataSet.
            se = SharedState.TaskDataSet.Tables("StreetNames").Select("StreetName = '" & Replace(QuaternaryComboBox.Text, "'", "''") & "'")
            If se.Length > 0 Then
                streetRow = se(0)
            End If
            If Not streetRow Is Nothing Then
                SharedState.MinBackupSize = streetRow("StreetName_ID") ' store in global var
            Else ' new, add it to the db
                streetRow = SharedState.TaskDataSet.Tables("StreetNames").NewRow
                streetRow("User_ID") = SharedState.BytesCopied
                streetRow("UserGroup_ID") = SharedState.BytesTotal
                streetRow("DateTimeStamp") = Now
                streetRow("Published") = True
                streetRow("StreetName") = QuaternaryComboBox.Text
                ' The parent is whatever SkipCount holds after the district step.
                streetRow("District_ID") = SharedState.SkipCount
                SharedState.TaskDataSet.Tables("StreetNames").Rows.Add(streetRow)

                Try
                    AddHandler SharedState.TaskAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.TaskAdapter.Update(SharedState.TaskDataSet, "StreetNames")
                    SharedState.MinBackupSize = streetRow("StreetName_ID")
                    RemoveHandler SharedState.TaskAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    QuaternaryComboBox.Items.Add(QuaternaryComboBox.Text)
                Catch ex As System.Exception
                    RemoveHandler SharedState.TaskAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            ' Unlike the steps above, this Else also runs when street text is present but
            ' unflagged, and it zeroes MinBackupSize. The address only takes that value when the
            ' street flag is set, so a stored street ID is not touched.
            SharedState.MinBackupSize = 0
        End If
        ' update Addresses table
        Dim ab As DataRow
        ' Mode 1 starts a fresh row with the same user, group and time stamps as the lookup rows.
        ' Mode 2 edits the row whose ID LoadAddress stored in ElapsedHours.
        If SharedState.AddressEditMode = 1 Then
            ab = SharedState.JobDataSet.Tables("Addresses").NewRow
            ab("User_ID") = SharedState.BytesCopied
            ab("UserGroup_ID") = SharedState.BytesTotal
            ab("DateTimeStamp") = Now
            ab("Published") = True
        ElseIf SharedState.AddressEditMode = 2 Then
            ab = SharedState.JobDataSet.Tables("Addresses").Rows.Find(SharedState.ElapsedHours)
            ab.BeginEdit()
        End If

        ' In edit mode, unflagged columns keep their stored values; in new mode they stay at the
        ' table's defaults.
        If PromptTextBox.Tag Then
            ab("StreetNumber") = PromptTextBox.Text
        End If
        If CaptionTextBox.Tag Then
            ab("UnitNumber") = CaptionTextBox.Text
        End If
        If NoteTextBox.Tag Then
            ab("FloorNumber") = NoteTextBox.Text
        End If
        If FooterTextBox.Tag Then
            ab("BuzzCode") = FooterTextBox.Text
        End If
        If MainTextBox.Tag Then
            ab("POBoxStation") = MainTextBox.Text
        End If
        If UserInput.Tag Then
            ab("PostalZip") = UserInput.Text
        End If
        If AddressNotesTextBox.Tag Then
            ab("DescNotes") = AddressNotesTextBox.Text
        End If
        ' Lookup IDs come from the steps above, so a flagged but blank combo writes 0 here.
        If QuaternaryComboBox.Tag Then
            ab("StreetName_ID") = SharedState.MinBackupSize
        End If
        If TertiaryComboBox.Tag Then
            ab("District_ID") = SharedState.SkipCount
        End If
        If SecondaryComboBox.Tag Then
            ab("CityTown_ID") = SharedState.Checksum
        End If
        If MainComboBox.Tag Then
            ab("ProvinceState_ID") = SharedState.UsageCounter
        End If
        If TimeoutBox.Tag Then
            ab("Country_ID") = SharedState.RowCount
        End If
        ab("Is24Hour") = False ' hard coded
        If FooterTextBox2.Tag Then
            ab("LocationName") = FooterTextBox2.Text
        End If
        If MailingAddressCheckBox.Tag Then
            ab("IsMailingAddress") = MailingAddressCheckBox.Checked
        End If
        If ComboFirst.Tag Then
            ab("AddressDesc") = ComboFirst.Text
        End If
        ' Contact_ID is written on every save from StopTicks, whether or not any flag is set.
        ab("Contact_ID") = SharedState.StopTicks
        ' ******* save the data ***************************************************'
        If SharedState.AddressEditMode = 1 Then ' new
            ' Adding the row before Update makes the adapter send it as an insert. Address_ID is
            ' then read into ElapsedHours for the contact link below.
            SharedState.JobDataSet.Tables("Addresses").Rows.Add(ab)
            Try
                AddHandler SharedState.JobAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.JobAdapter.Update(SharedState.JobDataSet, "Addresses")
                SharedState.ElapsedHours = ab("Address_ID")
                RemoveHandler SharedState.JobAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
            Catch ex As System.Data.DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & ex.Message)
            End Try
            ' Runs after every insert attempt, whether or not it succeeded, refilling the
            ' Addresses data through Helpers.LoadTableWithAdapter with Address_ID as the key
            ' column argument.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.JobAdapter, SharedState.JobCommandBuilder, SharedState.JobDataSet, "Addresses", "", Nothing, "Address_ID", True)

        ElseIf SharedState.AddressEditMode = 2 Then ' edit
            ' EndEdit commits the pending changes so the row is marked Modified and Update sends
            ' them.
            ab.EndEdit()
            Try

                SharedState.JobAdapter.Update(SharedState.JobDataSet, "Addresses")

            Catch ex As System.Data.DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & ex.Message)
            End Try
        End If
        ' A new address becomes the contact's address only when the contact has none yet.
        If SharedState.AddressEditMode = 1 Then
            Dim br As DataRow
            ' Jan 13, 2005 parent contact table row with the new address id
            br = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If Not br Is Nothing Then
                ' The 0 & pattern makes a null ID read as "0", which equals 0. An existing ID such
                ' as 17 gives "017", which is not 0, so the contact keeps its current address.
                If 0 & br("Address_ID") = 0 Then

                    br.BeginEdit()
                    br("Address_ID") = SharedState.ElapsedHours
                    br.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch ex As System.Data.DBConcurrencyException
                        MsgBox("Contact Update Failed:" & vbCrLf & ex.Message)
                    End Try
                End If
            End If
        End If ' jan 13, 2005 set spotter for parent contact

        ' Contact statistics are saved, then reloaded for TotalCallLength, only after the address
        ' and contact writes above.
        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)
        ' Clearing every flag makes the next SaveAddress exit at the top until controls are
        ' flagged again.
        TimeoutBox.Tag = False
        MainComboBox.Tag = False
        SecondaryComboBox.Tag = False
        TertiaryComboBox.Tag = False
        QuaternaryComboBox.Tag = False
        ComboFirst.Tag = False

        PromptTextBox.Tag = False
        CaptionTextBox.Tag = False
        NoteTextBox.Tag = False
        FooterTextBox.Tag = False
        MainTextBox.Tag = False
        UserInput.Tag = False
        AddressNotesTextBox.Tag = False
        MailingAddressCheckBox.Tag = False
        FooterTextBox2.Tag = False
    End Sub

End Class
