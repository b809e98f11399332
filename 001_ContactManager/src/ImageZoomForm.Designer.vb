Option Strict Off
Option Explicit On

Partial Class ImageZoomForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler MyBase.Load, AddressOf ImageZoomForm_Load
		AddHandler LoadContactButton.Click, AddressOf LoadContactButton_Click
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents CopyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ImageContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ContactPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents LoadContactButton As System.Windows.Forms.Button
    Friend WithEvents DefaultSizeButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ImageZoomForm))
        Me.ContactPictureBox = New System.Windows.Forms.PictureBox
        Me.ImageContextMenu = New System.Windows.Forms.ContextMenu
        Me.CopyMenuItem = New System.Windows.Forms.MenuItem
        Me.CloseButton = New System.Windows.Forms.Button
        Me.LoadContactButton = New System.Windows.Forms.Button
        Me.DefaultSizeButton = New System.Windows.Forms.Button
        Me.CopyButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ContactPictureBox
        '
        Me.ContactPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ContactPictureBox.ContextMenu = Me.ImageContextMenu
        Me.ContactPictureBox.Location = New System.Drawing.Point(4, 4)
        Me.ContactPictureBox.Name = "PicContactImageZoom"
        Me.ContactPictureBox.Size = New System.Drawing.Size(320, 240)
        Me.ContactPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ContactPictureBox.TabIndex = 0
        Me.ContactPictureBox.TabStop = False
        '
        'ImageContextMenu
        '
        Me.ImageContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CopyMenuItem})
        '
        'CopyMenuItem
        '
        Me.CopyMenuItem.Index = 0
        Me.CopyMenuItem.Text = "Copy"
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.BackColor = System.Drawing.Color.Silver
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(6, 256)
        Me.CloseButton.Name = "btnClose"
        Me.CloseButton.Size = New System.Drawing.Size(56, 24)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Tag = ""
        Me.CloseButton.Text = "Close"
        '
        'LoadContactButton
        '
        Me.LoadContactButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LoadContactButton.BackColor = System.Drawing.Color.Silver
        Me.LoadContactButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LoadContactButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadContactButton.Location = New System.Drawing.Point(70, 256)
        Me.LoadContactButton.Name = "btnLoadContact"
        Me.LoadContactButton.Size = New System.Drawing.Size(96, 24)
        Me.LoadContactButton.TabIndex = 2
        Me.LoadContactButton.Tag = ""
        Me.LoadContactButton.Text = "Load Contact"
        '
        'DefaultSizeButton
        '
        Me.DefaultSizeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DefaultSizeButton.BackColor = System.Drawing.Color.Silver
        Me.DefaultSizeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DefaultSizeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DefaultSizeButton.Location = New System.Drawing.Point(258, 256)
        Me.DefaultSizeButton.Name = "btnDefaultSize"
        Me.DefaultSizeButton.Size = New System.Drawing.Size(88, 24)
        Me.DefaultSizeButton.TabIndex = 4
        Me.DefaultSizeButton.Tag = ""
        Me.DefaultSizeButton.Text = "Default Size"
        Me.DefaultSizeButton.Visible = False
        '
        'CopyButton
        '
        Me.CopyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CopyButton.BackColor = System.Drawing.Color.Silver
        Me.CopyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CopyButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CopyButton.Location = New System.Drawing.Point(174, 256)
        Me.CopyButton.Name = "btnContactZoomImageCopyToClipBoard"
        Me.CopyButton.Size = New System.Drawing.Size(76, 24)
        Me.CopyButton.TabIndex = 3
        Me.CopyButton.Tag = ""
        Me.CopyButton.Text = "ClipBoard"
        '
        'frmImageZoom
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 285)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.DefaultSizeButton)
        Me.Controls.Add(Me.LoadContactButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ContactPictureBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmImageZoom"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zoom Image"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
