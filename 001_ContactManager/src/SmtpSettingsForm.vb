Public Class SmtpSettingsForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub SmtpSettingsForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Only the direct children of SmtpGroup get hover colours, which covers all three buttons.
        SetButtonHoverHandlers(SmtpGroup)
        Me.ActiveControl = SmtpAddressBox
    End Sub


    Private Sub SetButtonHoverHandlers(ByVal ctl As Control)

        Dim ctl1 As Control

        ' Loop through the controls of the container
        For Each ctl1 In ctl.Controls
            ' Attach hover handlers to buttons
            If TypeOf ctl1 Is Button Then
                AddHandler ctl1.MouseEnter, AddressOf Button_MouseEnter
                AddHandler ctl1.MouseLeave, AddressOf Button_MouseLeave

            End If

        Next ctl1

    End Sub

    Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)

        ' Set variables
        Dim Ctrl As Control
        ' Set object variable to sender object
        Ctrl = CType(sender, Control)
        Ctrl.ForeColor = Color.Black
        Ctrl.BackColor = System.Drawing.Color.LightSeaGreen
        ' Release the reference
        Ctrl = Nothing
    End Sub

    Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)

        Dim Ctrl As Control
        ' Set object variable to sender object
        Ctrl = CType(sender, Control)
        Ctrl.ForeColor = Color.Black
        ' Silver matches the BackColor the designer gives each button.
        Ctrl.BackColor = System.Drawing.Color.Silver

        ' Release the reference
        Ctrl = Nothing

    End Sub


    Private Sub SmtpAddressBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmtpAddressBox.TextChanged

        ' The SMTP box starts with "smtp.", so typing an email is enough to show Test. Spaces
        ' alone count as text here, although Save trims them. A changed address needs a new test
        ' before Save shows again.
        SaveButton.Visible = False
        If Len(SmtpAddressBox.Text) > 0 And Len(EmailAddressBox.Text) > 0 Then
            TestButton.Visible = True
        Else
            TestButton.Visible = False
        End If

    End Sub

    Private Sub EmailAddressBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailAddressBox.TextChanged

        SaveButton.Visible = False
        If Len(EmailAddressBox.Text) > 0 And Len(SmtpAddressBox.Text) > 0 Then
            TestButton.Visible = True
        Else
            TestButton.Visible = False
        End If

    End Sub

    Private Sub SkipButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkipButton.Click
        MsgBox("You can set this option later in the Options->Preferences tab.", MsgBoxStyle.OkOnly)
        ' Skip saves nothing.
        Me.Close()
    End Sub

    Private Sub TestButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestButton.Click
        'Test the base information to see if it can connect to an SMTP account

        Dim ThisMessage As Web.Mail.MailMessage
        Dim MessageBody As String
        MessageBody = "Test Date/Time: " & Now.Date.ToLongDateString() & ", " & Now.ToShortTimeString() & vbNewLine & vbNewLine & _
                        "If you are reading this message then " & AppSettings.SettingText01 & " will be able to send error reports to support." & vbNewLine & vbNewLine & "Best regards," & vbNewLine & "321-Contact.Net"
        'Create a new message
        ThisMessage = New Web.Mail.MailMessage

        'Set mail message properties
        ThisMessage.From = EmailAddressBox.Text
        ' From and To are the same address, so a successful test lands in the user's own mailbox
        ' for them to confirm.
        ThisMessage.To = EmailAddressBox.Text

        ThisMessage.Subject = AppSettings.SettingText01 & " Bug Reporting Test"
        ThisMessage.BodyFormat = Web.Mail.MailFormat.Text
        ThisMessage.Body = MessageBody

        'Set SMTP Server name
        Web.Mail.SmtpMail.SmtpServer = SmtpAddressBox.Text

        Try
            'Send mail and exit
            Web.Mail.SmtpMail.Send(ThisMessage)
            MsgBox("The test message was sent to your email address. " & vbNewLine & "Check your email to see if you received it.")
            ' Save only appears after a send that raised no error, and a failed retest hides it
            ' again.
            SaveButton.Visible = True
        Catch ex As Exception
            MsgBox("The test was not sent, an error occured: " & vbNewLine & ex.Message & vbNewLine & vbNewLine & "Check the SMTP and Email addresses and try again.")
            SaveButton.Visible = False
        End Try

    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        Try
            ' This assumes the table already holds a row; with none, the exception is caught and
            ' shown below.
            SharedState.ConversationTable.Rows(0).BeginEdit()
            SharedState.ConversationTable.Rows(0)("SMTPAddress") = Trim(SmtpAddressBox.Text)
            SharedState.ConversationTable.Rows(0)("SMTPEmailAddress") = Trim(EmailAddressBox.Text)
            SharedState.ConversationTable.Rows(0).EndEdit()
            SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")

            ' This runs only if the adapter update did not throw, and the form closes only after
            ' it and the label refresh succeed.
            Call LicenseManager.LoadSystemParameters()

            SharedWindowRegistry.MainWindow().TextFourth.Text = AppSettings.SmtpServer
            SharedWindowRegistry.MainWindow().TextThird.Text = AppSettings.SmtpEmailAddress

            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


End Class
