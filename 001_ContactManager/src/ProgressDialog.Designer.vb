Partial Class ProgressDialog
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

    Friend WithEvents ProgressGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProgressDialog))
        Me.ProgressGroup = New System.Windows.Forms.GroupBox()
        Me.Progress = New System.Windows.Forms.ProgressBar()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.ProgressGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpProgress
        '
        Me.ProgressGroup.Controls.Add(Me.Progress)
        Me.ProgressGroup.Controls.Add(Me.CancelButton)
        Me.ProgressGroup.Controls.Add(Me.MessageLabel)
        Me.ProgressGroup.Location = New System.Drawing.Point(0, 0)
        Me.ProgressGroup.Name = "GrpProgress"
        Me.ProgressGroup.Size = New System.Drawing.Size(406, 114)
        Me.ProgressGroup.TabIndex = 1
        Me.ProgressGroup.TabStop = False
        '
        'ProgressBarProgress
        '
        Me.Progress.Location = New System.Drawing.Point(8, 44)
        Me.Progress.Name = "ProgressBarProgress"
        Me.Progress.Size = New System.Drawing.Size(384, 20)
        Me.Progress.TabIndex = 12
        Me.Progress.Visible = False
        '
        'btnProgressCancel
        '
        Me.CancelButton.BackColor = System.Drawing.Color.Silver
        Me.CancelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(160, 76)
        Me.CancelButton.Name = "btnProgressCancel"
        Me.CancelButton.Size = New System.Drawing.Size(79, 24)
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Tag = "Closes this dialog"
        Me.CancelButton.Text = "&Cancel"
        '
        'lblProgressMessage
        '
        Me.MessageLabel.Location = New System.Drawing.Point(8, 16)
        Me.MessageLabel.Name = "lblProgressMessage"
        Me.MessageLabel.Size = New System.Drawing.Size(384, 24)
        Me.MessageLabel.TabIndex = 1
        Me.MessageLabel.Text = "Progress message"
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.Controls.Add(Me.ProgressGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress"
        Me.ClientSize = New System.Drawing.Size(406, 114)
        Me.ProgressGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents Progress As System.Windows.Forms.ProgressBar
End Class
