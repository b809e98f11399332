Partial Class ErrorDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rtbErrMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cmdDebug As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lblRetries As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents cmdReport As System.Windows.Forms.Button
    Friend WithEvents cmdRetry As System.Windows.Forms.Button
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents StatBarErrorHandler As System.Windows.Forms.StatusBar
    Friend WithEvents cmdQuitProgram As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rtbErrMessage = New System.Windows.Forms.RichTextBox
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.cmdDebug = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.lblRetries = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.cmdReport = New System.Windows.Forms.Button
        Me.cmdRetry = New System.Windows.Forms.Button
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.StatBarErrorHandler = New System.Windows.Forms.StatusBar
        Me.cmdQuitProgram = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbErrMessage
        '
        Me.rtbErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbErrMessage.Location = New System.Drawing.Point(8, 80)
        Me.rtbErrMessage.Name = "rtbErrMessage"
        Me.rtbErrMessage.ReadOnly = True
        Me.rtbErrMessage.Size = New System.Drawing.Size(460, 224)
        Me.rtbErrMessage.TabIndex = 1
        Me.rtbErrMessage.Text = ""
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.Transparent
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTime.Location = New System.Drawing.Point(248, 56)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(220, 20)
        Me.lblTime.TabIndex = 30
        Me.lblTime.Text = "Time:"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.Color.Transparent
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDate.Location = New System.Drawing.Point(8, 56)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(232, 20)
        Me.lblDate.TabIndex = 29
        Me.lblDate.Text = "Date:"
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.Color.Crimson
        Me.lblHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHeader.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(464, 40)
        Me.lblHeader.TabIndex = 28
        Me.lblHeader.Text = "Program Error Encountered"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHeader.UseMnemonic = False
        '
        'cmdDebug
        '
        Me.cmdDebug.BackColor = System.Drawing.Color.Silver
        Me.cmdDebug.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebug.Location = New System.Drawing.Point(288, 312)
        Me.cmdDebug.Name = "cmdDebug"
        Me.cmdDebug.Size = New System.Drawing.Size(79, 24)
        Me.cmdDebug.TabIndex = 5
        Me.cmdDebug.Tag = "For development"
        Me.cmdDebug.Text = "&Debug"
        Me.cmdDebug.Visible = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Silver
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.Location = New System.Drawing.Point(288, 312)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(79, 24)
        Me.cmdHelp.TabIndex = 5
        Me.cmdHelp.Tag = "Help on this error dialog"
        Me.cmdHelp.Text = "&Help"
        '
        'lblRetries
        '
        Me.lblRetries.BackColor = System.Drawing.Color.Transparent
        Me.lblRetries.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRetries.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRetries.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRetries.Location = New System.Drawing.Point(248, 280)
        Me.lblRetries.Name = "lblRetries"
        Me.lblRetries.Size = New System.Drawing.Size(216, 20)
        Me.lblRetries.TabIndex = 35
        Me.lblRetries.Text = "Retries:"
        Me.lblRetries.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRetries.UseMnemonic = False
        Me.lblRetries.Visible = False
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblUserID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserID.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUserID.Location = New System.Drawing.Point(8, 280)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(232, 20)
        Me.lblUserID.TabIndex = 34
        Me.lblUserID.Text = "User ID:"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUserID.Visible = False
        '
        'cmdReport
        '
        Me.cmdReport.BackColor = System.Drawing.Color.Silver
        Me.cmdReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReport.Location = New System.Drawing.Point(200, 312)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(79, 24)
        Me.cmdReport.TabIndex = 4
        Me.cmdReport.Tag = "Emails a Report of this Error to mineVan.Net Support"
        Me.cmdReport.Text = "R&eport"
        '
        'cmdRetry
        '
        Me.cmdRetry.BackColor = System.Drawing.Color.Silver
        Me.cmdRetry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRetry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetry.Location = New System.Drawing.Point(112, 312)
        Me.cmdRetry.Name = "cmdRetry"
        Me.cmdRetry.Size = New System.Drawing.Size(79, 24)
        Me.cmdRetry.TabIndex = 3
        Me.cmdRetry.Tag = "Retries the operation that failed"
        Me.cmdRetry.Text = "&Retry"
        '
        'cmdContinue
        '
        Me.cmdContinue.BackColor = System.Drawing.Color.Silver
        Me.cmdContinue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdContinue.Location = New System.Drawing.Point(24, 312)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(79, 24)
        Me.cmdContinue.TabIndex = 2
        Me.cmdContinue.Tag = "Closes this window and continues"
        Me.cmdContinue.Text = "&Continue"
        '
        'StatBarErrorHandler
        '
        Me.StatBarErrorHandler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatBarErrorHandler.Location = New System.Drawing.Point(0, 337)
        Me.StatBarErrorHandler.Name = "StatBarErrorHandler"
        Me.StatBarErrorHandler.Size = New System.Drawing.Size(478, 22)
        Me.StatBarErrorHandler.SizingGrip = False
        Me.StatBarErrorHandler.TabIndex = 38
        '
        'cmdQuitProgram
        '
        Me.cmdQuitProgram.BackColor = System.Drawing.Color.Silver
        Me.cmdQuitProgram.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdQuitProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuitProgram.Location = New System.Drawing.Point(376, 312)
        Me.cmdQuitProgram.Name = "cmdQuitProgram"
        Me.cmdQuitProgram.Size = New System.Drawing.Size(79, 24)
        Me.cmdQuitProgram.TabIndex = 6
        Me.cmdQuitProgram.Tag = "Closes mineVan.Net"
        Me.cmdQuitProgram.Text = "&Quit"
        '
        'frmErrorHandler
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdQuitProgram)
        Me.Controls.Add(Me.StatBarErrorHandler)
        Me.Controls.Add(Me.cmdDebug)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.lblRetries)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.cmdReport)
        Me.Controls.Add(Me.cmdRetry)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.rtbErrMessage)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorHandler"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mineVan.Net Error"
        Me.ClientSize = New System.Drawing.Size(478, 359)
        Me.ResumeLayout(False)

    End Sub

End Class
