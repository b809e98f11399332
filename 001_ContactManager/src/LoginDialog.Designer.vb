Partial Class LoginDialog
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LoginGroup As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LoginGroup = New System.Windows.Forms.GroupBox()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.UserNameBox = New System.Windows.Forms.TextBox()
        Me.LoginGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpUserLogin
        '
        Me.LoginGroup.Controls.Add(Me.CancelButton)
        Me.LoginGroup.Controls.Add(Me.OkButton)
        Me.LoginGroup.Controls.Add(Me.PasswordLabel)
        Me.LoginGroup.Controls.Add(Me.UserNameLabel)
        Me.LoginGroup.Controls.Add(Me.PasswordBox)
        Me.LoginGroup.Controls.Add(Me.UserNameBox)
        Me.LoginGroup.Location = New System.Drawing.Point(4, 0)
        Me.LoginGroup.Name = "GrpUserLogin"
        Me.LoginGroup.Size = New System.Drawing.Size(196, 104)
        Me.LoginGroup.TabIndex = 0
        Me.LoginGroup.TabStop = False
        '
        'btnUserLoginCancel
        '
        Me.CancelButton.BackColor = System.Drawing.Color.Silver
        Me.CancelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(104, 72)
        Me.CancelButton.Name = "btnUserLoginCancel"
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "Cancel"
        '
        'btnUserLoginOk
        '
        Me.OkButton.BackColor = System.Drawing.Color.Silver
        Me.OkButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OkButton.Location = New System.Drawing.Point(16, 72)
        Me.OkButton.Name = "btnUserLoginOk"
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "Ok"
        '
        'Label2
        '
        Me.PasswordLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(8, 40)
        Me.PasswordLabel.Name = "Label2"
        Me.PasswordLabel.Size = New System.Drawing.Size(72, 16)
        Me.PasswordLabel.TabIndex = 9
        Me.PasswordLabel.Text = "Password"
        '
        'Label1
        '
        Me.UserNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserNameLabel.Location = New System.Drawing.Point(8, 16)
        Me.UserNameLabel.Name = "Label1"
        Me.UserNameLabel.Size = New System.Drawing.Size(80, 16)
        Me.UserNameLabel.TabIndex = 8
        Me.UserNameLabel.Text = "User Name"
        '
        'txtUserLoginPassword
        '
        Me.PasswordBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordBox.Location = New System.Drawing.Point(88, 40)
        Me.PasswordBox.Name = "txtUserLoginPassword"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Size = New System.Drawing.Size(96, 22)
        Me.PasswordBox.TabIndex = 2
        Me.PasswordBox.Text = ""
        '
        'txtUserLoginUserName
        '
        Me.UserNameBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserNameBox.Location = New System.Drawing.Point(88, 16)
        Me.UserNameBox.Name = "txtUserLoginUserName"
        Me.UserNameBox.Size = New System.Drawing.Size(96, 22)
        Me.UserNameBox.TabIndex = 1
        Me.UserNameBox.Text = ""
        '
        'frmUserAppLogin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ControlBox = False
        Me.Controls.Add(Me.LoginGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserAppLogin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "321-Contact.Net Login"
        Me.ClientSize = New System.Drawing.Size(206, 109)
        Me.TopMost = True
        Me.LoginGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents UserNameBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
End Class
