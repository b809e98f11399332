Partial Public Class AboutForm
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutForm))
        Me.AboutGroup = New System.Windows.Forms.GroupBox
        Me.SupportLink = New System.Windows.Forms.LinkLabel
        Me.BuildDateLabel = New System.Windows.Forms.Label
        Me.ProductUpdatesLink = New System.Windows.Forms.LinkLabel
        Me.RegisterButton = New System.Windows.Forms.Button
        Me.EulaButton = New System.Windows.Forms.Button
        Me.EmailCommentsLink = New System.Windows.Forms.LinkLabel
        Me.HomePageLink = New System.Windows.Forms.LinkLabel
        Me.CloseButton = New System.Windows.Forms.Button
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.EvaluationLabel = New System.Windows.Forms.Label
        Me.CopyrightLabel = New System.Windows.Forms.Label
        Me.EditionLabel = New System.Windows.Forms.Label
        Me.ProductNameLabel = New System.Windows.Forms.Label
        Me.LicensedToLabel = New System.Windows.Forms.Label
        Me.ProductLogo = New System.Windows.Forms.PictureBox
        Me.UnlockFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.AboutGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'AboutGroup
        '
        Me.AboutGroup.Controls.Add(Me.SupportLink)
        Me.AboutGroup.Controls.Add(Me.BuildDateLabel)
        Me.AboutGroup.Controls.Add(Me.ProductUpdatesLink)
        Me.AboutGroup.Controls.Add(Me.RegisterButton)
        Me.AboutGroup.Controls.Add(Me.EulaButton)
        Me.AboutGroup.Controls.Add(Me.EmailCommentsLink)
        Me.AboutGroup.Controls.Add(Me.HomePageLink)
        Me.AboutGroup.Controls.Add(Me.CloseButton)
        Me.AboutGroup.Controls.Add(Me.VersionLabel)
        Me.AboutGroup.Controls.Add(Me.EvaluationLabel)
        Me.AboutGroup.Controls.Add(Me.CopyrightLabel)
        Me.AboutGroup.Controls.Add(Me.EditionLabel)
        Me.AboutGroup.Controls.Add(Me.ProductNameLabel)
        Me.AboutGroup.Controls.Add(Me.LicensedToLabel)
        Me.AboutGroup.Controls.Add(Me.ProductLogo)
        Me.AboutGroup.Location = New System.Drawing.Point(6, 2)
        Me.AboutGroup.Name = "GrpAbout"
        Me.AboutGroup.Size = New System.Drawing.Size(476, 332)
        Me.AboutGroup.TabIndex = 1
        Me.AboutGroup.TabStop = False
        '
        'SupportLink
        '
        Me.SupportLink.Location = New System.Drawing.Point(184, 248)
        Me.SupportLink.Name = "LinkLabelSendEmailToSupport"
        Me.SupportLink.Size = New System.Drawing.Size(264, 16)
        Me.SupportLink.TabIndex = 17
        Me.SupportLink.TabStop = True
        Me.SupportLink.Text = "Click here to report a problem to our Support Dept."
        Me.SupportLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BuildDateLabel
        '
        Me.BuildDateLabel.Location = New System.Drawing.Point(216, 176)
        Me.BuildDateLabel.Name = "lblBuildDate"
        Me.BuildDateLabel.Size = New System.Drawing.Size(232, 16)
        Me.BuildDateLabel.TabIndex = 16
        Me.BuildDateLabel.Text = "Build Date:"
        Me.BuildDateLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ProductUpdatesLink
        '
        Me.ProductUpdatesLink.Location = New System.Drawing.Point(236, 40)
        Me.ProductUpdatesLink.Name = "LinkLabelProductUpdate"
        Me.ProductUpdatesLink.Size = New System.Drawing.Size(168, 16)
        Me.ProductUpdatesLink.TabIndex = 15
        Me.ProductUpdatesLink.TabStop = True
        Me.ProductUpdatesLink.Text = "Click here for Product Updates"
        Me.ProductUpdatesLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegisterButton
        '
        Me.RegisterButton.BackColor = System.Drawing.Color.Silver
        Me.RegisterButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RegisterButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegisterButton.Location = New System.Drawing.Point(196, 298)
        Me.RegisterButton.Name = "btnHelpAboutRegister"
        Me.RegisterButton.Size = New System.Drawing.Size(96, 25)
        Me.RegisterButton.TabIndex = 14
        Me.RegisterButton.Tag = "Register 321-Contact.Net"
        Me.RegisterButton.Text = "&Register"
        '
        'EulaButton
        '
        Me.EulaButton.BackColor = System.Drawing.Color.Silver
        Me.EulaButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.EulaButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EulaButton.Location = New System.Drawing.Point(84, 298)
        Me.EulaButton.Name = "btnHelpAboutEULA"
        Me.EulaButton.Size = New System.Drawing.Size(96, 25)
        Me.EulaButton.TabIndex = 13
        Me.EulaButton.Tag = "Read the Legal Disclaimer and End User License Agreement"
        Me.EulaButton.Text = "&EULA"
        '
        'EmailCommentsLink
        '
        Me.EmailCommentsLink.Location = New System.Drawing.Point(200, 224)
        Me.EmailCommentsLink.Name = "LinkLabelSendEmailComments"
        Me.EmailCommentsLink.Size = New System.Drawing.Size(248, 16)
        Me.EmailCommentsLink.TabIndex = 12
        Me.EmailCommentsLink.TabStop = True
        Me.EmailCommentsLink.Text = "Click here to Email Comments and Suggestions"
        Me.EmailCommentsLink.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HomePageLink
        '
        Me.HomePageLink.Location = New System.Drawing.Point(184, 64)
        Me.HomePageLink.Name = "LinkLabelVisitHomePage"
        Me.HomePageLink.Size = New System.Drawing.Size(280, 16)
        Me.HomePageLink.TabIndex = 11
        Me.HomePageLink.TabStop = True
        Me.HomePageLink.Text = "Click here to visit the <Product Name> Home Page"
        Me.HomePageLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.Silver
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(308, 298)
        Me.CloseButton.Name = "btnHelpAboutClose"
        Me.CloseButton.Size = New System.Drawing.Size(79, 25)
        Me.CloseButton.TabIndex = 10
        Me.CloseButton.Tag = "Closes this dialog"
        Me.CloseButton.Text = "&Close"
        '
        'VersionLabel
        '
        Me.VersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(216, 156)
        Me.VersionLabel.Name = "lblProductVersion"
        Me.VersionLabel.Size = New System.Drawing.Size(232, 16)
        Me.VersionLabel.TabIndex = 9
        Me.VersionLabel.Text = "Version Number"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EvaluationLabel
        '
        Me.EvaluationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EvaluationLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EvaluationLabel.Location = New System.Drawing.Point(8, 276)
        Me.EvaluationLabel.Name = "LblEvaluationDaysRemaining"
        Me.EvaluationLabel.Size = New System.Drawing.Size(460, 16)
        Me.EvaluationLabel.TabIndex = 7
        Me.EvaluationLabel.Text = "This product is protected by International Copyright Laws"
        Me.EvaluationLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.Location = New System.Drawing.Point(208, 200)
        Me.CopyrightLabel.Name = "lblCopyRight"
        Me.CopyrightLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CopyrightLabel.Size = New System.Drawing.Size(240, 16)
        Me.CopyrightLabel.TabIndex = 5
        Me.CopyrightLabel.Text = "Copyright Date and Author"
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EditionLabel
        '
        Me.EditionLabel.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditionLabel.Location = New System.Drawing.Point(296, 128)
        Me.EditionLabel.Name = "lblProductEdition"
        Me.EditionLabel.Size = New System.Drawing.Size(160, 24)
        Me.EditionLabel.TabIndex = 4
        Me.EditionLabel.Text = "Product Edition"
        Me.EditionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductNameLabel
        '
        Me.ProductNameLabel.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductNameLabel.Location = New System.Drawing.Point(184, 88)
        Me.ProductNameLabel.Name = "lblProductName"
        Me.ProductNameLabel.Size = New System.Drawing.Size(280, 40)
        Me.ProductNameLabel.TabIndex = 3
        Me.ProductNameLabel.Text = "Product Name"
        Me.ProductNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LicensedToLabel
        '
        Me.LicensedToLabel.Location = New System.Drawing.Point(192, 16)
        Me.LicensedToLabel.Name = "lblLicensedTo"
        Me.LicensedToLabel.Size = New System.Drawing.Size(280, 16)
        Me.LicensedToLabel.TabIndex = 1
        Me.LicensedToLabel.Text = "Licensed To: "
        Me.LicensedToLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ProductLogo
        '
        Me.ProductLogo.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.ProductLogo.Location = New System.Drawing.Point(8, 12)
        Me.ProductLogo.Name = "PictureBox1"
        Me.ProductLogo.Size = New System.Drawing.Size(168, 260)
        Me.ProductLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ProductLogo.TabIndex = 0
        Me.ProductLogo.TabStop = False
        '
        'UnlockFileDialog
        '
        Me.UnlockFileDialog.Filter = "Unlock Files(Unlock.*)|Unlock.*"
        Me.UnlockFileDialog.FilterIndex = 5
        '
        'AboutForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ControlBox = False
        Me.Controls.Add(Me.AboutGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ClientSize = New System.Drawing.Size(488, 341)
        Me.AboutGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProductLogo As System.Windows.Forms.PictureBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents AboutGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HomePageLink As System.Windows.Forms.LinkLabel
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents EditionLabel As System.Windows.Forms.Label
    Friend WithEvents ProductNameLabel As System.Windows.Forms.Label
    Friend WithEvents LicensedToLabel As System.Windows.Forms.Label
    Friend WithEvents ProductUpdatesLink As System.Windows.Forms.LinkLabel
    Friend WithEvents BuildDateLabel As System.Windows.Forms.Label
    Friend WithEvents UnlockFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents EvaluationLabel As System.Windows.Forms.Label
    Friend WithEvents EulaButton As System.Windows.Forms.Button
    Friend WithEvents EmailCommentsLink As System.Windows.Forms.LinkLabel
    Friend WithEvents SupportLink As System.Windows.Forms.LinkLabel

End Class
