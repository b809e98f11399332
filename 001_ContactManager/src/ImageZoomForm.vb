Option Strict Off
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Form that shows one contact's image, scaled to the window, and keeps each contact's window size
''' and position in the ImageZoomFormSizes table of SharedState.LogDataSet; Load reads that row and
''' Closing writes it.
''' </summary>
Public Class ImageZoomForm
	' set variables for screen resolution
    Public ScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
    Public ScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
    'Save the default size of the form.
    Public DefaultFormTop As Integer = 0
    ''' <summary>
    ''' These four are set in Load, first from the form's starting geometry and then from a saved
    ''' row if there is one; Resize compares against them and DefaultSizeButton_Click restores them.
    ''' </summary>
    Public DefaultFormLeft As Integer = 0
    Public DefaultFormWidth As Integer = 0
    Public DefaultFormHeight As Integer = 0
    Dim screenRes As Screen
    Public ContactImage As System.Drawing.Image
    Public ScaleImageToWindow As Boolean

    ''' <summary>
    ''' Updates the saved row for this contact if one exists, or else adds a new row, so each
    ''' contact keeps at most the one row this code finds and edits.
    ''' </summary>
    Private Sub ImageZoom_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim rowx() As DataRow
        Dim row1 As DataRow
        ReDim rowx(0)
        ' save the image zoom form size
        rowx = SharedState.LogDataSet.Tables("ImageZoomFormSizes").Select("Contact_ID = '" & Me.Tag & "'")
        If rowx.Length > 0 Then
            row1 = rowx(0)
        End If
        ' row1 stays Nothing when no row matched, which selects the insert branch.
        If Not row1 Is Nothing Then
            row1("FormWidth") = Me.Width
            row1("FormHeight") = Me.Height
            row1("FormTop") = Me.Top
            row1("FormLeft") = Me.Left
            SharedState.LogAdapter.Update(SharedState.LogDataSet, "ImageZoomFormSizes")
        Else
            ' A new row stores both the defaults taken in Load and the current geometry, so the
            ' next Load can restore both.
            row1 = SharedState.LogDataSet.Tables("ImageZoomFormSizes").NewRow()
            row1("DefaultFormTop") = DefaultFormTop
            row1("DefaultFormLeft") = DefaultFormLeft
            row1("DefaultFormWidth") = DefaultFormWidth
            row1("DefaultFormHeight") = DefaultFormHeight
            row1("FormWidth") = Me.Width
            row1("FormHeight") = Me.Height
            row1("FormTop") = Me.Top
            row1("FormLeft") = Me.Left
            row1("Contact_ID") = Me.Tag
            SharedState.LogDataSet.Tables("ImageZoomFormSizes").Rows.Add(row1)
            Try
                ' The RowUpdated handler is attached only for this insert and then removed, so
                ' later Updates on the shared LogAdapter do not call it; if Update throws, control
                ' goes to the Catch and RemoveHandler does not run.
                AddHandler SharedState.LogAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentityAlternate
                SharedState.LogAdapter.Update(SharedState.LogDataSet, "ImageZoomFormSizes")
                RemoveHandler SharedState.LogAdapter.RowUpdated, AddressOf Helpers.HandleRowUpdatedIdentityAlternate
            Catch exp As Exception
                ' The error is only shown; Cancel is never set, so the form still closes.
                MsgBox(exp.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only a caption height of 26 changes anything: the picture box loses 7 pixels (26 − 19); 19
    ''' or any other height leaves it as it is.
    ''' </summary>
    Private Sub AdjustFormSizeToResolution()
        If SystemInformation.CaptionHeight <> 19 Then
            If SystemInformation.CaptionHeight = 26 Then
                ContactPictureBox.Height = ContactPictureBox.Height - 7
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows.Find looks the id up by the table's primary key. If the file cannot be loaded,
    ''' ContactImage keeps its previous value. If no row is found, only the picture box is cleared.
    ''' </summary>
    Private Sub getZoomImage(ByVal lngContactImage_ID As Long)
        SharedState.FeeRow = SharedState.FeeDataSet.Tables("ImageGraphics").Rows.Find(lngContactImage_ID)
        If Not SharedState.FeeRow Is Nothing Then
            SharedState.ReportPageCount = CLng(SharedState.FeeRow("ImageGraphic_ID"))
            SharedState.ImportPath = CStr(SharedState.FeeRow("PathName"))
            SharedState.ExportPath = CStr(SharedState.FeeRow("FileName"))
            Try
                ContactImage = Helpers.ImageFromFile(SharedState.ImportPath & "\" & SharedState.ExportPath)
            Catch
                Try
                    ContactPictureBox.SizeMode = PictureBoxSizeMode.CenterImage
                Catch
                End Try
            End Try
        Else
            ContactPictureBox.Image = Nothing
        End If
    End Sub

    Private Sub SetButtonHoverHandlers(ByVal ctl As Control)
        Dim ctrl As Control
        ' Only the direct children of ctl are checked, so buttons inside nested containers get no
        ' hover handlers.
        For Each ctrl In ctl.Controls
            If TypeOf ctrl Is Button Then
                AddHandler ctrl.MouseEnter, AddressOf Button_MouseEnter
                AddHandler ctrl.MouseLeave, AddressOf Button_MouseLeave
            End If
        Next
    End Sub

    Private Sub ImageZoom_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' The button shows when either dimension differs from the default; the ElseIf is the exact
        ' opposite case and hides it.
        If Not Me.Height = DefaultFormHeight Or Not Me.Width = DefaultFormWidth Then
            DefaultSizeButton.Visible = True
        ElseIf Me.Height = DefaultFormHeight And Me.Width = DefaultFormWidth Then
            DefaultSizeButton.Visible = False
        End If
        If ScaleImageToWindow Then
            ' The minimized path runs inside a Try that discards any error; the normal path has no
            ' Try, so an error there leaves Resize.
            If WindowState = FormWindowState.Minimized Then
                Try
                    ContactPictureBox.SizeMode = PictureBoxSizeMode.CenterImage
                    ' For an 800×600 form this asks for an 784×536 image, and the picture box is
                    ' sized to match.
                    ContactPictureBox.Image = Helpers.CreateThumbnail(ContactImage, Me.Width - 16, Me.Height - 64, True)
                    ContactPictureBox.Height = Me.Height - 64
                    ContactPictureBox.Width = Me.Width - 16
                Catch
                End Try
            Else
                ContactPictureBox.SizeMode = PictureBoxSizeMode.CenterImage
                ContactPictureBox.Image = Helpers.CreateThumbnail(ContactImage, Me.Width - 16, Me.Height - 64, True)
                ContactPictureBox.Height = Me.Height - 64
                ContactPictureBox.Width = Me.Width - 16
            End If
        End If
        AdjustFormSizeToResolution()
    End Sub

    Private Sub CopyMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyMenuItem.Click
        ' Reuses the button's logic, so the menu and the button copy the same image.
        CopyButton_Click(sender, New System.EventArgs)
    End Sub

    Private Sub ImageContextMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageContextMenu.Popup
        If Not ContactPictureBox.Image Is Nothing Then
            CopyMenuItem.Enabled = True
        Else
            CopyMenuItem.Enabled = False
        End If
    End Sub

    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As Control = CType(sender, Control)
        ctrl.ForeColor = Color.Black
        ' MouseLeave always sets Silver, whatever the button's colour was before the pointer
        ' entered.
        ctrl.BackColor = Color.LightSeaGreen
        ctrl = Nothing
    End Sub

    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As Control = CType(sender, Control)
        ctrl.ForeColor = Color.Black
        ctrl.BackColor = Color.Silver
        ctrl = Nothing
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Close()
    End Sub

    Private Sub DefaultSizeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultSizeButton.Click
        ' Each size change raises Resize; once both match the defaults, Resize already hides the
        ' button, and the line below hides it in any case.
        Me.Width = DefaultFormWidth
        Me.Height = DefaultFormHeight
        Me.Top = DefaultFormTop
        Me.Left = DefaultFormLeft
        DefaultSizeButton.Visible = False
    End Sub

    Private Sub CopyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyButton.Click
        If Not ContactPictureBox.Image Is Nothing Then
            Clipboard.SetDataObject(ContactPictureBox.Image)
        End If
    End Sub

    ''' <summary>
    ''' Shows the picture of the contact open in the main window, at the size and place last used for
    ''' that contact. Tag keeps the contact's id, which the Closing handler saves the size under.
    ''' </summary>
    Private Sub ImageZoomForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rowx() As DataRow

        ' Tag must be set first, because Closing and LoadContactButton_Click read the contact id
        ' from it.
        Me.Tag = SharedState.StopTicks
        ' The defaults are captured before any saved geometry is applied, so a contact with no
        ' saved row uses the form's starting geometry as its default.
        DefaultFormTop = Me.Top
        DefaultFormLeft = Me.Left
        DefaultFormWidth = Me.Width
        DefaultFormHeight = Me.Height
        getZoomImage(SharedState.ReportPageCount)
        ContactPictureBox.Image = ContactImage
        ' With no image, Resize skips the thumbnail step entirely.
        ScaleImageToWindow = Not ContactImage Is Nothing

        rowx = SharedState.LogDataSet.Tables("ImageZoomFormSizes").Select("Contact_ID = '" & Me.Tag & "'")
        If rowx.Length > 0 Then
            ' The defaults are loaded before Width and Height are set, so the Resize raised by
            ' those sets checks against the saved defaults.
            DefaultFormTop = rowx(0)("DefaultFormTop")
            DefaultFormLeft = rowx(0)("DefaultFormLeft")
            DefaultFormWidth = rowx(0)("DefaultFormWidth")
            DefaultFormHeight = rowx(0)("DefaultFormHeight")
            Me.Width = rowx(0)("FormWidth")
            Me.Height = rowx(0)("FormHeight")
            Me.Top = rowx(0)("FormTop")
            Me.Left = rowx(0)("FormLeft")
        End If
        ' Called once here; a second call would attach each hover handler twice.
        SetButtonHoverHandlers(Me)
        AdjustFormSizeToResolution()
    End Sub

    Private Sub LoadContactButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag holds the value taken from SharedState.StopTicks in Load, converted back to Long
        ' here.
        SharedWindowRegistry.MainWindow.LoadContact(CLng(Me.Tag))
        SharedWindowRegistry.MainWindow.Activate()
    End Sub

End Class
