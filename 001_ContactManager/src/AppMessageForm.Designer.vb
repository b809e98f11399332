Partial Class AppMessageForm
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

	Friend WithEvents CloseButton As System.Windows.Forms.Button
	Friend WithEvents DiscardCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents MessageTextBox As System.Windows.Forms.RichTextBox
	Friend WithEvents PrintButton As System.Windows.Forms.Button
	Friend WithEvents PrintDialogBox As System.Windows.Forms.PrintDialog
	Friend WithEvents MessageDocument As System.Drawing.Printing.PrintDocument
	Friend WithEvents PageSetupDialogBox As System.Windows.Forms.PageSetupDialog
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.MessageTextBox = New System.Windows.Forms.RichTextBox
    Me.CloseButton = New System.Windows.Forms.Button
    Me.DiscardCheckBox = New System.Windows.Forms.CheckBox
    Me.PrintButton = New System.Windows.Forms.Button
    Me.PrintDialogBox = New System.Windows.Forms.PrintDialog
    Me.PageSetupDialogBox = New System.Windows.Forms.PageSetupDialog
    Me.MessageDocument = New System.Drawing.Printing.PrintDocument
    Me.SuspendLayout()
    '
    'MessageTextBox
    '
    Me.MessageTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.MessageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.MessageTextBox.Location = New System.Drawing.Point(2, 2)
    Me.MessageTextBox.Name = "rtbAppMessage"
    Me.MessageTextBox.ReadOnly = True
    Me.MessageTextBox.Size = New System.Drawing.Size(460, 246)
    Me.MessageTextBox.TabIndex = 2
    Me.MessageTextBox.Text = ""
    '
    'CloseButton
    '
    Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.CloseButton.BackColor = System.Drawing.Color.Silver
    Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CloseButton.Location = New System.Drawing.Point(8, 256)
    Me.CloseButton.Name = "btnAppMessageClose"
    Me.CloseButton.Size = New System.Drawing.Size(79, 24)
    Me.CloseButton.TabIndex = 3
    Me.CloseButton.Tag = ""
    Me.CloseButton.Text = "&Close"
    '
    'DiscardCheckBox
    '
    Me.DiscardCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.DiscardCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.DiscardCheckBox.Location = New System.Drawing.Point(240, 256)
    Me.DiscardCheckBox.Name = "chkAppMessageDiscard"
    Me.DiscardCheckBox.Size = New System.Drawing.Size(216, 24)
    Me.DiscardCheckBox.TabIndex = 4
    Me.DiscardCheckBox.Text = "Don't show this message again"
    Me.DiscardCheckBox.Visible = False
    '
    'PrintButton
    '
    Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.PrintButton.BackColor = System.Drawing.Color.Silver
    Me.PrintButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.PrintButton.Location = New System.Drawing.Point(104, 256)
    Me.PrintButton.Name = "btnAppMessagePrint"
    Me.PrintButton.Size = New System.Drawing.Size(79, 24)
    Me.PrintButton.TabIndex = 5
    Me.PrintButton.Tag = ""
    Me.PrintButton.Text = "&Print"
    Me.PrintButton.Visible = False
    '
    'AppMessageForm
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ControlBox = False
    Me.Controls.Add(Me.PrintButton)
    Me.Controls.Add(Me.DiscardCheckBox)
    Me.Controls.Add(Me.CloseButton)
    Me.Controls.Add(Me.MessageTextBox)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Name = "frmAppMessage"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "frmAppMessage"
    Me.ClientSize = New System.Drawing.Size(464, 285)
    Me.TopMost = True
    Me.ResumeLayout(False)

  End Sub

End Class
