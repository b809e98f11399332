''' <summary>
''' The contact's picture, notes and summary, and the contacts report. What the program prints goes
''' to the CUPS PDF printer, and lands as a PDF in ~/PDF; the clipboard is the X11 one, read and
''' written here with xclip as another program would.
''' </summary>
Public Class PicturesNotesPrintingTests

    Private Const Data As String = "321-ContactMDX.mdb"
    Private Const Prefs As String = "Users.mdb"

    ''' <summary>
    ''' A picture file of the given size and format, in a folder of its own: Mono's file window
    ''' makes thumbnails of the pictures in the folder it shows, on a thread that deadlocks with
    ''' the window's quick close.
    ''' </summary>
    Private Shared Function PictureFile(ByVal install As Install, ByVal name As String, ByVal format As Imaging.ImageFormat) As String
        Dim path As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(install.Folder, "Photos")).FullName, name)
        Using picture As New Bitmap(120, 90)
            Graphics.FromImage(picture).Clear(Color.SteelBlue)
            picture.Save(path, format)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' Answers the picture file window with the given file, as its Open button does: Mono's file
    ''' window counts any other close as Cancel. The window opens in the install folder, not in
    ''' the folder of the file chosen last, where it would make thumbnails.
    ''' </summary>
    Private Shared Sub Choose(ByVal form As ContactForm, ByVal path As String)
        form.OpenFileDialogGraphics.FileName = ""
        Dialogs.Answer(Sub(f)
                           form.OpenFileDialogGraphics.FileName = path
                           GetType(FileDialog).GetField("disable_form_closed_event", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(form.OpenFileDialogGraphics, True)
                           f.DialogResult = DialogResult.OK
                       End Sub)
    End Sub

    ''' <summary>
    ''' Runs what prints, waits for the PDF that the printer makes of it, and gives its pages'
    ''' text (pdftotext), each page ending in a form feed.
    ''' </summary>
    Friend Shared Function Printed(ByVal print As Action) As String
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        IO.Directory.CreateDirectory(folder)
        Dim before As New HashSet(Of String)(IO.Directory.GetFiles(folder))
        print()
        Dim waited As Integer = 0
        Dim pdf As String = Nothing
        While pdf Is Nothing And waited < 60000
            Application.DoEvents()
            Threading.Thread.Sleep(250)
            waited += 250
            pdf = IO.Directory.GetFiles(folder).FirstOrDefault(Function(f) Not before.Contains(f))
        End While
        Assert.NotNull(pdf)
        ' The printer writes the file in steps; it is complete once its size stays put.
        Dim size As Long = -1
        While size <> New IO.FileInfo(pdf).Length
            size = New IO.FileInfo(pdf).Length
            Threading.Thread.Sleep(500)
        End While
        Return Output("pdftotext", "-layout """ & pdf & """ -")
    End Function

    <Fact>
    Public Sub APictureFromAFileIsSavedWithItsThumbnailShownAgainAndRemoved()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.TabPgPicture)
            Assert.Equal("No image yet selected", form.LblContactImageDisplayTitle.Text)

            ' A JPEG chosen and then cancelled leaves the contact without a picture.
            Choose(form, PictureFile(install, "beach.jpg", Imaging.ImageFormat.Jpeg))
            form.btnContactImageInsert.PerformClick()
            Assert.Equal("beach.jpg", form.LblContactImageDisplayTitle.Text)
            Assert.NotNull(form.PicContactImage.Image)
            form.BtnContactImageCancel.PerformClick()
            Assert.Equal("No image yet selected", form.LblContactImageDisplayTitle.Text)
            Assert.Null(form.PicContactImage.Image)
            Assert.Equal("0", install.Scalar(Prefs, "SELECT COUNT(*) FROM ImageGraphics"))
            ' The file window cancelled after the JPEG was moved away: nothing is loaded.
            IO.File.Delete(IO.Path.Combine(install.Folder, "Photos", "beach.jpg"))
            Dialogs.Answer(DialogResult.Cancel)
            form.btnContactImageInsert.PerformClick()
            Assert.Equal("No image yet selected", form.LblContactImageDisplayTitle.Text)

            ' A PNG saved with a title and a thumbnail.
            Dim png As String = PictureFile(install, "Ann.png", Imaging.ImageFormat.Png)
            Choose(form, png)
            form.btnContactImageInsert.PerformClick()
            form.txtContactImageTitle.Text = "Ann at home"
            form.chkContactImageStoreThumbNail.Checked = True
            Assert.True(form.chkContactImagePreviewThumbNail.Visible)
            form.chkContactImagePreviewThumbNail.Checked = True
            Assert.Equal(New Size(64, 48), form.PicContactImage.Image.Size)
            form.BtnContactImageSave.PerformClick()
            Assert.Equal("Ann at home", form.LblContactImageDisplayTitle.Text)
            Assert.Equal("1|Ann at home|" & IO.Path.GetDirectoryName(png) & "|Ann.png", install.Scalar(Prefs, "SELECT Contact_ID || '|' || ImageTitle || '|' || PathName || '|' || FileName FROM ImageGraphics"))
            Assert.Equal("1", install.Scalar(Data, "SELECT ImageGraphic_ID FROM Contacts"))
            Assert.Equal("1|1|89504E47", install.Scalar(Data, "SELECT Contact_ID || '|' || ImageGraphic_ID || '|' || hex(substr(ImageThumbNail, 1, 4)) FROM ContactThumbnails"))

            ' Bob, added now, gets a thumbnail row of his own: Ann's stays hers.
            form.AddButton2.PerformClick()
            form.DescriptionInput.Text = "Bob"
            form.ContactSaveButton.PerformClick()
            form.NotesTabControl.SelectedTab = form.TabPgPicture
            Choose(form, png)
            form.btnContactImageInsert.PerformClick()
            form.chkContactImageStoreThumbNail.Checked = True
            form.BtnContactImageSave.PerformClick()
            Assert.Equal("1|2", install.Scalar(Data, "SELECT group_concat(Contact_ID, '|') FROM ContactThumbnails"))

            ' Opened again, the contact shows the picture under its title, and the size option
            ' changes how it is drawn.
            Assert.True(form.LoadContact(1))
            Assert.Equal("Ann at home (Ann.png)", form.LblContactImageDisplayTitle.Text)
            Assert.NotNull(form.PicContactImage.Image)
            form.cboContactImageSizeAdjust.SelectedItem = "Stretch"
            Assert.Equal(PictureBoxSizeMode.StretchImage, form.PicContactImage.SizeMode)

            ' Removed: the references go, the file stays.
            Dialogs.Answer(DialogResult.Yes)
            form.btnContactImageRemove.PerformClick()
            Assert.Equal("No image yet selected", form.LblContactImageDisplayTitle.Text)
            Assert.Equal("0|0", install.Scalar(Data, "SELECT (SELECT COUNT(*) FROM ContactThumbnails WHERE Contact_ID = 1) || '|' || (SELECT ImageGraphic_ID FROM Contacts WHERE Contact_ID = 1)"))
            Assert.Equal("0", install.Scalar(Prefs, "SELECT COUNT(*) FROM ImageGraphics WHERE Contact_ID = 1"))
            Assert.True(IO.File.Exists(png))
        End Using
    End Sub

    <Fact>
    Public Sub APastedPictureIsSavedUnderTheNextAutomaticNameOrTheNameGiven()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.TabPgPicture)
            Dim popup As Reflection.MethodInfo = GetType(Menu).Assembly.GetType("System.Windows.Forms.ContextMenu").GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            ' Text on the clipboard is no picture: the menu offers no paste, and a paste says so.
            Dim text As String = IO.Path.Combine(install.Folder, "note.txt")
            IO.File.WriteAllText(text, "some text")
            Xclip("-i " & text)
            popup.Invoke(form.ContextMenuMain, New Object() {EventArgs.Empty})
            Assert.False(form.MenuItemFirst.Enabled)
            form.MenuItemFirst.PerformClick()
            Assert.Equal("No image has been copied to the Windows ClipBoard.", Dialogs.Shown.Last())

            ' A picture that another program copied is pasted and saved as Pictures\Img00001.jpg.
            Dim png As String = PictureFile(install, "copied.png", Imaging.ImageFormat.Png)
            Xclip("-t image/png -i " & png)
            popup.Invoke(form.ContextMenuMain, New Object() {EventArgs.Empty})
            Assert.True(form.MenuItemFirst.Enabled)
            form.MenuItemFirst.PerformClick()
            Assert.Equal("Windows ClipBoard", form.LblContactImageDisplayTitle.Text)
            form.BtnContactImageSave.PerformClick()
            Dim saved As String = IO.Path.Combine(install.Folder, "Pictures", "Img00001.jpg")
            Assert.Equal(New Size(120, 90), Image.FromFile(saved).Size)
            Assert.Equal("1", install.Scalar(Prefs, "SELECT LastImageAutoFileNameCnt FROM SystemParameters"))
            Assert.Equal("Img00001.jpg", install.Scalar(Prefs, "SELECT FileName FROM ImageGraphics"))

            ' Pasted again with a name: the name gets the JPEG extension, and the contact's picture
            ' row is replaced, not added to.
            form.MenuItemFirst.PerformClick()
            form.DetailTextBox.Text = "party"
            form.BtnContactImageSave.PerformClick()
            Assert.True(IO.File.Exists(IO.Path.Combine(install.Folder, "Pictures", "party.jpg")))
            Assert.Equal("1|party.jpg", install.Scalar(Prefs, "SELECT COUNT(*) || '|' || MAX(FileName) FROM ImageGraphics"))
        End Using
    End Sub

    <Fact>
    Public Sub APictureIsCopiedZoomedAtItsRememberedSizeAndPrinted()
        Using install As New Install()
            Dim ann As String = PictureFile(install, "ann.png", Imaging.ImageFormat.Png)
            install.Sql(Prefs, "INSERT INTO ImageGraphics (Contact_ID, ImageTitle, PathName, FileName) VALUES (1, 'Portrait', '" & IO.Path.GetDirectoryName(ann) & "', 'ann.png');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.TabPgPicture, imageId:=1)

            form.ButtonSeventh.PerformClick()
            Assert.Contains("image/png", Xclip("-o -t TARGETS"))
            Assert.Equal("The Contact Image was copied to the Windows ClipBoard.", form.StatusLine.Text)

            ' The zoom window shows the picture; its size is kept for the contact when it closes
            ' and given back when it opens again.
            form.ButtonFifth.PerformClick()
            Dim zoom As ImageZoomForm = SharedWindowRegistry.ImageZoomWindow
            Application.DoEvents()
            Assert.NotNull(zoom.ContactPictureBox.Image)
            zoom.Size = New Size(500, 420)
            zoom.CloseButton.PerformClick()
            Assert.Equal("1|500|420", install.Scalar(Prefs, "SELECT Contact_ID || '|' || FormWidth || '|' || FormHeight FROM ImageZoomFormSizes"))
            form.ButtonFifth.PerformClick()
            Application.DoEvents()
            Assert.Equal(New Size(500, 420), SharedWindowRegistry.ImageZoomWindow.Size)
            Assert.True(SharedWindowRegistry.ImageZoomWindow.DefaultSizeButton.Visible)
            SharedWindowRegistry.ImageZoomWindow.Close()

            Dim page As String = Printed(Sub() form.ImagePrintButton.PerformClick())
            Assert.Contains("Contact Picture", page)
            Assert.Contains(Now.Date.ToLongDateString(), page)
            ' The picture prints with what was chosen in the print window.
            Assert.Same(form.PrintOptionsDialog.PrinterSettings, form.NotesPrintDocument.PrinterSettings)
        End Using
    End Sub

    <Fact>
    Public Sub NotesAreAddedEditedCancelledAndDeleted()
        Using install As New Install()
            Dim form As ContactForm = OpenAnn(install, Function(f) f.NotesTabPage)
            For Each text As String In {"Met at the fair", "Called about lunch"}
                form.CommandButton64.PerformClick()
                form.txtContactNote.Text = text
                form.CommandButton66.PerformClick()
            Next
            Assert.Equal(2, form.DbGrdContactNotes.DataSource.Rows.Count)
            Assert.Equal("Called about lunch|Met at the fair", install.Scalar(Data, "SELECT group_concat(ContactNote, '|') FROM (SELECT ContactNote FROM ContactNotes WHERE Contact_ID = 1 AND DateTimeAdded IS NOT NULL ORDER BY ContactNote)"))

            ' A typed change that is cancelled goes back to the stored note.
            form.txtContactNote.Text = "Called about dinner"
            Assert.True(form.CommandButton65.Visible)
            form.CommandButton65.PerformClick()
            Assert.Equal("Called about lunch", form.txtContactNote.Text)

            ' An edit is saved with its modified time, which the note then shows.
            form.txtContactNote.Text = "Called about lunch on Friday"
            form.CommandButton66.PerformClick()
            Assert.Equal("Called about lunch on Friday", install.Scalar(Data, "SELECT ContactNote FROM ContactNotes WHERE DateTimeModified IS NOT NULL"))
            Assert.StartsWith("Modified: " & Now.ToString("MMM dd, yyyy"), form.lblContactNotesDateTimeModified.Text)
            Assert.Contains("Called about lunch on Friday", CType(form.DbGrdContactNotes.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ContactNote"))))

            ' Deleted after the confirmation; the newest note left is shown.
            Dialogs.Answer(DialogResult.Yes)
            form.CommandButton63.PerformClick()
            Assert.Equal("Removed Contact Note", form.StatusLine.Text)
            Assert.Equal("Met at the fair", install.Scalar(Data, "SELECT group_concat(ContactNote) FROM ContactNotes"))
            Assert.Equal("Met at the fair", form.txtContactNote.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NotesAreFoundByTheirTextWithEachMatchHighlightedAndPrinted()
        Using install As New Install()
            install.Sql(Data, "INSERT INTO ContactNotes (Contact_ID, ContactNote, DateTimeAdded) VALUES (1, 'Likes tea. Tea at four, tea at six.', '2026-01-02 10:00:00'), (1, 'Birthday in May', '2026-01-01 10:00:00');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.NotesTabPage)
            form.txtContactNotesSearchFor.Text = "tea"
            Assert.Equal("1 Contact Note found", form.StatusLine.Text)
            Assert.Equal(1, CType(form.DbGrdContactNotes.DataSource, DataTable).DefaultView.Count)

            ' A click on the note highlights the first match; Find Next moves on and wraps round.
            ClickCell(form.DbGrdContactNotes, 0, 1)
            Assert.Equal(6, form.txtContactNote.SelectionStart)
            Assert.True(form.BtnContactNotesFindNextInText.Visible)
            Dim starts As New List(Of Integer)
            For i As Integer = 1 To 3
                form.BtnContactNotesFindNextInText.PerformClick()
                starts.Add(form.txtContactNote.SelectionStart)
            Next
            Assert.Equal({11, 24, 6}, starts)
            Assert.Equal(3, form.txtContactNote.SelectionLength)

            ' Enter in the search box or the list, or a click in the list, with no note found leaves
            ' the note shown.
            form.txtContactNotesSearchFor.Text = "coffee"
            Assert.Equal("No Contact Notes found", form.StatusLine.Text)
            TypeKey(form.txtContactNotesSearchFor, Keys.Enter)
            TypeKey(form.DbGrdContactNotes, Keys.Enter)
            ClickAt(form.DbGrdContactNotes, form.DbGrdContactNotes.Width \ 2, form.DbGrdContactNotes.Height \ 2)
            Assert.Equal("Likes tea. Tea at four, tea at six.", form.txtContactNote.Text)

            form.txtContactNotesSearchFor.Text = ""
            Assert.Equal("2 Contact Notes found", form.StatusLine.Text)

            Dim page As String = Printed(Sub() form.BtnNotesPrint.PerformClick())
            Assert.Contains("Contact Note, ", page)
            Assert.Contains("Ann Lee", page)
            Assert.Contains("Likes tea. Tea at four, tea at six.", page)
            ' The note prints with what was chosen in the print window.
            Assert.Same(form.PrintDialogBox.PrinterSettings, form.Document.PrinterSettings)
        End Using
    End Sub

    <Fact>
    Public Sub TheSummaryFollowsItsOptionsAndIsCopiedAndPrinted()
        Using install As New Install()
            install.Sql(Data, "INSERT INTO PhoneNumbers (Contact_ID, PhoneNumber, PhoneNumberDesc) VALUES (1, '555-0101', 'Home');" &
                "INSERT INTO EmailAddress (Contact_ID, EmailAddress) VALUES (1, 'ann@example.org');")
            Dim form As ContactForm = OpenAnn(install, Function(f) f.SecondTabPage)
            form.CheckOptionSecond.Checked = True
            form.CheckOptionFirst.Checked = True
            Assert.Equal("Ann Lee" & vbNewLine & vbNewLine & "555-0101 (Home)" & vbNewLine & vbNewLine & "ann@example.org" & vbNewLine, form.SummaryTextBox.Text)
            form.CheckOptionSecond.Checked = False
            Assert.Equal("Ann Lee" & vbNewLine & vbNewLine & "ann@example.org" & vbNewLine, form.SummaryTextBox.Text)

            form.BtnContactSummaryCopyToClipboard.PerformClick()
            Assert.Equal(form.SummaryTextBox.Text, Xclip("-o -t UTF8_STRING"))

            Dim page As String = Printed(Sub() form.BtnContactSummaryPrint.PerformClick())
            Assert.Contains("Contact Summary, ", page)
            Assert.Contains("ann@example.org", page)
        End Using
    End Sub

    <Fact>
    Public Sub TheContactsReportIsPreviewedAndPrintedOverAsManyPagesAsItsContactsNeed()
        Using install As New Install()
            Dim rows As New Text.StringBuilder("INSERT INTO ContactGroup (ContactGroup) VALUES ('Friends'), ('Work');")
            For i As Integer = 1 To 60
                rows.AppendFormat("INSERT INTO Contacts (FirstName, LastName, ContactGroup_ID, Address_ID, PhoneNumber_ID, EmailAddress_ID) VALUES ('Person{0:00}', 'Smith', {1}, 0, {0}, 0);", i, If(i <= 50, 1, 2))
                rows.AppendFormat("INSERT INTO PhoneNumbers (Contact_ID, PhoneNumber) VALUES ({0}, '555-01{0:00}');", i)
            Next
            install.Sql(Data, rows.ToString())
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.PrintContactsReportMenuItem.PerformClick()
            Assert.Same(form.HelpTabPage, form.MainTabs.SelectedTab)
            Assert.Same(form.ReportTab, form.ReportTabs.SelectedTab)

            form.ReportSelectCombo.SelectedItem = "Friends"
            form.IncludePhoneNumberCheck.Checked = True
            form.CategoryComboBox.Text = "Last Name"
            ' Printed without a preview first.
            Dim report As String = Printed(Sub() form.ReportPrintButton.PerformClick())
            Dim pages As String() = report.Split(ControlChars.FormFeed).Where(Function(p) p.Trim().Length > 0).ToArray()
            Assert.Equal(2, pages.Length)
            ' (Mono's GDI+ puts printed text at 100/72 of its place: the page number falls off the
            ' page's right edge, and a full page's last rows off its bottom.)
            Assert.Contains("Contacts Report", pages(1))
            Assert.Contains("555-0101", pages(0))
            Assert.Contains("555-0150", pages(1))
            Assert.DoesNotContain("555-0151", report)

            Dim previewed As Integer
            Dialogs.Answer(Sub(f)
                               Dim preview As PrintPreviewControl = f.Controls.OfType(Of PrintPreviewControl)().Single()
                               preview.Refresh()
                               Dim infos As Array = CType(GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(preview), Array)
                               previewed = If(infos Is Nothing, 0, infos.Length)
                               f.Close()
                           End Sub)
            form.ReportPreviewButton.PerformClick()
            Assert.Equal(2, previewed)

            ' A group with no contacts gives no report.
            install.Sql(Data, "DELETE FROM Contacts WHERE ContactGroup_ID = 2;")
            form.ReportSelectCombo.SelectedItem = "Work"
            form.ReportPreviewButton.PerformClick()
            Assert.StartsWith("No Contacts exist that match your criteria.", Dialogs.Shown.Last())
        End Using
    End Sub

End Class
