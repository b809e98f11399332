' Fills the contact form's profile inputs from one ContactProfile row held in SharedState. The row
' is found by primary key, and its own columns are copied into text boxes and selectors. Each
' foreign-key column is then resolved through a lookup table in one of the SharedState data sets,
' and that entry's text is shown. The matched IDs are also written into SharedState fields, where
' the form's other code can read them after this call. Inputs are disabled during the load and
' re-enabled before every return.
Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

#Region " Procedures "

    Private Function LoadContactProfile(ByVal lngContactProfile_ID As Long) As Boolean
        ' Clearing first means that a missing row, or a lookup that fails, leaves its input blank
        ' instead of showing the previously loaded profile.
        DisableProfileInputs()
        ClearProfileInputs()

        ' A zero ID loads nothing: the inputs stay cleared and are re-enabled, and the caller gets
        ' False.
        If lngContactProfile_ID = 0 Then
            EnableProfileInputs()
            Return False
        End If

        ' Rows.Find searches by the table's primary key. The result is kept in
        ' SharedState.SortRow, so it stays available to other code after this call.
        SharedState.SortRow = SharedState.SortDataSet.Tables("ContactProfile").Rows.Find(lngContactProfile_ID)

        If Not SharedState.SortRow Is Nothing Then
            ' Concatenating with "0" turns a null column into "0" before the implicit conversion
            ' to a number. A value of 12 becomes "012", which converts back to 12.
            SharedState.ColumnCount = 0 & SharedState.SortRow.Item("ContactProfile_ID")
            txtProfilePseudonym.Text = "" & SharedState.SortRow.Item("PseudonymNickName")
            PathTextBox.Text = "" & SharedState.SortRow.Item("ContactID")
            Try : mskProfileDOBInception.CtlText = "" & SharedState.SortRow.Item("DOBInception") : Catch ex As Exception : End Try
            ' Subtraction binds tighter than &, so month 3 gives "0" & 2, which is index 2 in a
            ' zero-based list. A failed conversion or an out-of-range index is swallowed, and the
            ' selection stays as cleared.
            Try : AnniversaryMonthComboBox.SelectedIndex = 0 & SharedState.SortRow.Item("AnniversaryMonth") - 1 : Catch ex As Exception : End Try
            AnniversaryDayNumeric.Value = 0 & SharedState.SortRow.Item("AnniversaryDay")

            cboProfileGender.Text = "" & SharedState.SortRow.Item("Gender")
            txtProfileHeight.Text = "" & SharedState.SortRow.Item("Height")
            txtProfileWeight.Text = "" & SharedState.SortRow.Item("Weight")

            ' This is lookup table information.
            Dim drAnniversaryTypes As DataRow, drEyeColors As DataRow
            Dim drHairColors As DataRow, drMajorInterests As DataRow
            Dim drFavoriteFoods As DataRow, drEducation As DataRow
            Dim drProfessions As DataRow, drRelationTypes As DataRow

            ' Every lookup below follows the same pattern. Find runs on the profile's foreign key
            ' inside a Try, so a missing table or an unusable key leaves the row Nothing. Only a
            ' found row updates both the shared ID field and the combo text.
            Try : drAnniversaryTypes = SharedState.CategoryDataSet.Tables("AnniversaryTypes").Rows.Find(SharedState.SortRow.Item("AnniversaryType_ID")) : Catch ex As Exception : End Try
            If Not drAnniversaryTypes Is Nothing Then
                SharedState.PageNumber = drAnniversaryTypes("AnniversaryType_ID") : SelectionComboBox48.Text = drAnniversaryTypes("AnniversaryType")
            End If

            Try : drEyeColors = SharedState.CalendarDataSet.Tables("EyeColors").Rows.Find(SharedState.SortRow.Item("EyeColor_ID")) : Catch ex As Exception : End Try
            If Not drEyeColors Is Nothing Then
                SharedState.TotalRecords = drEyeColors("EyeColor_ID") : cboProfileEyeColor.Text = drEyeColors("EyeColor")
            End If

            Try : drHairColors = SharedState.AccountDataSet.Tables("HairColors").Rows.Find(SharedState.SortRow.Item("HairColor_ID")) : Catch ex As Exception : End Try
            If Not drHairColors Is Nothing Then
                SharedState.SkippedRecords = drHairColors("HairColor_ID") : cboProfileHairColor.Text = drHairColors("HairColor")
            End If

            Try : drMajorInterests = SharedState.BillingDataSet.Tables("MajorInterests").Rows.Find(SharedState.SortRow.Item("MajorInterest_ID")) : Catch ex As Exception : End Try
            If Not drMajorInterests Is Nothing Then
                SharedState.ErrorCount = drMajorInterests("MajorInterest_ID") : cboProfileMajorInterest.Text = drMajorInterests("MajorInterest")
            End If

            Try : drFavoriteFoods = SharedState.ReminderDataSet.Tables("FavoriteFoods").Rows.Find(SharedState.SortRow.Item("FavoriteFood_ID")) : Catch ex As Exception : End Try
            If Not drFavoriteFoods Is Nothing Then
                SharedState.WarningCount = drFavoriteFoods("FavoriteFood_ID") : cboProfileFavoriteFood.Text = drFavoriteFoods("FavoriteFood")
            End If

            Try : drEducation = SharedState.ScheduleDataSet.Tables("Education").Rows.Find(SharedState.SortRow.Item("Education_ID")) : Catch ex As Exception : End Try
            If Not drEducation Is Nothing Then
                SharedState.CallCount = drEducation("Education_ID") : cboProfileEducation.Text = drEducation("Education")
            End If

            Try : drProfessions = SharedState.InvoiceDataSet.Tables("Professions").Rows.Find(SharedState.SortRow.Item("Profession_ID")) : Catch ex As Exception : End Try
            If Not drProfessions Is Nothing Then
                SharedState.MaxCallLength = drProfessions("Profession_ID") : cboProfileProfession.Text = drProfessions("Profession")
            End If

            Try : drRelationTypes = SharedState.ProfileDataSet.Tables("RelationTypes").Rows.Find(SharedState.SortRow.Item("RelationType_ID")) : Catch ex As Exception : End Try
            If Not drRelationTypes Is Nothing Then
                SharedState.MinCallLength = drRelationTypes("RelationType_ID") : ScaleCombo.Text = drRelationTypes("RelationType")
            End If

            ' Assigning to the function name sets the result without returning, so
            ' EnableProfileInputs still runs on both branches.
            LoadContactProfile = True
        Else
            LoadContactProfile = False
        End If
        EnableProfileInputs()
    End Function

#End Region

End Class
