Partial Class MessageDialog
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents NoButton As System.Windows.Forms.Button
    Friend WithEvents DontAskAgainCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents YesButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.DontAskAgainCheckBox = New System.Windows.Forms.CheckBox()
        Me.YesButton = New System.Windows.Forms.Button()
        Me.NoButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLabel.Location = New System.Drawing.Point(0, 0)
        Me.MessageLabel.Name = "lblMessage"
        Me.MessageLabel.Size = New System.Drawing.Size(232, 56)
        Me.MessageLabel.TabIndex = 1
        Me.MessageLabel.Text = "This is message text"
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DontAskAgainCheckBox
        '
        Me.DontAskAgainCheckBox.Location = New System.Drawing.Point(32, 96)
        Me.DontAskAgainCheckBox.Name = "chkDontAskAgain"
        Me.DontAskAgainCheckBox.Size = New System.Drawing.Size(192, 16)
        Me.DontAskAgainCheckBox.TabIndex = 3
        Me.DontAskAgainCheckBox.Text = "Don't ask me this question again"
        '
        'YesButton
        '
        Me.YesButton.Location = New System.Drawing.Point(40, 64)
        Me.YesButton.Name = "btnYes"
        Me.YesButton.Size = New System.Drawing.Size(72, 24)
        Me.YesButton.TabIndex = 1
        Me.YesButton.Text = "Yes"
        '
        'NoButton
        '
        Me.NoButton.Location = New System.Drawing.Point(120, 64)
        Me.NoButton.Name = "btnNo"
        Me.NoButton.Size = New System.Drawing.Size(72, 24)
        Me.NoButton.TabIndex = 2
        Me.NoButton.Text = "No"
        '
        'MessageDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ControlBox = False
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.YesButton)
        Me.Controls.Add(Me.DontAskAgainCheckBox)
        Me.Controls.Add(Me.MessageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMsgWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Window Title"
        Me.ClientSize = New System.Drawing.Size(232, 119)
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
