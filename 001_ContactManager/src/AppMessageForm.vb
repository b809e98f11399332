' Shows one application message held in a DataRow: its Width and Height columns size and centre
' the window, and its text comes from an RTF file or from pipe-delimited text. Optional print and
' discard controls appear according to Boolean columns. MessageRow must be assigned before the
' form loads, because Load reads it directly. Closing can mark the row Disposed and write the
' AppMessage table back through SharedState.TagAdapter. Printing draws the text box's plain text
' onto a page.
#Region "Imports"

Imports System.Drawing.Printing

#End Region

Public Class AppMessageForm

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    ''' <summary>
    ''' Read by Load, the close button and printing, so it must be set before Show. Columns used are
    ''' Width, Height, MessageCaption, RtfFile, AppMessage, Printable, Persistent, DiscardChecked,
    ''' Disposable and Disposed.
    ''' </summary>
    Public MessageRow As DataRow

    Private Sub frmAppMessage_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim FormSize As New System.Drawing.Size

        ' Runs first, so when Width and Height are both positive, the text box height set below
        ' replaces this adjustment.
        AdjustFormSizeToResolution()

		' Prefixing "0" turns a null column into "0" and 450 into "0450", which compares
		' numerically as 450, so this block runs only when both values are positive.
		If (0 & MessageRow("Width")) > 0 And (0 & MessageRow("Height")) > 0 Then

			FormSize.Width = MessageRow("Width")

			' On OS version 5.1 the form is made 10 pixels taller than the stored height.
			If System.Environment.OSVersion.Version.Major = 5 And System.Environment.OSVersion.Version.Minor = 1 Then
				FormSize.Height = MessageRow("Height") + 10
			Else
				FormSize.Height = MessageRow("Height")
			End If
			Me.Size = FormSize

            ' Centring uses the row's own Width and Height, not the possibly taller form size; for
            ' example, a 1280-wide screen and Width 600 give Left 340.
            Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - MessageRow("Width")) / 2
            Me.Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - MessageRow("Height")) / 2

            ' The text box fills the form less a 10 pixel width and 64 pixel height margin; the
            ' buttons and checkbox sit 5 pixels below it.
            MessageTextBox.Width = Me.Width - 10
            MessageTextBox.Height = Me.Height - 64

            CloseButton.Top = MessageTextBox.Location.Y + MessageTextBox.Height + 5
            PrintButton.Top = MessageTextBox.Location.Y + MessageTextBox.Height + 5
            DiscardCheckBox.Top = MessageTextBox.Location.Y + MessageTextBox.Height + 5
            DiscardCheckBox.Left = Me.Width - 230

		End If

		' Concatenating with "" turns a null into an empty string, so Len is then 0 and the
		' caption is left unchanged.
		If Len("" & MessageRow("MessageCaption")) > 0 Then Me.Text = MessageRow("MessageCaption")

		' An RTF file takes precedence over AppMessage text; if both are empty, the box stays as
		' designed.
		If Len("" & MessageRow("RtfFile")) > 0 Then
			MessageTextBox.LoadFile(MessageRow("RtfFile"))
		ElseIf Len("" & MessageRow("AppMessage")) > 0 Then
			MessageTextBox.Text = Helpers.ConvertPipesToNewlines(MessageRow("AppMessage"))
		End If

		If MessageRow("Printable") Then PrintButton.Visible = True
		If MessageRow("Persistent") Then
			DiscardCheckBox.Visible = True
            DiscardCheckBox.Checked = MessageRow("DiscardChecked")
        End If

        ' Moves the caret to the start so long messages open scrolled to the top.
        MessageTextBox.SelectionStart = 0
        MessageTextBox.ScrollToCaret()

        ' Only the form's direct child controls are scanned, so buttons nested inside containers
        ' get no hover colours.
        SetButtonHoverHandlers(Me)
        Me.ActiveControl = MessageTextBox

    End Sub

    Private Sub AdjustFormSizeToResolution()
        'In windows XP by default the font scaling is set to 96 dpi, which is actually 96 pixels per inch. So the default form geometry is based on this.
        'Vista set this to 120 dpi. This should be used as a reference to calculate a scaling ratio for vista users.
        If SystemInformation.CaptionHeight = 19 Then
            'do nothing
        ElseIf SystemInformation.CaptionHeight = 26 Then
            MessageTextBox.Height = MessageTextBox.Height - 7
        End If
    End Sub

    Private Sub SetButtonHoverHandlers(ByVal ctl As Control)
        For Each ctrl As Control In ctl.Controls
            If TypeOf ctrl Is Button Then
                AddHandler ctrl.MouseEnter, AddressOf EnterButton
                AddHandler ctrl.MouseLeave, AddressOf LeaveButton
            End If
        Next ctrl
    End Sub

    Private Sub EnterButton(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Control
        btn = DirectCast(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = Color.LightSeaGreen
        btn = Nothing
    End Sub

    Private Sub LeaveButton(ByVal sender As Object, ByVal e As EventArgs)
        Dim btn As Control
        btn = DirectCast(sender, Control)
        btn.ForeColor = Color.Black
        ' Silver is the colour restored when the mouse leaves.
        btn.BackColor = Color.Silver
        btn = Nothing
    End Sub

    Private Sub btnAppMessageClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' A persistent row is marked Disposed only when the discard box is ticked, a
        ' non-persistent one always; Update runs whenever the row is Disposable.
        If MessageRow("Disposable") Then
            MessageRow.BeginEdit()
            If MessageRow("Persistent") Then
                If DiscardCheckBox.Checked = True Then MessageRow("Disposed") = True
            Else
                MessageRow("Disposed") = True
            End If
            MessageRow.EndEdit()
            SharedState.TagAdapter.Update(SharedState.TagDataSet, "AppMessage")
        End If
        Me.Close()
    End Sub

    Private Sub btnAppMessagePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Try
            PrintDialogBox.Document = MessageDocument
            PrintDialogBox.AllowPrintToFile = True
            PrintDialogBox.AllowSelection = False
            PrintDialogBox.AllowSomePages = False
            ' Fresh printer settings each time, so earlier dialog choices are not carried over.
            PrintDialogBox.PrinterSettings = New Printing.PrinterSettings
            If PrintDialogBox.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Return
            Else
                MessageDocument.PrinterSettings = PrintDialogBox.PrinterSettings
                ' The page setup dialog is never shown; it only holds the settings while Landscape
                ' is forced off.
                PageSetupDialogBox.PageSettings = MessageDocument.DefaultPageSettings
                PageSetupDialogBox.PageSettings.Landscape = False
                MessageDocument.DefaultPageSettings = PageSetupDialogBox.PageSettings
                MessageDocument.Print()
            End If

        Catch ex As Exception
            MsgBox("Print operation Failed: " & vbNewLine & ex.Message)
        End Try

    End Sub

    Private Sub PrintDocumentAppMessage_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MessageDocument.PrintPage
        Dim fntcontent As Font, fntFooter As Font, printarea As RectangleF
        Dim flen, plen As Object
        plen = 100
        flen = 60
        fntFooter = New Font("Verdana", 10, FontStyle.Bold)
        fntcontent = New Font("Verdana", 10, GraphicsUnit.Point)
        ' The rectangle starts 20 pixels in but takes Right - 60 and Bottom - 20 as its size; a
        ' page 850 wide gives width 790. Text beyond it is not drawn, and HasMorePages is never
        ' set, so this handler lays out a single page.
        printarea = New RectangleF(e.PageBounds.Left + 20, e.PageBounds.Top + 20, e.PageBounds.Right - 60, e.PageBounds.Bottom - 20)
        e.Graphics.DrawString(MessageTextBox.Text, fntcontent, Brushes.Black, printarea)
        fntFooter.Dispose()
        fntcontent.Dispose()
    End Sub

End Class
