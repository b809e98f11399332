Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form


    Private Sub SaveContactProfile()
        ' Check the controls to see if we really need to do this
        ' Put this right here so people don't have to scroll as far
        '   Also, Only insert new records into AnniversaryTypes, EyeColors, etc. if there is an actual entry filled in
        If Not (txtProfilePseudonym.Tag = False And PathTextBox.Tag = False And mskProfileDOBInception.Tag = False And _
                AnniversaryMonthComboBox.Tag = False And AnniversaryDayNumeric.Tag = False And SelectionComboBox48.Tag = False And _
                cboProfileGender.Tag = False And _
                cboProfileEyeColor.Tag = False And cboProfileHairColor.Tag = False And txtProfileHeight.Tag = False And _
                txtProfileWeight.Tag = False And cboProfileMajorInterest.Tag = False And cboProfileFavoriteFood.Tag = False And _
                cboProfileEducation.Tag = False And cboProfileProfession.Tag = False And ScaleCombo.Tag = False) Then

            Dim Results(0) As DataRow
            Dim DR_AnniversaryType As DataRow ' for AnniversaryTypes
            Dim DR_EyeColor As DataRow ' for EyeColors
            Dim DR_HairColor As DataRow ' for HairColors
            Dim DR_MajorInterest As DataRow ' for MajorInterests
            Dim DR_FavoriteFood As DataRow ' for FavoriteFoods
            Dim DR_Education As DataRow ' for Education
            Dim DR_Profession As DataRow ' for Professions
            Dim DR_RelationType As DataRow ' for RelationTypes
            ' Every lookup below follows one pattern: reuse the ID of a matching row, or insert
            ' the text as a new row and read its ID back. The ID goes into a SharedState field
            ' that the profile block later writes, so all lookups must run before the profile
            ' fields are set.
            If Len(SelectionComboBox48.Text) > 0 And SelectionComboBox48.Tag Then
                ' See if the new AnniversaryType is already in the database.  If it is, get it's ID
                Results = SharedState.CategoryDataSet.Tables("AnniversaryTypes").Select("AnniversaryType = '" & Replace(SelectionComboBox48.Text, "'", "''") & "'")
                ' Select returns an empty array when nothing matches, which leaves
                ' DR_AnniversaryType as Nothing. If several rows match, only the first one is
                ' used.
                If Results.Length > 0 Then
                    DR_AnniversaryType = Results(0)
                End If
                If Not (DR_AnniversaryType Is Nothing) Then
                    SharedState.PageNumber = DR_AnniversaryType("AnniversaryType_ID")
                Else
                    ' If the Anniv type is not in the database, add it and get the new ID
                    DR_AnniversaryType = SharedState.CategoryDataSet.Tables("AnniversaryTypes").NewRow
                    DR_AnniversaryType("User_ID") = SharedState.BytesCopied
                    DR_AnniversaryType("UserGroup_ID") = SharedState.BytesTotal
                    DR_AnniversaryType("DateTimeStamp") = Now()
                    DR_AnniversaryType("Published") = True
                    DR_AnniversaryType("AnniversaryType") = SelectionComboBox48.Text
                    SharedState.CategoryDataSet.Tables("AnniversaryTypes").Rows.Add(DR_AnniversaryType)
                    Try

                        ' The handler is attached only around this one Update and detached after
                        ' it, so other updates through CategoryAdapter do not run it.
                        AddHandler SharedState.CategoryAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.CategoryAdapter.Update(SharedState.CategoryDataSet, "AnniversaryTypes")
                        SharedState.PageNumber = DR_AnniversaryType("AnniversaryType_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.CategoryAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        ' The list grows only when both the Update and the ID read succeeded. Any
                        ' exception jumps past this line to the message box.
                        SelectionComboBox48.Items.Add(SelectionComboBox48.Text) ' Don't requery to add this new type ot the combobox as then the scroll bar must slowly move to the right
                    Catch ex As Exception
                        RemoveHandler SharedState.CategoryAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                ' With empty text or an unchanged combo, PageNumber is 0. If the Tag is set but
                ' the text is empty, 0 is written to AnniversaryType_ID.
                SharedState.PageNumber = 0
            End If

            ' RelationTypes lookup; the ID lands in MinCallLength and is written to
            ' RelationType_ID.
            If Len(ScaleCombo.Text) > 0 And ScaleCombo.Tag Then
                ' See if the new Relation Type is already in the database.  If it is, get it's ID
                Results = SharedState.ProfileDataSet.Tables("RelationTypes").Select("RelationType = '" & Replace(ScaleCombo.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_RelationType = Results(0)
                End If
                If Not (DR_RelationType Is Nothing) Then
                    SharedState.MinCallLength = DR_RelationType("RelationType_ID")
                Else
                    ' If the Relation type is not in the database, add it and get the new ID
                    DR_RelationType = SharedState.ProfileDataSet.Tables("RelationTypes").NewRow
                    DR_RelationType("User_ID") = SharedState.BytesCopied
                    DR_RelationType("UserGroup_ID") = SharedState.BytesTotal
                    DR_RelationType("DateTimeStamp") = Now()
                    DR_RelationType("Published") = True
                    DR_RelationType("RelationType") = ScaleCombo.Text
                    SharedState.ProfileDataSet.Tables("RelationTypes").Rows.Add(DR_RelationType)
                    Try
                        AddHandler SharedState.ProfileAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.ProfileAdapter.Update(SharedState.ProfileDataSet, "RelationTypes")
                        SharedState.MinCallLength = DR_RelationType("RelationType_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.ProfileAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        ScaleCombo.Items.Add(ScaleCombo.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.ProfileAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.MinCallLength = 0
            End If
            ' EyeColors lookup; the ID lands in TotalRecords and is written to EyeColor_ID.
            If Len(cboProfileEyeColor.Text) > 0 And cboProfileEyeColor.Tag Then
                ' See if the new EyeColor is already in the database.  If it is, get it's ID
                Results = SharedState.CalendarDataSet.Tables("EyeColors").Select("EyeColor = '" & Replace(cboProfileEyeColor.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_EyeColor = Results(0)
                End If
                If Not (DR_EyeColor Is Nothing) Then
                    SharedState.TotalRecords = DR_EyeColor("EyeColor_ID")
                Else
                    ' If the Eye Color is not in the database, add it and get the new ID
                    DR_EyeColor = SharedState.CalendarDataSet.Tables("EyeColors").NewRow
                    DR_EyeColor("User_ID") = SharedState.BytesCopied
                    DR_EyeColor("UserGroup_ID") = SharedState.BytesTotal
                    DR_EyeColor("DateTimeStamp") = Now()
                    DR_EyeColor("Published") = True
                    DR_EyeColor("EyeColor") = cboProfileEyeColor.Text
                    SharedState.CalendarDataSet.Tables("EyeColors").Rows.Add(DR_EyeColor)
                    Try
                        AddHandler SharedState.CalendarAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.CalendarAdapter.Update(SharedState.CalendarDataSet, "EyeColors")
                        SharedState.TotalRecords = DR_EyeColor("EyeColor_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.CalendarAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileEyeColor.Items.Add(cboProfileEyeColor.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.CalendarAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.TotalRecords = 0
            End If

            ' HairColors lookup; the ID lands in SkippedRecords and is written to HairColor_ID.
            If Len(cboProfileHairColor.Text) > 0 And cboProfileHairColor.Tag Then
                ' See if the new Hair Color is already in the database.  If it is, get it's ID
                Results = SharedState.AccountDataSet.Tables("HairColors").Select("HairColor = '" & Replace(cboProfileHairColor.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_HairColor = Results(0)
                End If
                If Not (DR_HairColor Is Nothing) Then
                    SharedState.SkippedRecords = DR_HairColor("HairColor_ID")
                Else
                    ' If the Hair Color is not in the database, add it and get the new ID
                    DR_HairColor = SharedState.AccountDataSet.Tables("HairColors").NewRow
                    DR_HairColor("User_ID") = SharedState.BytesCopied
                    DR_HairColor("UserGroup_ID") = SharedState.BytesTotal
                    DR_HairColor("DateTimeStamp") = Now()
                    DR_HairColor("Published") = True
                    DR_HairColor("HairColor") = cboProfileHairColor.Text
                    SharedState.AccountDataSet.Tables("HairColors").Rows.Add(DR_HairColor)
                    Try
                        AddHandler SharedState.AccountAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.AccountAdapter.Update(SharedState.AccountDataSet, "HairColors")
                        SharedState.SkippedRecords = DR_HairColor("HairColor_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.AccountAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileHairColor.Items.Add(cboProfileHairColor.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.AccountAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.SkippedRecords = 0
            End If

            ' MajorInterests lookup; the ID lands in ErrorCount and is written to
            ' MajorInterest_ID.
            If Len(cboProfileMajorInterest.Text) > 0 And cboProfileMajorInterest.Tag Then
                ' See if the new MajorInterest is already in the database.  If it is, get it's ID
                Results = SharedState.BillingDataSet.Tables("MajorInterests").Select("MajorInterest = '" & Replace(cboProfileMajorInterest.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_MajorInterest = Results(0)
                End If
                If Not (DR_MajorInterest Is Nothing) Then
                    SharedState.ErrorCount = DR_MajorInterest("MajorInterest_ID")
                Else
                    ' If the MajorInterest is not in the database, add it and get the new ID
                    DR_MajorInterest = SharedState.BillingDataSet.Tables("MajorInterests").NewRow
                    DR_MajorInterest("User_ID") = SharedState.BytesCopied
                    DR_MajorInterest("UserGroup_ID") = SharedState.BytesTotal
                    DR_MajorInterest("DateTimeStamp") = Now()
                    DR_MajorInterest("Published") = True
                    DR_MajorInterest("MajorInterest") = cboProfileMajorInterest.Text
                    SharedState.BillingDataSet.Tables("MajorInterests").Rows.Add(DR_MajorInterest)
                    Try
                        AddHandler SharedState.BillingAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.BillingAdapter.Update(SharedState.BillingDataSet, "MajorInterests")
                        SharedState.ErrorCount = DR_MajorInterest("MajorInterest_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.BillingAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileMajorInterest.Items.Add(cboProfileMajorInterest.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.BillingAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.ErrorCount = 0
            End If

            ' FavoriteFoods lookup; the ID lands in WarningCount and is written to
            ' FavoriteFood_ID.
            If Len(cboProfileFavoriteFood.Text) > 0 And cboProfileFavoriteFood.Tag Then
                ' See if the new FavoriteFood is already in the database.  If it is, get it's ID
                Results = SharedState.ReminderDataSet.Tables("FavoriteFoods").Select("FavoriteFood = '" & Replace(cboProfileFavoriteFood.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_FavoriteFood = Results(0)
                End If
                If Not (DR_FavoriteFood Is Nothing) Then
                    SharedState.WarningCount = DR_FavoriteFood("FavoriteFood_ID")
                Else
                    ' If the FavoriteFood is not in the database, add it and get the new ID
                    DR_FavoriteFood = SharedState.ReminderDataSet.Tables("FavoriteFoods").NewRow
                    DR_FavoriteFood("User_ID") = SharedState.BytesCopied
                    DR_FavoriteFood("UserGroup_ID") = SharedState.BytesTotal
                    DR_FavoriteFood("DateTimeStamp") = Now()
                    DR_FavoriteFood("Published") = True
                    DR_FavoriteFood("FavoriteFood") = cboProfileFavoriteFood.Text
                    SharedState.ReminderDataSet.Tables("FavoriteFoods").Rows.Add(DR_FavoriteFood)
                    Try
                        AddHandler SharedState.ReminderAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.ReminderAdapter.Update(SharedState.ReminderDataSet, "FavoriteFoods")
                        SharedState.WarningCount = DR_FavoriteFood("FavoriteFood_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.ReminderAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileFavoriteFood.Items.Add(cboProfileFavoriteFood.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.ReminderAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.WarningCount = 0
            End If

            ' Education lookup; the ID lands in CallCount and is written to Education_ID.
            If Len(cboProfileEducation.Text) > 0 And cboProfileEducation.Tag Then
                ' See if the new Education is already in the database.  If it is, get it's ID
                Results = SharedState.ScheduleDataSet.Tables("Education").Select("Education = '" & Replace(cboProfileEducation.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_Education = Results(0)
                End If
                If Not (DR_Education Is Nothing) Then
                    SharedState.CallCount = DR_Education("Education_ID")
                Else
                    ' If Education is not in the database, add it and get the new ID
                    DR_Education = SharedState.ScheduleDataSet.Tables("Education").NewRow
                    DR_Education("User_ID") = SharedState.BytesCopied
                    DR_Education("UserGroup_ID") = SharedState.BytesTotal
                    DR_Education("DateTimeStamp") = Now()
                    DR_Education("Published") = True
                    DR_Education("Education") = cboProfileEducation.Text
                    SharedState.ScheduleDataSet.Tables("Education").Rows.Add(DR_Education)
                    Try
                        AddHandler SharedState.ScheduleAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.ScheduleAdapter.Update(SharedState.ScheduleDataSet, "Education")
                        SharedState.CallCount = DR_Education("Education_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.ScheduleAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileEducation.Items.Add(cboProfileEducation.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.ScheduleAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.CallCount = 0
            End If

            ' Professions lookup; the ID lands in MaxCallLength and is written to Profession_ID.
            If Len(cboProfileProfession.Text) > 0 And cboProfileProfession.Tag Then
                ' See if the new Profession is already in the database.  If it is, get it's ID
                Results = SharedState.InvoiceDataSet.Tables("Professions").Select("Profession = '" & Replace(cboProfileProfession.Text, "'", "''") & "'")
                If Results.Length > 0 Then
                    DR_Profession = Results(0)
                End If
                If Not (DR_Profession Is Nothing) Then
                    SharedState.MaxCallLength = DR_Profession("Profession_ID")
                Else
                    ' If the Profession is not in the database, add it and get the new ID
                    DR_Profession = SharedState.InvoiceDataSet.Tables("Professions").NewRow
                    DR_Profession("User_ID") = SharedState.BytesCopied
                    DR_Profession("UserGroup_ID") = SharedState.BytesTotal
                    DR_Profession("DateTimeStamp") = Now()
                    DR_Profession("Published") = True
                    DR_Profession("Profession") = cboProfileProfession.Text
                    SharedState.InvoiceDataSet.Tables("Professions").Rows.Add(DR_Profession)
                    Try
                        AddHandler SharedState.InvoiceAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        SharedState.InvoiceAdapter.Update(SharedState.InvoiceDataSet, "Professions")
                        SharedState.MaxCallLength = DR_Profession("Profession_ID") ' This syntax gets the full value of the autonumber
                        RemoveHandler SharedState.InvoiceAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        cboProfileProfession.Items.Add(cboProfileProfession.Text)
                    Catch ex As Exception
                        RemoveHandler SharedState.InvoiceAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                        MsgBox(ex.Message)
                    End Try
                End If
            Else
                SharedState.MaxCallLength = 0
            End If


            ' DR_Profile stays Nothing unless ProfileEditMode is 2 on entry. From here on, 2 means
            ' update an existing profile and 1 means a new row still to be inserted.
            Dim DR_Profile As DataRow
            If SharedState.ProfileEditMode = 2 Then
                ' Get Profile info
                DR_Profile = SharedState.SortDataSet.Tables("ContactProfile").Rows.Find(SharedState.ColumnCount)
                ' No profile row with key ColumnCount exists, so a new one is built for contact
                ' StopTicks. ProfileEditMode switches to 1 so the insert branch runs instead of the
                ' update.
                If DR_Profile Is Nothing Then
                    DR_Profile = SharedState.SortDataSet.Tables("ContactProfile").NewRow
                    DR_Profile("Contact_ID") = SharedState.StopTicks
                    DR_Profile("User_ID") = SharedState.BytesCopied
                    DR_Profile("UserGroup_ID") = SharedState.BytesTotal
                    DR_Profile("DateTimeStamp") = Now()
                    DR_Profile("Published") = True
                    SharedState.ProfileEditMode = 1 ' change to "new" state
                Else
                    ' BeginEdit holds the field changes below as a proposed version until EndEdit
                    ' commits them before Update.
                    DR_Profile.BeginEdit()
                End If
            End If
            ' Each column is written only when its control's Tag is set, so untouched columns keep
            ' their stored values on update.
            If txtProfilePseudonym.Tag = True Then
                DR_Profile("PseudonymNickName") = txtProfilePseudonym.Text
            End If
            If PathTextBox.Tag = True Then
                DR_Profile("ContactID") = PathTextBox.Text
            End If
            If mskProfileDOBInception.Tag = True Then
                Try
                    ' A text that cannot be stored as a date raises here. The message is shown and
                    ' the save goes on with DOBInception unchanged.
                    DR_Profile("DOBInception") = mskProfileDOBInception.CtlText
                Catch ex As Exception
                    MsgBox("The Date of Birth / Inception date is not a valid date")
                End Try
            End If

            If AnniversaryMonthComboBox.Tag = True Then
                ' Only the three-letter abbreviations Jan to Dec map to 1 to 12. Any other text
                ' leaves AnniversaryMonth unchanged.
                Select Case AnniversaryMonthComboBox.Text
                    Case "Jan"
                        DR_Profile("AnniversaryMonth") = 1
                    Case "Feb"
                        DR_Profile("AnniversaryMonth") = 2
                    Case "Mar"
                        DR_Profile("AnniversaryMonth") = 3
                    Case "Apr"
                        DR_Profile("AnniversaryMonth") = 4
                    Case "May"
                        DR_Profile("AnniversaryMonth") = 5
                    Case "Jun"
                        DR_Profile("AnniversaryMonth") = 6
                    Case "Jul"
                        DR_Profile("AnniversaryMonth") = 7
                    Case "Aug"
                        DR_Profile("AnniversaryMonth") = 8
                    Case "Sep"
                        DR_Profile("AnniversaryMonth") = 9
                    Case "Oct"
                        DR_Profile("AnniversaryMonth") = 10
                    Case "Nov"
                        DR_Profile("AnniversaryMonth") = 11
                    Case "Dec"
                        DR_Profile("AnniversaryMonth") = 12
                End Select
            End If

            If AnniversaryDayNumeric.Tag = True Then
                ' The control's Value is stored as the anniversary day as it stands. Its range
                ' comes from the control's Minimum and Maximum.
                DR_Profile("AnniversaryDay") = AnniversaryDayNumeric.Value
            End If
            If SelectionComboBox48.Tag = True Then
                ' PageNumber was set by the AnniversaryType lookup above, even when the value is
                ' 0.
                DR_Profile("AnniversaryType_ID") = SharedState.PageNumber
            End If

            If cboProfileGender.Tag = True Then
                DR_Profile("Gender") = cboProfileGender.Text
            End If
            If cboProfileEyeColor.Tag = True Then
                DR_Profile("EyeColor_ID") = SharedState.TotalRecords
            End If
            If cboProfileHairColor.Tag = True Then
                DR_Profile("HairColor_ID") = SharedState.SkippedRecords
            End If
            If txtProfileHeight.Tag = True Then
                DR_Profile("Height") = txtProfileHeight.Text
            End If

            If txtProfileWeight.Tag = True Then
                DR_Profile("Weight") = txtProfileWeight.Text
            End If
            If cboProfileMajorInterest.Tag = True Then
                DR_Profile("MajorInterest_ID") = SharedState.ErrorCount
            End If
            If cboProfileFavoriteFood.Tag = True Then
                DR_Profile("FavoriteFood_ID") = SharedState.WarningCount
            End If
            If cboProfileEducation.Tag = True Then
                DR_Profile("Education_ID") = SharedState.CallCount
            End If
            If cboProfileProfession.Tag = True Then
                DR_Profile("Profession_ID") = SharedState.MaxCallLength
            End If
            If ScaleCombo.Tag = True Then
                DR_Profile("RelationType_ID") = SharedState.MinCallLength
            End If

            If SharedState.ProfileEditMode = 1 Then ' New Record
                ' The row is added only after all changed fields are set, so one Update inserts it
                ' complete.
                SharedState.SortDataSet.Tables("ContactProfile").Rows.Add(DR_Profile)
                Try
                    AddHandler SharedState.SortAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.SortAdapter.Update(SharedState.SortDataSet, "ContactProfile")
                    ' ColumnCount now holds the new ContactProfile_ID, which the Contacts link
                    ' below reads.
                    SharedState.ColumnCount = DR_Profile("ContactProfile_ID")
                    RemoveHandler SharedState.SortAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                Catch ex As DBConcurrencyException
                    MsgBox("Update Failed:" & vbNewLine & ex.Message)
                End Try

                ' The table is reloaded after the insert attempt, whether or not the Update
                ' succeeded.
                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.SortAdapter, SharedState.SortCommandBuilder, SharedState.SortDataSet, "ContactProfile", "", Nothing, "ContactProfile_ID", True)
            ElseIf SharedState.ProfileEditMode = 2 Then ' Update
                ' EndEdit commits the proposed values so Update sees the row as modified.
                DR_Profile.EndEdit()
                Try
                    SharedState.SortAdapter.Update(SharedState.SortDataSet, "ContactProfile")
                Catch ex As DBConcurrencyException
                    MsgBox("Update Failed:" & vbNewLine & ex.Message)
                End Try
            End If

            ' Linking runs only after an insert. On the update path the Contacts row is not
            ' touched.
            If SharedState.ProfileEditMode = 1 Then ' Add pointer to the new Profile to the Contact
                ' DR_Profile is reused here for the Contacts row with key StopTicks. If no such
                ' row exists, the link is skipped without a message.
                DR_Profile = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
                If Not (DR_Profile Is Nothing) Then
                    DR_Profile.BeginEdit()
                    DR_Profile("ContactProfile_ID") = SharedState.ColumnCount
                    DR_Profile.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch ex As DBConcurrencyException
                        MsgBox("Contact Update Failed:" & vbNewLine & ex.Message)
                    End Try
                End If
            End If

            ' Statistics are saved and the lists reloaded only after the profile and contact
            ' writes above.
            SaveContactStatistics() ' Write back To Profiles
            LoadContactStatistics(SharedState.TotalCallLength, True) ' changes made - Refill lists

            ' Clearing every Tag makes the next call skip the whole save unless a control is
            ' changed again.
            txtProfilePseudonym.Tag = False
            PathTextBox.Tag = False
            mskProfileDOBInception.Tag = False
            AnniversaryMonthComboBox.Tag = False
            AnniversaryDayNumeric.Tag = False
            SelectionComboBox48.Tag = False
            cboProfileGender.Tag = False
            cboProfileEyeColor.Tag = False
            cboProfileHairColor.Tag = False
            txtProfileHeight.Tag = False
            txtProfileWeight.Tag = False
            cboProfileMajorInterest.Tag = False
            cboProfileFavoriteFood.Tag = False
            cboProfileEducation.Tag = False
            cboProfileProfession.Tag = False
            ScaleCombo.Tag = False

        End If

    End Sub


End Class
