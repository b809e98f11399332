Partial Class SmtpSettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Friend WithEvents SmtpAddressLabel As System.Windows.Forms.Label
    Friend WithEvents EmailAddressLabel As System.Windows.Forms.Label
    Friend WithEvents SmtpGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SmtpAddressBox As System.Windows.Forms.TextBox
    Friend WithEvents EmailAddressBox As System.Windows.Forms.TextBox
    Friend WithEvents TestButton As System.Windows.Forms.Button
    Friend WithEvents SkipButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents AdditionalInfoLabel As System.Windows.Forms.Label
    Friend WithEvents FormDescriptionLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SmtpGroup = New System.Windows.Forms.GroupBox
        Me.SaveButton = New System.Windows.Forms.Button
        Me.SkipButton = New System.Windows.Forms.Button
        Me.TestButton = New System.Windows.Forms.Button
        Me.EmailAddressBox = New System.Windows.Forms.TextBox
        Me.EmailAddressLabel = New System.Windows.Forms.Label
        Me.AdditionalInfoLabel = New System.Windows.Forms.Label
        Me.FormDescriptionLabel = New System.Windows.Forms.Label
        Me.SmtpAddressBox = New System.Windows.Forms.TextBox
        Me.SmtpAddressLabel = New System.Windows.Forms.Label
        Me.SmtpGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'SmtpGroup
        '
        Me.SmtpGroup.Controls.Add(Me.SaveButton)
        Me.SmtpGroup.Controls.Add(Me.SkipButton)
        Me.SmtpGroup.Controls.Add(Me.TestButton)
        Me.SmtpGroup.Controls.Add(Me.EmailAddressBox)
        Me.SmtpGroup.Controls.Add(Me.EmailAddressLabel)
        Me.SmtpGroup.Controls.Add(Me.AdditionalInfoLabel)
        Me.SmtpGroup.Controls.Add(Me.FormDescriptionLabel)
        Me.SmtpGroup.Controls.Add(Me.SmtpAddressBox)
        Me.SmtpGroup.Controls.Add(Me.SmtpAddressLabel)
        Me.SmtpGroup.Location = New System.Drawing.Point(8, 0)
        Me.SmtpGroup.Name = "GrpSMTPAddress"
        Me.SmtpGroup.Size = New System.Drawing.Size(368, 278)
        Me.SmtpGroup.TabIndex = 0
        Me.SmtpGroup.TabStop = False
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.Color.Silver
        Me.SaveButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(196, 240)
        Me.SaveButton.Name = "btnSaveAndProceed"
        Me.SaveButton.Size = New System.Drawing.Size(160, 24)
        Me.SaveButton.TabIndex = 11
        Me.SaveButton.Tag = ""
        Me.SaveButton.Text = "&Save and Proceed"
        Me.SaveButton.Visible = False
        '
        'SkipButton
        '
        Me.SkipButton.BackColor = System.Drawing.Color.Silver
        Me.SkipButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SkipButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SkipButton.Location = New System.Drawing.Point(12, 240)
        Me.SkipButton.Name = "btnSMTPSkip"
        Me.SkipButton.Size = New System.Drawing.Size(79, 24)
        Me.SkipButton.TabIndex = 10
        Me.SkipButton.Tag = ""
        Me.SkipButton.Text = "&Skip"
        '
        'TestButton
        '
        Me.TestButton.BackColor = System.Drawing.Color.Silver
        Me.TestButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TestButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TestButton.Location = New System.Drawing.Point(104, 240)
        Me.TestButton.Name = "btnSMTPTest"
        Me.TestButton.Size = New System.Drawing.Size(79, 24)
        Me.TestButton.TabIndex = 9
        Me.TestButton.Tag = ""
        Me.TestButton.Text = "&Test"
        Me.TestButton.Visible = False
        '
        'EmailAddressBox
        '
        Me.EmailAddressBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailAddressBox.Location = New System.Drawing.Point(104, 204)
        Me.EmailAddressBox.Name = "txtSMTPEmailAddress"
        Me.EmailAddressBox.Size = New System.Drawing.Size(168, 22)
        Me.EmailAddressBox.TabIndex = 2
        Me.EmailAddressBox.Text = ""
        '
        'EmailAddressLabel
        '
        Me.EmailAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailAddressLabel.Location = New System.Drawing.Point(96, 184)
        Me.EmailAddressLabel.Name = "Label4"
        Me.EmailAddressLabel.Size = New System.Drawing.Size(128, 16)
        Me.EmailAddressLabel.TabIndex = 8
        Me.EmailAddressLabel.Text = "Your Email Address"
        Me.EmailAddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AdditionalInfoLabel
        '
        Me.AdditionalInfoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdditionalInfoLabel.Location = New System.Drawing.Point(12, 80)
        Me.AdditionalInfoLabel.Name = "lblAdditionalInfo"
        Me.AdditionalInfoLabel.Size = New System.Drawing.Size(344, 48)
        Me.AdditionalInfoLabel.TabIndex = 7
        Me.AdditionalInfoLabel.Text = "If you don't understand what any of this means, consult with your network adminis" & _
        "trator or click the Skip button to skip this process. You can set this option lat" & _
        "er."
        Me.AdditionalInfoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormDescriptionLabel
        '
        Me.FormDescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormDescriptionLabel.Location = New System.Drawing.Point(12, 16)
        Me.FormDescriptionLabel.Name = "lblFormDescription"
        Me.FormDescriptionLabel.Size = New System.Drawing.Size(344, 64)
        Me.FormDescriptionLabel.TabIndex = 6
        Me.FormDescriptionLabel.Text = "Completing the following information allows this program to email a notification" & _
        " to support in the event the program generates an error. A typical example of an " & _
        "SMTP address is: smtp.myisp.com"
        '
        'SmtpAddressBox
        '
        Me.SmtpAddressBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SmtpAddressBox.Location = New System.Drawing.Point(104, 156)
        Me.SmtpAddressBox.Name = "txtSMTPAddress"
        Me.SmtpAddressBox.Size = New System.Drawing.Size(168, 22)
        Me.SmtpAddressBox.TabIndex = 1
        Me.SmtpAddressBox.Text = "smtp."
        '
        'SmtpAddressLabel
        '
        Me.SmtpAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SmtpAddressLabel.Location = New System.Drawing.Point(96, 136)
        Me.SmtpAddressLabel.Name = "Label1"
        Me.SmtpAddressLabel.Size = New System.Drawing.Size(104, 16)
        Me.SmtpAddressLabel.TabIndex = 1
        Me.SmtpAddressLabel.Text = "SMTP Address"
        Me.SmtpAddressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SmtpSettingsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ControlBox = False
        Me.Controls.Add(Me.SmtpGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSMTP"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter SMTP and Email Address for Bug Reporting"
        Me.ClientSize = New System.Drawing.Size(384, 285)
        Me.SmtpGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
