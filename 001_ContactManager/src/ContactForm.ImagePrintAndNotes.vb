' Runs the contact form's picture printing, its picture context menu and the contact-notes panel,
' where notes are listed, loaded, added, edited, deleted, printed, filtered and searched.
' FillContactNotes fills NoteData for the grid, and grid clicks or Enter put a note ID in
' SharedState.ReportLineCount before LoadContactNote reads that row from
' SharedState.ChargeDataSet. Editing follows SharedState.NoteEditMode (0 idle, 1 new, 2 edit),
' while SharedState.TrackNoteChanges keeps programmatic text changes from starting an edit.
' SaveContactNote and DeleteNoteRecord write through SharedState.ChargeAdapter, and
' SaveContactNote then mirrors the change into NoteData. Search text filters the grid through a
' RowFilter and is highlighted inside the note by FindNextMatch, which advances the shared
' _searchPosition.
Imports System.Windows.Forms
Imports System.Drawing, System.Drawing.Color, System.Drawing.Font, System.Drawing.FontStyle, System.Drawing.GraphicsUnit
Imports System.Drawing.SystemColors, System.Drawing.KnownColor
Imports System.Drawing.Drawing2D.LinearGradientBrush, System.Drawing.Drawing2D.LinearGradientMode
Imports System.Data, System.Data.DataRow
Imports System.Drawing.Printing.PrintDocument
Imports System.Data.OleDb, System.Data.OleDb.OleDbDataReader, System.Data.OleDb.OleDbDataAdapter, System.Data.OleDb.OleDbConnection, System.Data.OleDb.OleDbTransaction


Partial Public Class ContactForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the contact picture through NotesPrintDocument, whose page is drawn by
    ''' PrintContactImagePage.
    ''' </summary>
    Private Sub PrintContactImageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImagePrintButton.Click

        ' With no printer installed the method warns and stops before any dialog opens.
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("You need to install at least one printer before you can Print.")
            Exit Sub
        End If

        ' A new PrinterSettings each time makes the dialog start from the default printer. The
        ' document gets it before the dialog takes the document, so both share what is chosen.
        NotesPrintDocument.PrinterSettings = New Printing.PrinterSettings
        PrintOptionsDialog.Document = NotesPrintDocument
        With PrintOptionsDialog
            .AllowPrintToFile = True
            .AllowSelection = False
            .AllowSomePages = False
        End With
        ' Only Cancel stops here; any other result goes on to print.
        If PrintOptionsDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The document's default page settings pass through PageSetupOptions with Landscape
        ' switched off and are assigned back, so the picture page always prints in portrait.
        PageSetupOptions.PageSettings = NotesPrintDocument.DefaultPageSettings
        PageSetupOptions.PageSettings.Landscape = False
        NotesPrintDocument.DefaultPageSettings = PageSetupOptions.PageSettings
        ' Print raises PrintPage, and the handler never sets HasMorePages, so exactly one page is
        ' produced.
        NotesPrintDocument.Print()

    End Sub

    ''' <summary>
    ''' Draws a single page: a title built from AppSettings.SettingText01, today's long date,
    ''' description and folder, the picture's display title, then the picture itself.
    ''' </summary>
    Private Sub PrintContactImagePage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles NotesPrintDocument.PrintPage

        Dim font10Bold As Font = New Font("Verdana", 10, FontStyle.Bold)
        Dim font10 As Font = New Font("Verdana", 10, GraphicsUnit.Point)

        ' Print Title, Date
        e.Graphics.DrawString(AppSettings.SettingText01 & " - Contact Picture", font10Bold, (System.Drawing.Brushes.Black), _
            e.PageBounds.Left + 20, e.PageBounds.Top + 20)
        ' Title and date sit 20 and 40 units below the top of the page bounds, both 20 units in
        ' from the left.
        e.Graphics.DrawString(Now.Date.ToLongDateString(), font10Bold, (System.Drawing.Brushes.Black), _
            e.PageBounds.Left + 20, e.PageBounds.Top + 40)

        ' Print Contact info
        Dim rectText As System.Drawing.RectangleF = New RectangleF(e.PageBounds.Left + 40, e.PageBounds.Top + 70, 400, 20)
        ' Each info line goes into its own 400-by-20 box, at 70 and then 90 below the top, so
        ' longer text wraps or is clipped inside that box instead of running across the page.
        e.Graphics.DrawString(DescriptionInput.Text & " " & FolderInput.Text, font10, (System.Drawing.Brushes.Black), rectText)
        rectText = New RectangleF(e.PageBounds.Left + 40, e.PageBounds.Top + 90, 400, 20)
        e.Graphics.DrawString(LblContactImageDisplayTitle.Text, font10, (System.Drawing.Brushes.Black), rectText)

        ' Print Contact picture
        Dim x = 40, y = 115
        ' PicContactImage must hold an image here, because its Image is cloned without a check.
        Dim objPB As PictureBox = PicContactImage
        ' The clone lets MakeTransparent change only the printed copy, leaving the image on the
        ' form as it was.
        Dim imgStart As Bitmap = objPB.Image.Clone
        imgStart.MakeTransparent()
        ' Unlike the text, the picture's position (40, 115) is not offset by PageBounds, and it is
        ' drawn at the PictureBox's on-screen width and height, stretching the image to that size.
        Dim rect As Rectangle = New Rectangle(x, y, objPB.Width, objPB.Height)
        e.Graphics.DrawImage(imgStart, rect)

    End Sub

    Private Sub OnImagePrintOptionsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageOptionsButton.Click
    End Sub

    ''' <summary>
    ''' Each click creates a new ImageZoomForm and stores it in
    ''' SharedWindowRegistry.ImageZoomWindow, replacing any earlier reference, then shows it
    ''' modeless.
    ''' </summary>
    Private Sub ShowPictureForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFifth.Click
        SharedWindowRegistry.ImageZoomWindow = New ImageZoomForm
        SharedWindowRegistry.ImageZoomWindow.Show()
    End Sub

    ''' <summary>
    ''' The paste menu item reuses the paste button's handler with fresh EventArgs.
    ''' </summary>
    Private Sub OnPasteImageMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFirst.Click
        PasteClipboardImageClick(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The copy menu item reuses the copy button's handler in the same way.
    ''' </summary>
    Private Sub OnCopyImageMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFourth.Click
        CopyImageClick(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Runs each time the context menu opens, so the item states follow the current clipboard and
    ''' picture.
    ''' </summary>
    Private Sub OnImageContextMenuPopup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContextMenuMain.Popup

        Dim objData As IDataObject
        objData = Clipboard.GetDataObject

        ' Paste is enabled only when the clipboard offers a Bitmap or TIFF; Or evaluates both
        ' checks.
        If objData.GetDataPresent(DataFormats.Bitmap) Or _
            objData.GetDataPresent(DataFormats.Tiff) Then
            MenuItemFirst.Enabled = True
        Else
            MenuItemFirst.Enabled = False
        End If

        ' Copy is enabled only while the picture box holds an image.
        If Not PicContactImage.Image Is Nothing Then
            MenuItemFourth.Enabled = True
        Else
            MenuItemFourth.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the note whose ContactNote_ID is given, looked up by primary key in ChargeDataSet.
    ''' Tracking is off while the text is set, so BeginEditNote ignores this change. If the ID is
    ''' not found, tracking stays off and only the new-note button is shown.
    ''' </summary>
    Private Sub LoadContactNote(ByVal lngContactNote_ID As Long)

        SharedState.TrackNoteChanges = False

        SharedState.ChargeRow = SharedState.ChargeDataSet.Tables("ContactNotes").Rows.Find(lngContactNote_ID)
        If Not SharedState.ChargeRow Is Nothing Then

            ' ReportLineCount holds the current note's ID, which SaveContactNote in mode 2,
            ' CancelNoteEdit and DeleteContactNote read later.
            SharedState.ReportLineCount = CLng(SharedState.ChargeRow("ContactNote_ID"))

            ' A DBNull ContactNote makes the String cast throw, and the catch blanks the text and
            ' date label; Print and Delete then keep their earlier visibility.
            Try
                txtContactNote.Text = CType(SharedState.ChargeRow("ContactNote"), String)
                BtnNotesPrint.Visible = True
                CommandButton63.Visible = True
            Catch
                txtContactNote.Text = ""
                lblContactNotesDateTimeModified.Text = ""
            End Try

            ' hh is the 12-hour clock with no AM/PM marker, so a change made at 14:05 shows its
            ' time as 02:05.
            If Not SharedState.ChargeRow("DateTimeModified") Is DBNull.Value Then
                lblContactNotesDateTimeModified.Text = "Modified: " _
                    & Strings.Format(SharedState.ChargeRow("DateTimeModified"), "MMM dd, yyyy") _
                    & ", " & Strings.Format(SharedState.ChargeRow("DateTimeModified"), "hh:mm")
                lblContactNotesDateTimeModified.Visible = True
            Else
                lblContactNotesDateTimeModified.Text = ""
                lblContactNotesDateTimeModified.Visible = False
            End If

            ' Restart search
            _searchPosition = 0

            ' Tracking resumes only after every programmatic change to the box is done.
            SharedState.TrackNoteChanges = True

        End If

        CommandButton64.Visible = True

    End Sub

    ''' <summary>
    ''' Reloads the notes of one contact into NoteData for the grid and returns how many rows were
    ''' loaded. Clear removes the previous contact's rows first, and a failed Fill is shown in a
    ''' message box rather than thrown.
    ''' </summary>
    Function FillContactNotes(ByVal lngContact_ID As Long) As Long

        Dim strSQL As String

        ' Newest notes come first, so grid cell (0, 0) holds the ContactNote_ID of the latest
        ' note; column order here is the order the Helpers calls in SaveContactNote use.
        strSQL = "SELECT ContactNote_ID, Contact_ID, " _
            & "DateTimeAdded, ContactNote " _
            & "FROM ContactNotes " _
            & "WHERE Contact_ID = " & lngContact_ID & " " _
            & "ORDER BY DateTimeAdded DESC"

        NoteAdapter = New OleDbDataAdapter(strSQL, SharedState.MainConnection)
        NoteData.Clear()
        Try
            NoteAdapter.Fill(NoteData, "ContactNotes")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DbGrdContactNotes.DataSource = NoteData.Tables("ContactNotes")

        ' Rows.Find needs a primary key, and the key is set again after every fill.
        Dim pk1(0) As DataColumn
        pk1(0) = NoteData.Tables("ContactNotes").Columns("ContactNote_ID")
        NoteData.Tables("ContactNotes").PrimaryKey = pk1

        FillContactNotes = NoteData.Tables("ContactNotes").Rows.Count

    End Function

    ''' <summary>
    ''' Switches to edit mode (2) on the first user change to the note: Save and Cancel appear,
    ''' while New, Print and Delete hide.
    ''' </summary>
    Private Sub BeginEditNote(ByVal sender As Object, ByVal e As EventArgs) Handles txtContactNote.TextChanged

        If SharedState.TrackNoteChanges = False Then Exit Sub
        ' sender is late-bound here; DeleteContactNote disables the box while clearing it, so that
        ' clearing is not taken for an edit.
        If Not sender.Enabled = True Then Exit Sub

        CommandButton64.Visible = False

        BtnNotesPrint.Visible = False
        CommandButton63.Visible = False
        CommandButton66.Visible = True
        CommandButton65.Visible = True
        txtContactNote.BackColor = System.Drawing.Color.White

        ' Editing
        SharedState.NoteEditMode = 2

    End Sub

    ''' <summary>
    ''' Starts a new note in mode 1. Tracking stays off until SaveContactNote or LoadContactNote
    ''' turns it back on, so typing the new note never flips the mode to 2.
    ''' </summary>
    Private Sub StartNewNote(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton64.Click

        SharedState.NoteEditMode = 1

        SharedState.TrackNoteChanges = False

        txtContactNote.Text = ""
        txtContactNote.Enabled = True
        ' Clearing the search text fires FilterNotesBySearch, which drops the grid filter.
        txtContactNotesSearchFor.Text = ""
        lblContactNotesDateTimeModified.Text = ""
        lblContactNotesDateTimeModified.Visible = False

        txtContactNote.BackColor = System.Drawing.Color.White

        CommandButton64.Visible = False
        BtnNotesPrint.Visible = False
        CommandButton63.Visible = False
        BtnContactNotesFindNextInText.Visible = False
        CommandButton66.Visible = True
        CommandButton65.Visible = True
        Me.ActiveControl = txtContactNote

    End Sub

    ''' <summary>
    ''' Saves the note box, reached only through Save, which this code makes visible only from
    ''' StartNewNote (mode 1) or BeginEditNote (mode 2). Mode 1 builds a new row and mode 2 edits
    ''' the row keyed by ReportLineCount. Either way the change goes through ChargeAdapter and into
    ''' NoteData, and the panel returns to idle.
    ''' </summary>
    Private Sub SaveContactNote(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton66.Click

        Dim objData As DataRow

        ' NoteEditMode: 0 not editing, 1 adding a new note, 2 editing the note
        ' whose ID is in ReportLineCount.
        If SharedState.NoteEditMode = 1 Then

            ' The new row is created from ChargeDataSet's table so it carries that table's
            ' columns; User_ID and UserGroup_ID take SharedState.BytesCopied and BytesTotal as
            ' they stand.
            objData = SharedState.ChargeDataSet.Tables("ContactNotes").NewRow

            ' Hard-coded values

            objData("User_ID") = SharedState.BytesCopied
            objData("UserGroup_ID") = SharedState.BytesTotal
            objData("DateTimeStamp") = DateTime.Now
            objData("Published") = True
            objData("DateTimeAdded") = DateTime.Now

        ElseIf SharedState.NoteEditMode = 2 Then

            objData = SharedState.ChargeDataSet.Tables("ContactNotes").Rows.Find(SharedState.ReportLineCount)
            ' BeginEdit holds the changes on the row until EndEdit below.
            objData.BeginEdit()
            ' Hard-coded values

            objData("DateTimeModified") = DateTime.Now

        End If

        objData("ContactNote") = txtContactNote.Text
        ' Contact_ID comes from SharedState.StopTicks, the same value DeleteContactNote passes to
        ' FillContactNotes when it reloads the list.
        objData("Contact_ID") = SharedState.StopTicks


        ' Add or edit the record in the ContactNotes table
        If SharedState.NoteEditMode = 1 Then

            SharedState.ChargeDataSet.Tables("ContactNotes").Rows.Add(objData)


            Try
                ' The RowUpdated handler is attached only around this insert, so edits and deletes
                ' never run it.
                AddHandler SharedState.ChargeAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                SharedState.ChargeAdapter.Update(SharedState.ChargeDataSet, "ContactNotes")
                RemoveHandler SharedState.ChargeAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentity
                ' The new row's ContactNote_ID is read after Update, making the new note the
                ' current one.
                SharedState.ReportLineCount = CLng(objData("ContactNote_ID"))
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            ' NoteCount tracks the number of notes; CancelNoteEdit uses it to decide whether
            ' Print and Delete come back.
            SharedState.NoteCount += 1
            ' ChargeDataSet's ContactNotes table is reloaded through Helpers.LoadTableWithAdapter,
            ' with ContactNote_ID passed as its key column.
            Helpers.LoadTableWithAdapter(SharedState.MainConnection, SharedState.ChargeAdapter, SharedState.ChargeCommandBuilder, SharedState.ChargeDataSet, "ContactNotes", "", Nothing, "ContactNote_ID", True)

            ' The array follows the SELECT order in FillContactNotes: ID, Contact_ID,
            ' DateTimeAdded, ContactNote.
            Helpers.AddRowToTable(NoteData, "ContactNotes", New Object() {SharedState.ReportLineCount, SharedState.StopTicks, objData("DateTimeAdded"), txtContactNote.Text})

        ElseIf SharedState.NoteEditMode = 2 Then


            ' EndEdit commits the pending values so Update sees the row as modified.
            objData.EndEdit()

            ' Only DBConcurrencyException is caught here; any other exception leaves this method.
            Try
                SharedState.ChargeAdapter.Update(SharedState.ChargeDataSet, "ContactNotes")
            Catch ex As DBConcurrencyException
                MsgBox("Update Failed:" & vbCrLf & ex.Message)
            End Try
            ' Updates the grid's copy of the row keyed by ReportLineCount, with the columns in the
            ' same order as the insert.
            Helpers.UpdateRowFromArray(NoteData, "ContactNotes", New Object() {SharedState.ReportLineCount, SharedState.StopTicks, objData("DateTimeAdded"), txtContactNote.Text}, SharedState.ReportLineCount)

            ' The label shows the DateTimeModified stamp just written, in the same format
            ' LoadContactNote uses.
            If objData("DateTimeModified") IsNot DBNull.Value And _
                objData("DateTimeModified") IsNot DBNull.Value Then

                lblContactNotesDateTimeModified.Text = "Modified: " & Strings.Format(objData("DateTimeModified"), "MMM dd, yyyy") & ", " _
                    & Strings.Format(objData("DateTimeModified"), "hh:mm")
                lblContactNotesDateTimeModified.Visible = True
            End If


        End If


        ' Back to idle: New, Print and Delete return, and Save and Cancel hide.
        CommandButton64.Visible = True
        BtnNotesPrint.Visible = True
        CommandButton63.Visible = True
        CommandButton66.Visible = False
        CommandButton65.Visible = False
        ' Not editing
        SharedState.NoteEditMode = 0
        SharedState.TrackNoteChanges = True
        txtContactNote.BackColor = AppSettings.DefaultBackgroundColor

        ' Refresh with Contact info
        SaveContactStatistics()
        ' Contact statistics are saved and then reloaded so the contact's figures include this
        ' change.
        LoadContactStatistics(SharedState.TotalCallLength, True)
        FilterNotes("", "")

        ' Focus moves to the search box, ready for the next lookup.
        Me.ActiveControl = txtContactNotesSearchFor

    End Sub

    ''' <summary>
    ''' Leaves add or edit mode without writing anything, since rows are only written in
    ''' SaveContactNote.
    ''' </summary>
    Private Sub CancelNoteEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandButton65.Click

        ' Print and Delete return only when notes exist; with none, the note box is disabled.
        If SharedState.NoteCount > 0 Then
            BtnNotesPrint.Visible = True
            CommandButton63.Visible = True
        Else
            txtContactNote.Enabled = False
        End If

        CommandButton64.Visible = True
        CommandButton66.Visible = False
        CommandButton65.Visible = False
        txtContactNote.BackColor = AppSettings.DefaultBackgroundColor

        ' Reloading the current note replaces whatever was typed; with no current note (ID 0) the
        ' box keeps its text.
        If SharedState.ReportLineCount > 0 Then LoadContactNote(SharedState.ReportLineCount)

        ' Not editing
        SharedState.NoteEditMode = 0
        Me.ActiveControl = txtContactNotesSearchFor

    End Sub

    ''' <summary>
    ''' Same flow as the picture print, but through Document, PrintDialogBox and PageSetup; the page
    ''' is drawn by PrintNoteDocument.
    ''' </summary>
    Private Sub PrintNotesClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNotesPrint.Click

        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("You need to install at least one printer before you can Print.")
            Exit Sub
        End If

        Document.PrinterSettings = New Printing.PrinterSettings
        PrintDialogBox.Document = Document
        With PrintDialogBox
            .AllowPrintToFile = True
            .AllowSelection = False
            .AllowSomePages = False
        End With
        If PrintDialogBox.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        PageSetup.PageSettings = Document.DefaultPageSettings
        PageSetup.PageSettings.Landscape = False
        Document.DefaultPageSettings = PageSetup.PageSettings
        Document.Print()

    End Sub

    ''' <summary>
    ''' Prints the current note on one page: a bold heading with today's long date, a bold line
    ''' naming the contact, then the note text.
    ''' </summary>
    Private Sub PrintNoteDocument(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Document.PrintPage

        Dim x As Object = 100, y As Object = 60
        Dim font10Bold As Font = New Font("Verdana", 10, FontStyle.Bold)
        Dim font10 As Font = New Font("Verdana", 10, GraphicsUnit.Point)
        Dim firstLine As String = "Contact Note, " & Now.Date.ToLongDateString()
        Dim secondLine As String = ""

        ' The second line joins description, folder and filter text, skipping empty parts; "Main",
        ' "Office" and "North" give "Main Office, North".
        If Len(DescriptionInput.Text) > 0 Then
            secondLine += DescriptionInput.Text
        End If
        If Len(FolderInput.Text) > 0 Then
            If Len(DescriptionInput.Text) > 0 Then secondLine += " "
            secondLine = secondLine + FolderInput.Text
        End If

        If Len(FilterTextBox.Text) > 0 Then
            ' A non-zero folder length counts as True in this Or.
            If Len(DescriptionInput.Text) > 0 Or Len(FolderInput.Text) Then secondLine += ", "
            secondLine = secondLine + FilterTextBox.Text
        End If

        e.Graphics.DrawString(firstLine, font10Bold, (System.Drawing.Brushes.Black), _
            e.PageBounds.Left + 20, e.PageBounds.Top + 20)

        e.Graphics.DrawString(secondLine, font10Bold, (System.Drawing.Brushes.Black), _
            e.PageBounds.Left + 20, e.PageBounds.Top + 40)

        ' The note box starts 20 in and 80 down; its width and height are PageBounds.Right - 60
        ' and PageBounds.Bottom - 20. Text past the box is clipped and never continues onto a
        ' second page.
        Dim rectText As System.Drawing.RectangleF = New RectangleF(e.PageBounds.Left + 20, e.PageBounds.Top + 80, _
            e.PageBounds.Right - 60, e.PageBounds.Bottom - 20)

        e.Graphics.DrawString(txtContactNote.Text, font10, (System.Drawing.Brushes.Black), rectText)

    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, deletes the current note, reloads the list and shows the first
    ''' remaining note or clears the panel.
    ''' </summary>
    Private Sub DeleteContactNote(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButton63.Click

        Me.ActiveControl = txtContactNotesSearchFor

        Dim strPrompt As String

        Dim strContactNote As String = TextSecond.Text

        strPrompt = "Permanently Remove the selected Note from this Contact?"
        Dim textButton As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim Result As DialogResult = MessageBox.Show(strPrompt, "Remove Contact Note", textButton)
        If Result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Delete current record
        DeleteNoteRecord(SharedState.ReportLineCount)

        ' Clear info
        txtContactNote.Enabled = False
        ' Disabling the box around the clear keeps BeginEditNote from treating it as an edit.
        txtContactNote.Text = ""
        txtContactNote.Enabled = True

        ' Reload
        SharedState.NoteCount = FillContactNotes(SharedState.StopTicks)

        ' Grid cell (0, 0) is the ContactNote_ID of the first row the grid shows, which is the
        ' newest note unless a search filter is active.
        If SharedState.NoteCount > 0 Then
            LoadContactNote(DbGrdContactNotes(0, 0))
        Else
            ' No records remaining
            lblContactNotesDateTimeModified.Text = ""
            ' With no notes left, Print and Delete hide and the note box is disabled until a new
            ' note is started.
            CommandButton63.Visible = False
            BtnNotesPrint.Visible = False
            txtContactNote.Enabled = False
        End If

        StatusLine.Text = "Removed Contact Note"

        DbGrdContactNotes.Focus()

        ' The current cell is put back on the first row, matching the note just loaded.
        DbGrdContactNotes.CurrentCell = New DataGridCell(0, 0)

    End Sub

    ''' <summary>
    ''' Marks the note deleted in ChargeDataSet and writes the change. An unknown ID leaves the
    ''' table unchanged, but Update still runs, and statistics are refreshed either way.
    ''' </summary>
    Private Overloads Sub DeleteNoteRecord(ByVal lngContactNote_ID As Long)

        Dim objData As DataRow

        objData = SharedState.ChargeDataSet.Tables("ContactNotes").Rows.Find(lngContactNote_ID)

        If Not objData Is Nothing Then objData.Delete()

        Try
            ' As in SaveContactNote, only concurrency failures are caught and reported.
            SharedState.ChargeAdapter.Update(SharedState.ChargeDataSet, "ContactNotes")
        Catch ex As DBConcurrencyException
            MsgBox("Update Failed:" & vbCrLf & ex.Message)
        End Try

        ' Refresh with Contact info
        SaveContactStatistics()
        LoadContactStatistics(SharedState.TotalCallLength, True)

    End Sub

    ''' <summary>
    ''' A row-header click only selects the row, and column-header or resize clicks do nothing. Any
    ''' other click selects the row, loads its note and, with search text present, highlights the
    ''' first match.
    ''' </summary>
    Private Sub ContactNotesGridMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DbGrdContactNotes.MouseDown

        Dim Clickinfo As System.Windows.Forms.DataGrid.HitTestInfo
        Dim ClickPoint As System.Drawing.Point

        ClickPoint = New System.Drawing.Point(e.X, e.Y)
        Clickinfo = DbGrdContactNotes.HitTest(ClickPoint)
        ' DataSource is used as a DataTable; an empty or wholly filtered-out table has no row to
        ' select.
        If DbGrdContactNotes.DataSource.DefaultView.Count = 0 Then Exit Sub
        ' Each selection sets column 0 as the current cell, so the row's ContactNote_ID is what
        ' gets read.
        If Clickinfo.Type = DataGrid.HitTestType.RowHeader Then
            ' clicking on the row header
            DbGrdContactNotes.CurrentCell = New DataGridCell(Clickinfo.Row, 0)
            DbGrdContactNotes.Focus()
        ElseIf Clickinfo.Type = DataGrid.HitTestType.ColumnHeader Then
        ElseIf Clickinfo.Type = DataGrid.HitTestType.ColumnResize Then
        Else
            ' clicking on a cell
            DbGrdContactNotes.CurrentCell = New DataGridCell(Clickinfo.Row, 0)
            ' Column 0 is ContactNote_ID, following the SELECT order in FillContactNotes.
            SharedState.ReportLineCount = DbGrdContactNotes(DbGrdContactNotes.CurrentRowIndex, 0)

            ' Show note
            LoadContactNote(SharedState.ReportLineCount)

            ' LoadContactNote has just reset _searchPosition to 0, so the search starts at the
            ' top. HideSelection = False keeps the match highlighted while focus is elsewhere.
            If Len(txtContactNotesSearchFor.Text) > 0 Then

                txtContactNote.HideSelection = False
                If FindNextMatch(txtContactNote, _searchPosition, txtContactNotesSearchFor.Text) Then
                    BtnContactNotesFindNextInText.Visible = True
                Else
                    BtnContactNotesFindNextInText.Visible = False
                End If
            Else
                BtnContactNotesFindNextInText.Visible = False
                txtContactNote.HideSelection = True
            End If


        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive search using 1-based Mid positions, starting just past intStartPos. On a
    ''' hit it selects the match (0-based start i - 1), scrolls to it and moves intStartPos past it.
    ''' For example, "abcabc" searched for "bc" from 0 selects at 1, leaving 3; the next call
    ''' selects at 4, leaving 6; the one after finds nothing and returns False.
    ''' </summary>
    Private Function FindNextMatch(ByRef ctlTextBox As TextBox, _
        ByRef intStartPos As Integer, ByVal strSearchText As String) _
        As Boolean

        Dim i As Integer

        ' When intStartPos is at or beyond the text length, the loop never runs and the result is
        ' False.
        For i = intStartPos + 1 To ctlTextBox.Text.Length
            If LCase(Mid(ctlTextBox.Text, i, strSearchText.Length)) = LCase(strSearchText) Then

                intStartPos = i - 1
                ' Select text
                ctlTextBox.Select(intStartPos, strSearchText.Length)
                ctlTextBox.ScrollToCaret()
                intStartPos = i - 1 + strSearchText.Length
                FindNextMatch = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Scrolling gives the grid focus, so keys then reach ContactNotesGridKeyPress.
    ''' </summary>
    Protected Sub DbGrdContactNotes_Scroll(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles DbGrdContactNotes.Scroll

        DbGrdContactNotes.Focus()

    End Sub

    ''' <summary>
    ''' Enter opens the note on the grid's current row, and e.Handled keeps the key from reaching
    ''' the text box. Escape clears the search, and TextChanged then removes the filter.
    ''' </summary>
    Private Sub ContactNotesSearchTextKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtContactNotesSearchFor.KeyPress

        If e.KeyChar = Chr(Keys.Enter) Then
            ' Signal event was handled

            e.Handled = True
            ' With no note shown there is none to open.
            If DbGrdContactNotes.DataSource.DefaultView.Count = 0 Then Exit Sub
            ' The row is selected before its ID is read from column 0.
            DbGrdContactNotes.Select(DbGrdContactNotes.CurrentCell.RowNumber)
            SharedState.ReportLineCount = DbGrdContactNotes(DbGrdContactNotes.CurrentRowIndex, 0)

            ' Show note
            LoadContactNote(SharedState.ReportLineCount)
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            txtContactNotesSearchFor.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as the search box, for when the grid has focus.
    ''' </summary>
    Private Sub ContactNotesGridKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DbGrdContactNotes.KeyPress

        If e.KeyChar = Chr(Keys.Enter) Then
            ' Signal event was handled
            e.Handled = True
            If DbGrdContactNotes.DataSource.DefaultView.Count = 0 Then Exit Sub

            DbGrdContactNotes.Select(DbGrdContactNotes.CurrentCell.RowNumber)

            SharedState.ReportLineCount = DbGrdContactNotes(DbGrdContactNotes.CurrentRowIndex, 0)

            ' Show note
            LoadContactNote(SharedState.ReportLineCount)
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            txtContactNotesSearchFor.Text = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Filters the grid to notes containing the search text. Characters special to Like are
    ''' bracketed and quotes doubled, so "50%" becomes the filter ContactNote Like '*50[%]*'.
    ''' </summary>
    Private Sub FilterNotesBySearch(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactNotesSearchFor.TextChanged

        If Len(txtContactNotesSearchFor.Text) > 0 Then
            Dim strFilter As String = ""
            Dim ch As Char
            For Each ch In txtContactNotesSearchFor.Text
                Select Case ch
                    Case "*"c, "%"c, "["c, "]"c
                        strFilter &= "[" & ch & "]"
                    Case "'"c
                        strFilter &= "''"
                    Case Else
                        strFilter &= ch
                End Select
            Next
            NoteData.Tables("ContactNotes").DefaultView.RowFilter = "ContactNote Like '*" & strFilter & "*'"
        Else
            NoteData.Tables("ContactNotes").DefaultView.RowFilter = ""
        End If

        ' The 0 and 1 messages test the grid's VisibleRowCount, while the plural message shows the
        ' view's Count.
        If DbGrdContactNotes.VisibleRowCount = 0 Then
            StatusLine.Text = "No Contact Notes found"
        ElseIf DbGrdContactNotes.VisibleRowCount = 1 Then
            StatusLine.Text = "1 Contact Note found"
        Else
            StatusLine.Text = NoteData.Tables("ContactNotes").DefaultView.Count.ToString & _
            " Contact Notes found"
        End If

    End Sub

    ''' <summary>
    ''' Finds the next match; when none remains, _searchPosition goes back to 0 and the search
    ''' restarts from the top, so repeated clicks cycle through every match.
    ''' </summary>
    Private Sub FindNextNoteText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnContactNotesFindNextInText.Click

        Dim blnFound As Boolean = FindNextMatch(txtContactNote, _searchPosition, txtContactNotesSearchFor.Text)
        If Not blnFound Then
            _searchPosition = 0
            FindNextMatch(txtContactNote, _searchPosition, txtContactNotesSearchFor.Text)
        End If

    End Sub

End Class
