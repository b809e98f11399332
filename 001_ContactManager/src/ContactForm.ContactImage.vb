' Handles a contact's single picture on the form: choosing it from a file or pasting it from the
' clipboard, saving it, removing it, reloading it and redrawing its preview. Saving writes an
' ImageGraphics row, and optionally a 64x48 PNG row in ContactThumbnails, then points the Contacts
' row's ImageGraphic_ID at the image. The handlers share state through SharedState:
' ReportPageCount holds the current ImageGraphic_ID (0 means none), StopTicks is the contact key,
' ImportPath and ExportPath are folder and file, and IsVisible is True while a pasted image waits
' in _clipboardImage. Browse or Paste opens an edit mode that only Save or Cancel closes, and both
' of those reset IsVisible.
Imports System.Drawing.Imaging

Partial Public Class ContactForm

    Inherits System.Windows.Forms.Form

#Region "BrowseImageClick"
    ''' <summary>
    ''' Acts only when the dialog returns OK with a file name, then switches the form into edit
    ''' mode: title box, thumbnail option, Save and Cancel are shown, and Insert, Remove,
    ''' ButtonFifth and the paste button are hidden. IsVisible is not set here, so Save treats the
    ''' choice as a file on disk and stores a reference to its folder and name instead of writing a
    ''' copy.
    ''' </summary>
    Private Sub BrowseImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactImageInsert.Click
        ' Display the OpenFileDialog when the user presses the Select Contact Image button.

        OpenFileDialogGraphics.RestoreDirectory = True
        If OpenFileDialogGraphics.ShowDialog() = DialogResult.OK And OpenFileDialogGraphics.FileName.Length > 0 Then
            Dim pathfname As String
            pathfname = OpenFileDialogGraphics.FileName
            ' ImportPath holds the folder and ExportPath the file name. Later code rejoins them as
            ' ImportPath & "\" & ExportPath. Both keep their case, which a Linux file system needs to
            ' find the file again.
            SharedState.ImportPath = Helpers.GetDirectoryFromPath(pathfname, False)
            SharedState.ExportPath = Helpers.GetFileNameFromPath(pathfname, False)

            LblContactImageDisplayTitle.Text = SharedState.ExportPath
            PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
            ' The preview is scaled to the picture box, while the original file stays untouched on
            ' disk.
            PicContactImage.Image = Helpers.CreateThumbnail(Image.FromFile(pathfname), PicContactImage.Width, PicContactImage.Height, True)

            LblContactImageTitle.Visible = True
            txtContactImageTitle.Visible = True
            chkContactImageStoreThumbNail.Visible = True
            BtnContactImageSave.Visible = True
            BtnContactImageCancel.Visible = True
            btnContactImageInsert.Visible = False
            btnContactImageRemove.Visible = False
            ButtonFifth.Visible = False
            ' The title box is cleared so a title typed for an earlier image is not stored with
            ' this one.
            txtContactImageTitle.Text = ""
            DetailButton.Visible = False

        End If

    End Sub
#End Region

#Region "PasteClipboardImageClick"

    ''' <summary>
    ''' A pasted image exists only in memory, so it is kept in _clipboardImage and IsVisible is set,
    ''' which tells Save to write it out as a JPEG first. DetailTextBox is shown so the user can
    ''' name that file.
    ''' </summary>
    Private Sub PasteClipboardImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles DetailButton.Click
        ' Paste the contents of the Clipboard.

        Dim apicture As Image
        Dim data1 As IDataObject
        data1 = Clipboard.GetDataObject ' What's currently on the Clipboard.

        ' When the clipboard holds neither format, only a message is shown and the form stays as
        ' it was.
        If data1.GetDataPresent(DataFormats.Bitmap) Or _
            data1.GetDataPresent(DataFormats.Tiff) Then
            ' Yes it is a Bitmap or Tiff graphic, so paste the graphic into the Form.
            apicture = data1.GetData(DataFormats.Bitmap)
            _clipboardImage = apicture
            LblContactImageDisplayTitle.Text = "Windows ClipBoard"
            PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
            PicContactImage.Image = Helpers.CreateThumbnail(apicture, PicContactImage.Width, PicContactImage.Height, True)

            LblContactImageTitle.Visible = True
            txtContactImageTitle.Visible = True
            chkContactImageStoreThumbNail.Visible = True

            NoteLabel3.Visible = True
            DetailTextBox.Visible = True
            NoteCaptionLabel.Visible = True

            BtnContactImageSave.Visible = True
            BtnContactImageCancel.Visible = True

            btnContactImageInsert.Visible = False
            DetailButton.Visible = False

            ImagePrintButton.Visible = False
            btnContactImageRemove.Visible = False
            ButtonFifth.Visible = False
            ButtonSeventh.Visible = False
            txtContactImageTitle.Text = "Windows ClipBoard"
            ' Save, Cancel and the thumbnail check handlers read this flag to pick _clipboardImage
            ' instead of loading ImportPath\ExportPath.
            SharedState.IsVisible = True
        Else
            MsgBox("No image has been copied to the Windows ClipBoard.")
        End If

    End Sub
#End Region
#Region "RemoveContactImageClick"

    ''' <summary>
    ''' After a Yes, it deletes the image row, the contact's first ImageZoomFormSizes row and its
    ''' first ContactThumbnails row, then sets the contact's ImageGraphic_ID to 0. A failed adapter
    ''' update shows the exception and the remaining steps still run. Each table is reloaded after
    ''' its delete so the cached rows match the database.
    ''' </summary>
    Private Sub RemoveContactImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactImageRemove.Click

        Dim arows() As DataRow
        Dim rowthum, rowimg, rowZoomImageSize As DataRow

        Dim ContactName As String = SearchTextBox2.Text
        Dim response As DialogResult
        response = MessageBox.Show("Remove the reference to the Contact Image?", _
             "Remove Contact Image", MessageBoxButtons.YesNo)
        If response = DialogResult.No Then Exit Sub

        ' Remove the reference to the Contact Image.

        PicContactImage.Image = Nothing

        ' With ReportPageCount 0 the contact has no stored image, so no table is touched and only
        ' the buttons are reset.
        If SharedState.ReportPageCount > 0 Then
            rowimg = SharedState.FeeDataSet.Tables("ImageGraphics").Rows.Find(SharedState.ReportPageCount)
            If rowimg IsNot Nothing Then
                rowimg.Delete()
                Try
                    SharedState.FeeAdapter.Update(SharedState.FeeDataSet, "ImageGraphics")
                Catch ermsg As Exception
                    MsgBox(ermsg.ToString)
                End Try
                Helpers.LoadTableWithAdapter(SharedState.RepairConnection, SharedState.FeeAdapter, SharedState.FeeCommandBuilder, SharedState.FeeDataSet, "ImageGraphics", "", Nothing, "ImageGraphic_ID", True)
            End If
            ' ExportRowCount is zeroed here because it is the value written into the contact's
            ' ImageGraphic_ID further down, which also brings ReportPageCount back to 0 for Save
            ' and Cancel.
            SharedState.ExportRowCount = 0
            ' The filter quotes StopTicks as text; only the first matching row is deleted, so
            ' extra rows for the same contact stay.
            arows = SharedState.LogDataSet.Tables("ImageZoomFormSizes").Select("Contact_ID = '" & SharedState.StopTicks & "'")
            If arows.Length > 0 Then
                rowZoomImageSize = arows(0) ' Just use the 1st row found 
            End If
            If rowZoomImageSize IsNot Nothing Then
                rowZoomImageSize.Delete()
                Try
                    SharedState.LogAdapter.Update(SharedState.LogDataSet, "ImageZoomFormSizes")
                Catch ermsg As Exception
                    MsgBox(ermsg.ToString)
                End Try
                Helpers.LoadTableWithAdapter(SharedState.RepairConnection, SharedState.LogAdapter, SharedState.LogCommandBuilder, SharedState.LogDataSet, "ImageZoomFormSizes", "", Nothing, "ImageZoomFormSize_ID", True)
            End If

            arows = SharedState.SettingsDataSet.Tables("ContactThumbnails").Select("Contact_ID = '" & SharedState.StopTicks & "'")
            If arows.Length > 0 Then
                rowthum = arows(0)
            End If
            If rowthum IsNot Nothing Then
                rowthum.Delete()
                Try
                    SharedState.SettingsAdapter.Update(SharedState.SettingsDataSet, "ContactThumbnails")
                Catch ermsg As Exception
                    MsgBox(ermsg.ToString)
                End Try
                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.SettingsAdapter, SharedState.SettingsCommandBuilder, SharedState.SettingsDataSet, "ContactThumbnails", "", Nothing, "ContactThumbnail_ID", True)
            End If
            ' Cleared together with the thumbnail row.
            SharedState.ImportRowCount = 0
            Dim row1 As DataRow
            row1 = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If row1 IsNot Nothing Then
                row1.BeginEdit()
                row1("ImageGraphic_ID") = SharedState.ExportRowCount
                SharedState.ReportPageCount = SharedState.ExportRowCount
                row1.EndEdit()
                Try
                    SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                Catch ex As DBConcurrencyException
                    MsgBox("Contact Update Failed:" & vbCrLf & ex.Message)
                End Try
            End If
        End If

        LblContactImageDisplayTitle.Text = "No image yet selected"

        btnContactImageInsert.Visible = True
        ' The paste button comes back only when the platform reports Win32NT; on other platforms
        ' it stays hidden.
        If Environment.OSVersion.Platform.ToString = "Win32NT" Then
            DetailButton.Visible = True
        End If

        ImagePrintButton.Visible = False
        btnContactImageRemove.Visible = False
        ButtonFifth.Visible = False
        ButtonSeventh.Visible = False

    End Sub
#End Region
#Region "SaveImageClick"
    ''' <summary>
    ''' Works in stages: a pasted image is first written as a JPEG into PicturesPath, then the
    ''' ImageGraphics row is inserted or edited, the thumbnail row is stored if asked for, a new
    ''' image is linked to the contact, and finally the edit controls are hidden and the statistics
    ''' saved and reloaded.
    ''' </summary>
    Private Sub SaveImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnContactImageSave.Click
        ' Save Contact Image information.

        Dim rowimg, rowthum As DataRow

        ' Nothing pending, meaning no pasted image and no chosen folder or file, so there is
        ' nothing to save.
        If SharedState.IsVisible = False And Len(SharedState.ImportPath) = 0 And Len(SharedState.ExportPath) = 0 Then Exit Sub

        If SharedState.IsVisible = True Then
            ' Save the Image as a JPG file.
            SharedState.ImportPath = AppSettings.PicturesPath
            ' An empty name takes the next number from a counter kept in row 0 of
            ' SystemParameters; for example a counter of 41 becomes 42 and the file is named
            ' Img00042.jpg. The counter is stored before the file is written.
            If Len(DetailTextBox.Text) = 0 Then
                SharedState.LastUpdateTicks = SharedState.LastUpdateTicks + 1 ' Increment the counter.
                SharedState.ConversationTable.Rows(0).BeginEdit()
                SharedState.ConversationTable.Rows(0)("LastImageAutoFileNameCnt") = SharedState.LastUpdateTicks
                SharedState.ConversationTable.Rows(0).EndEdit()
                SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")
                SharedState.ExportPath = "Img" & Format(SharedState.LastUpdateTicks, "00000") & ".jpg"
            Else

                ' The extension test ignores case: "photo" becomes "photo.jpg", while "a.JPEG"
                ' stays as typed. The image is encoded as JPEG whatever name is given.
                If (Strings.Right(LCase(DetailTextBox.Text), 4) <> ".jpg" And Strings.Right(LCase(DetailTextBox.Text), 5) <> ".jpeg") Then
                    DetailTextBox.Text = DetailTextBox.Text & ".jpg"
                End If

                SharedState.ExportPath = DetailTextBox.Text
            End If
            ' File.Create replaces any existing file of the same name in that folder.
            Using picture As IO.Stream = IO.File.Create(SharedState.ImportPath & "\" & SharedState.ExportPath)
                _clipboardImage.Save(picture, ImageFormat.Jpeg)
            End Using
        End If

        Dim rowuser As DataRow
        ' ReportPageCount 0 means a new ImageGraphics row. A nonzero id that is no longer in the
        ' table also ends up as a new row, and ReportPageCount is reset to 0 so the insert branch
        ' below runs.
        If SharedState.ReportPageCount = 0 Then
            rowimg = SharedState.FeeDataSet.Tables("ImageGraphics").NewRow
        Else
            rowimg = SharedState.FeeDataSet.Tables("ImageGraphics").Rows.Find(SharedState.ReportPageCount)
            If rowimg IsNot Nothing Then
                ' The existing id is kept in ExportRowCount so the thumbnail row below can be
                ' linked to it.
                SharedState.ExportRowCount = rowimg("ImageGraphic_ID")
                rowimg.BeginEdit()
            Else
                SharedState.ReportPageCount = 0
                rowimg = SharedState.FeeDataSet.Tables("ImageGraphics").NewRow
            End If
        End If
        rowimg("ImageTitle") = "" & txtContactImageTitle.Text
        ' For a pasted image this is PicturesPath, set above, so the stored path points at the
        ' JPEG just written.
        rowimg("PathName") = SharedState.ImportPath
        rowimg("FileName") = SharedState.ExportPath
        rowimg("Contact_ID") = SharedState.StopTicks

        If SharedState.ReportPageCount = 0 Then
            ' The RowUpdated handler is attached only around this Update so the identity value the
            ' database assigns is copied back into the new row; ExportRowCount is read from that
            ' row afterwards, and removing the handler keeps it off later updates on the same
            ' adapter.
            SharedState.FeeDataSet.Tables("ImageGraphics").Rows.Add(rowimg) ' This Update creates the ImageGraphic_ID value.
            Try
                AddHandler SharedState.FeeAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentityAlternate
                SharedState.FeeAdapter.Update(SharedState.FeeDataSet, "ImageGraphics")
                RemoveHandler SharedState.FeeAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentityAlternate

                SharedState.ExportRowCount = rowimg("ImageGraphic_ID")
            Catch ermsg As Exception
                MsgBox(ermsg.ToString)
            End Try
            ' The table is reloaded after the insert so later Find calls on ImageGraphic_ID see
            ' the row as stored.
            Helpers.LoadTableWithAdapter(SharedState.RepairConnection, SharedState.FeeAdapter, SharedState.FeeCommandBuilder, SharedState.FeeDataSet, "ImageGraphics", "", Nothing, "ImageGraphic_ID", True)
        Else
            rowimg.EndEdit() ' Write changes back to the Datatable.
            Try
                SharedState.FeeAdapter.Update(SharedState.FeeDataSet, "ImageGraphics")
            Catch ermsg As Exception
                MsgBox(ermsg.ToString)
            End Try
        End If

        ' When the box is checked, a 64x48 PNG of the image is stored for the contact, replacing
        ' the contact's first existing thumbnail or adding a new row.
        If chkContactImageStoreThumbNail.CheckState = CheckState.Checked Then
            Dim arows() As DataRow
            arows = SharedState.SettingsDataSet.Tables("ContactThumbnails").Select("Contact_ID = '" & SharedState.StopTicks & "'")
            If arows.Length > 0 Then
                rowthum = arows(0) ' Just use the 1st row found in ContactThumbnails.
            End If

            ' The contact's own row is edited; a contact with none gets a new row, and
            ' ImportRowCount 0 tells the insert below.
            If rowthum IsNot Nothing Then
                SharedState.ImportRowCount = rowthum("ContactThumbnail_ID")
                rowthum.BeginEdit() ' Start an Edit Session.
            Else
                SharedState.ImportRowCount = 0
                rowthum = SharedState.SettingsDataSet.Tables("ContactThumbnails").NewRow
                ' Only new rows get these fields: User_ID from BytesCopied, UserGroup_ID from
                ' BytesTotal, the current time and Published set to True.
                rowthum("User_ID") = SharedState.BytesCopied ' The following lines are used when new records are added. 
                rowthum("UserGroup_ID") = SharedState.BytesTotal
                rowthum("DateTimeStamp") = System.DateTime.Now
                rowthum("Published") = True
            End If

            ' The thumbnail is built from the file on disk, so for a pasted image it reads back
            ' the JPEG written above.
            Dim imageTN As Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), 64, 48, True)

            rowthum("ImageThumbNail") = Helpers.ImageToByteArray(imageTN, ImageFormat.Png)
            rowthum("Contact_ID") = SharedState.StopTicks
            ' Links the thumbnail to the image row id found or created above.
            rowthum("ImageGraphic_ID") = SharedState.ExportRowCount
            If SharedState.ImportRowCount = 0 Then
                SharedState.SettingsDataSet.Tables("ContactThumbnails").Rows.Add(rowthum) ' This Update creates the ContactThumbnail_ID value.
                Try
                    ' The same attach, update and detach pattern as the image insert, so the new
                    ' ContactThumbnail_ID is read back into the row.
                    AddHandler SharedState.SettingsAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.SettingsAdapter.Update(SharedState.SettingsDataSet, "ContactThumbnails")
                    RemoveHandler SharedState.SettingsAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                    SharedState.ImportRowCount = rowthum("ContactThumbnail_ID")
                Catch ermsg As Exception
                    MsgBox(ermsg.ToString)
                End Try
                Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.SettingsAdapter, SharedState.SettingsCommandBuilder, SharedState.SettingsDataSet, "ContactThumbnails", "", Nothing, "ContactThumbnail_ID", True)
            Else
                rowthum.EndEdit() ' Write changes back to the Datatable.
                Try
                    SharedState.SettingsAdapter.Update(SharedState.SettingsDataSet, "ContactThumbnails")
                Catch ermsg As Exception
                    MsgBox(ermsg.ToString)
                End Try
            End If
        End If

        ' Updates to the Contact table.
        If SharedState.ReportPageCount = 0 Then
            ' The contact is updated only for a new image; an edited image keeps the id the
            ' contact already has.
            rowuser = SharedState.ReportDataSet.Tables("Contacts").Rows.Find(SharedState.StopTicks)
            If rowuser IsNot Nothing Then

                ' Joining 0 with the field turns DBNull into "0" and, for example, 7 into "07", so
                ' both a null and a zero id count as "no image" and only then is the new id
                ' written. ReportPageCount then takes it, so the next Save edits this row.
                If (0 & rowuser("ImageGraphic_ID")) = 0 Then
                    rowuser.BeginEdit()
                    rowuser("ImageGraphic_ID") = SharedState.ExportRowCount
                    SharedState.ReportPageCount = SharedState.ExportRowCount
                    rowuser.EndEdit()
                    Try
                        SharedState.ReportAdapter.Update(SharedState.ReportDataSet, "Contacts")
                    Catch ex As DBConcurrencyException
                        MsgBox("Contact Update Failed:" & vbCrLf & ex.Message)
                    End Try
                End If

            End If
        End If

        LblContactImageTitle.Visible = False
        txtContactImageTitle.Visible = False
        chkContactImageStoreThumbNail.Visible = False
        chkContactImagePreviewThumbNail.Visible = False

        ' Read after the box is hidden but before it is cleared below: when checked, the picture
        ' box, which was showing the 64x48 preview, gets the full-size view back.
        If chkContactImagePreviewThumbNail.CheckState = CheckState.Checked Then

            If SharedState.IsVisible = False Then
                PicContactImage.Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), PicContactImage.Width, PicContactImage.Height, True)
            Else
                PicContactImage.Image = Helpers.CreateThumbnail(_clipboardImage, PicContactImage.Width, PicContactImage.Height, True)
            End If
        End If
        ' Clearing the boxes can fire their CheckedChanged handlers, which redraw the image;
        ' IsVisible is still set at this point, so a pasted image is redrawn from memory.
        chkContactImageStoreThumbNail.Checked = False
        chkContactImagePreviewThumbNail.Checked = False

        NoteLabel3.Visible = False
        DetailTextBox.Visible = False
        NoteCaptionLabel.Visible = False

        ImagePrintButton.Visible = True
        btnContactImageRemove.Visible = True
        ButtonFifth.Visible = True
        ButtonSeventh.Visible = True

        BtnContactImageSave.Visible = False
        BtnContactImageCancel.Visible = False
        btnContactImageInsert.Visible = False
        DetailButton.Visible = False

        ' The label shows the typed title, or the file name if none was given.
        If txtContactImageTitle.Text.Length = 0 Then
            LblContactImageDisplayTitle.Text = SharedState.ExportPath
        Else
            LblContactImageDisplayTitle.Text = txtContactImageTitle.Text
        End If

        ' Statistics are saved before they are reloaded with TotalCallLength, so the reload sees
        ' the new values.
        SaveContactStatistics()
        Call LoadContactStatistics(SharedState.TotalCallLength, True)

        ' Reset only after every step that reads the flag has run.
        SharedState.IsVisible = False
        Me.ActiveControl = StatusLine

        StatusLine.Text = "Inserted Image " & SharedState.ImportPath & "\" & SharedState.ExportPath

    End Sub

#End Region
#Region "CancelEditClick"
    ''' <summary>
    ''' Nothing is written. When the contact already has an image, LoadContactImage restores it
    ''' along with its buttons; otherwise the form returns to the "no image" state. A pasted image
    ''' is dropped without ever being saved to a file.
    ''' </summary>
    Private Sub CancelEditClick(ByVal sender As Object, ByVal e As EventArgs) Handles BtnContactImageCancel.Click

        LblContactImageTitle.Visible = False
        txtContactImageTitle.Visible = False
        chkContactImageStoreThumbNail.Visible = False
        chkContactImagePreviewThumbNail.Visible = False

        NoteLabel3.Visible = False
        DetailTextBox.Visible = False
        NoteCaptionLabel.Visible = False

        ' If a box was checked, unchecking it fires its handler and redraws the image; because
        ' IsVisible is still True then for a paste, that redraw uses _clipboardImage instead of a
        ' file.
        chkContactImageStoreThumbNail.Checked = False
        chkContactImagePreviewThumbNail.Checked = False

        If SharedState.ReportPageCount > 0 Then
            LoadContactImage(SharedState.ReportPageCount)
        Else
            LblContactImageDisplayTitle.Text = "No image yet selected"
            PicContactImage.Image = Nothing
            btnContactImageInsert.Visible = True
            If Environment.OSVersion.Platform.ToString = "Win32NT" Then
                DetailButton.Visible = True
            End If

        End If
        BtnContactImageSave.Visible = False
        BtnContactImageCancel.Visible = False

        SharedState.IsVisible = False ' Ensure that this is turned off.

    End Sub

#End Region
#Region "CopyImageClick"
    Private Sub CopyImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSeventh.Click
        ' Copies what the picture box shows, which is the scaled thumbnail rather than the
        ' original file.
        Clipboard.SetDataObject(PicContactImage.Image)
        StatusLine.Text = "The Contact Image was copied to the Windows ClipBoard."
    End Sub
#End Region
#Region "SizeModeChanged"
    Private Sub SizeModeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboContactImageSizeAdjust.SelectedIndexChanged
        ' While IsImageLoaded is False a load is in progress. Combo text other than the three listed
        ' leaves the mode unchanged.
        If SharedState.IsImageLoaded = False Then Exit Sub
        ' The combo text is compared exactly, so the case must match the three listed values.
        Select Case cboContactImageSizeAdjust.Text
            Case "Normal"
                PicContactImage.SizeMode = PictureBoxSizeMode.Normal

            Case "Stretch"
                PicContactImage.SizeMode = PictureBoxSizeMode.StretchImage

            Case "Center"
                PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage

        End Select
    End Sub
#End Region
#Region "LoadContactImage"
    ''' <summary>
    ''' The stored PathName is tried first, then the PicturesPath folder, and then an error label
    ''' is shown. IsImageLoaded stays False throughout so SizeModeChanged ignores changes made while
    ''' loading.
    ''' </summary>
    Private Sub LoadContactImage(ByVal lngContactImage_ID As Long)

        SharedState.IsImageLoaded = False
        ' The found row is also kept in SharedState.FeeRow.
        SharedState.FeeRow = SharedState.FeeDataSet.Tables("ImageGraphics").Rows.Find(lngContactImage_ID)
        If SharedState.FeeRow IsNot Nothing Then
            ' The loaded row becomes the current image state, so a later Save edits this row and
            ' Remove deletes it.
            SharedState.ReportPageCount = SharedState.FeeRow("ImageGraphic_ID") ' The Table Primary Key.
            SharedState.ImportPath = SharedState.FeeRow("PathName")
            SharedState.ExportPath = SharedState.FeeRow("FileName")

            LblContactImageDisplayTitle.Text = SharedState.FeeRow("ImageTitle") & " (" & SharedState.ExportPath & ")"

            Dim i45 As Image
            Try
                PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
                i45 = Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath)
                PicContactImage.Image = Helpers.CreateThumbnail(i45, PicContactImage.Width, PicContactImage.Height, True)
                ImagePrintButton.Visible = True
                PrintContactImageMenuItem.Enabled = True
                btnContactImageRemove.Visible = True
                ButtonFifth.Visible = True
                ButtonSeventh.Visible = True

                btnContactImageInsert.Visible = False
                DetailButton.Visible = False

            Catch
                ' Fallback: the same file name inside PicturesPath. SharedState.ImportPath keeps
                ' the stored folder, so later redraws that join ImportPath and ExportPath still
                ' use the stored path.
                Try
                    i45 = Helpers.ImageFromFile(AppSettings.PicturesPath & "\" & SharedState.ExportPath)
                    PicContactImage.Image = Helpers.CreateThumbnail(i45, PicContactImage.Width, PicContactImage.Height, True)
                    PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
                    ImagePrintButton.Visible = True
                    btnContactImageRemove.Visible = True
                    ButtonFifth.Visible = True
                    ButtonSeventh.Visible = True
                    btnContactImageInsert.Visible = False
                    DetailButton.Visible = False
                Catch
                    ' When both loads fail, Remove stays visible so the reference to the missing
                    ' file can still be deleted.
                    LblContactImageDisplayTitle.Text = "Can't load Image from File"
                    ImagePrintButton.Visible = False
                    btnContactImageRemove.Visible = True
                    ButtonSeventh.Visible = False
                End Try
            End Try
        Else
            ' The id is not in ImageGraphics, including the 0 that means none, so the form shows
            ' the empty state and offers Insert again.
            PicContactImage.Image = Nothing
            LblContactImageDisplayTitle.Text = "No image yet selected"
            ImagePrintButton.Visible = False
            PrintContactImageMenuItem.Enabled = False
            btnContactImageRemove.Visible = False
            ButtonFifth.Visible = False
            ButtonSeventh.Visible = False

            btnContactImageInsert.Visible = True
            If Environment.OSVersion.Platform.ToString = "Win32NT" Then
                DetailButton.Visible = True
            End If
        End If

        ' Set again even when loading failed, so size mode changes work again afterwards.
        SharedState.IsImageLoaded = True
    End Sub
#End Region
#Region "OnStoreThumbnailChanged"
    ''' <summary>
    ''' Checking "store thumbnail" offers the preview option. Unchecking it hides and clears the
    ''' preview box and redraws the full-size image. Clearing the preview box can itself fire
    ''' ThumbnailCheckChanged, which redraws the image once before this handler does.
    ''' </summary>
    Private Sub OnStoreThumbnailChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkContactImageStoreThumbNail.CheckedChanged
        If chkContactImageStoreThumbNail.CheckState = CheckState.Checked Then
            chkContactImagePreviewThumbNail.Visible = True
        ElseIf chkContactImageStoreThumbNail.CheckState = CheckState.Unchecked Then
            chkContactImagePreviewThumbNail.Visible = False
            chkContactImagePreviewThumbNail.CheckState = CheckState.Unchecked

            PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
            If SharedState.IsVisible = False Then
                PicContactImage.Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), PicContactImage.Width, PicContactImage.Height, True)
            Else
                PicContactImage.Image = Helpers.CreateThumbnail(_clipboardImage, PicContactImage.Width, PicContactImage.Height, True)
            End If
        End If
    End Sub
#End Region
#Region "ThumbnailCheckChanged"

    ''' <summary>
    ''' The preview uses 64x48, the same size Save stores, so the user sees the thumbnail that will
    ''' be saved. Unchecking returns to the picture box size.
    ''' </summary>
    Private Sub ThumbnailCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkContactImagePreviewThumbNail.CheckedChanged
        If chkContactImagePreviewThumbNail.CheckState = CheckState.Checked Then
            PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
            If SharedState.IsVisible = False Then
                PicContactImage.Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), 64, 48, True)

            Else
                PicContactImage.Image = Helpers.CreateThumbnail(_clipboardImage, 64, 48, True)
            End If

        ElseIf chkContactImagePreviewThumbNail.CheckState = CheckState.Unchecked Then

            PicContactImage.SizeMode = PictureBoxSizeMode.CenterImage
            If SharedState.IsVisible = False Then
                PicContactImage.Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), PicContactImage.Width, PicContactImage.Height, True)
            Else
                PicContactImage.Image = Helpers.CreateThumbnail(_clipboardImage, PicContactImage.Width, PicContactImage.Height, True)
            End If

        End If
    End Sub
#End Region
#Region "OnPreserveAspectRatioChanged"

    Private Sub OnPreserveAspectRatioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkContactImagePreserveAspectRatio.CheckedChanged

        ' This always reads the file at ImportPath\ExportPath, never _clipboardImage, and draws it
        ' at 64x48 with the checkbox state passed as the last argument.
        PicContactImage.Image = Helpers.CreateThumbnail(Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath), 64, 48, ChkContactImagePreserveAspectRatio.Checked)

    End Sub
#End Region


End Class
