''' <summary>
''' Shows an About window whose title, labels and link texts are filled from AppSettings text values
''' when the form loads. While the Register table in SharedState.SessionDataSet is empty, it also
''' shows an evaluation countdown based on how many rows EvalDates holds. Several handlers first ask
''' SharedWindowRegistry for an active MDI child; if there is one, they only activate it and stop.
''' Buttons directly inside AboutGroup get hover colors. The Register button decrypts an unlock key
''' file, stores the key text in the registry, adds a Register row and saves it through
''' SharedState.SessionAdapter.
''' </summary>
Public Class AboutForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The Register click is attached here instead of with a Handles clause, so it is wired
        ' only after InitializeComponent has created RegisterButton.
        AddHandler RegisterButton.Click, AddressOf btnHelpAboutRegister_Click
    End Sub

    Dim mstrGetLocalVersionNumber As String
    Dim mlngAppLastWriteTime As Long

    Public _isEnabled As Boolean

    Private mFrmCaller As System.Windows.Forms.Form
    Private mstrButtonText As String

    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Text = "About " & AppSettings.SettingText01 & " " & AppSettings.SettingText03

        ' Appends the licensee text to whatever caption the designer gave this label.
        LicensedToLabel.Text = LicensedToLabel.Text & AppSettings.SettingText17

        Me.ProductUpdatesLink.Text = "Click here for Product Updates"
        Me.HomePageLink.Text = "Click here to visit the " & AppSettings.SettingText01 & " Home Page"

        ProductNameLabel.Text = AppSettings.SettingText01

        EditionLabel.Text = AppSettings.SettingText03

        VersionLabel.Text = "Version " & AppSettings.SettingText04

        BuildDateLabel.Text = "Build Date: " & AppSettings.SettingText15

        CopyrightLabel.Text = "Copyright (C) " & AppSettings.SettingText06 & "-" & AppSettings.SettingText07 & " " & AppSettings.SettingText05

        ' If the product is not registered, show the evaluation days
        If SharedState.SessionDataSet.Tables("Register").Rows.Count = 0 Then
            ' Exactly 31 recorded evaluation dates means the period is used up; any other count
            ' with no registration shows a countdown.
            If SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 31 Then
                EvaluationLabel.ForeColor = System.Drawing.Color.Red
                EvaluationLabel.Text = "Evaluation period has ended, please register this product."
            Else
                Dim strDays As String
                EvaluationLabel.ForeColor = System.Drawing.Color.Blue

                ' Past 20 dates, that is 10 or fewer days left, the countdown turns red instead of
                ' blue.
                If SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count > 20 Then
                    EvaluationLabel.ForeColor = System.Drawing.Color.Red
                End If

                ' The singular is used only when one day is left: 30 rows gives "1 day", and 25
                ' rows gives "6 days remaining".
                strDays = IIf(SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count = 30, " day", " days")
                EvaluationLabel.Text = 31 - SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count & strDays & " remaining for the evaluation period"
            End If
        End If

        ' Only direct children of AboutGroup are wired, so buttons nested inside another container
        ' keep their default colors.
        SetButtonHoverHandlers(AboutGroup)
        Me.ActiveControl = AboutGroup

    End Sub

    Private Sub SetButtonHoverHandlers(ByVal ctl As System.Windows.Forms.Control)
        Dim ctlChild As System.Windows.Forms.Control

        For Each ctlChild In ctl.Controls
            If TypeOf ctlChild Is System.Windows.Forms.Button Then
                AddHandler ctlChild.MouseEnter, AddressOf SetBackColor
                AddHandler ctlChild.MouseLeave, AddressOf SetBackColorBack
            End If
        Next ctlChild
    End Sub

    Private Sub frmAbout_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' When an MDI child is active, focus goes back to it and activating the About window does
        ' nothing more.
        If Not SharedWindowRegistry.GetActiveMDIChild() Is Nothing Then
            SharedWindowRegistry.GetActiveMDIChild().Activate()
            Exit Sub
            'Actions are made on the MDI Child Form, not the MDI Parent!
        End If

    End Sub

    Private Sub SetBackColor(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctlButton As System.Windows.Forms.Control

        ctlButton = sender

        ctlButton.ForeColor = System.Drawing.Color.Black
        ' This is the hover highlight; SetBackColorBack always resets to Silver, not to whatever
        ' color the button had before.
        ctlButton.BackColor = System.Drawing.Color.LightSeaGreen
        ctlButton = Nothing
    End Sub

    Private Sub SetBackColorBack(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctlButton As System.Windows.Forms.Control

        ctlButton = sender

        ctlButton.ForeColor = System.Drawing.Color.Black
        ctlButton.BackColor = System.Drawing.Color.Silver
        ctlButton = Nothing
    End Sub

    Private Sub btnHelpAboutEULA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EulaButton.Click

        If Not SharedWindowRegistry.GetActiveMDIChild() Is Nothing Then
            SharedWindowRegistry.GetActiveMDIChild().Activate()
            Exit Sub
            'Actions are made on the MDI Child Form, not the MDI Parent!
        End If

        ' This runs only when no MDI child is active, and it logs message code 1000 through
        ' Helpers.
        Helpers.LogAppMessage(1000L)

    End Sub

    Private Sub btnHelpAboutClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelVisitHomePage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HomePageLink.LinkClicked

        If Not SharedWindowRegistry.GetActiveMDIChild() Is Nothing Then
            SharedWindowRegistry.GetActiveMDIChild().Activate()
            Exit Sub
            'Actions are made on the MDI Child Form, not the MDI Parent!
        End If
        ' Opens the address held in SettingText08 through the shell.
        Helpers.ShellOpen(AppSettings.SettingText08) 'Go to the product page

    End Sub

    Private Sub LinkLabelProductUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles ProductUpdatesLink.LinkClicked

        ' Unlike the other links, this one runs without the active MDI child check.
        UpdateChecker.CheckForUpdates(False)

    End Sub

    Private Sub LinkLabelSendEmailComments_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles EmailCommentsLink.LinkClicked
        If Not SharedWindowRegistry.GetActiveMDIChild() Is Nothing Then
            SharedWindowRegistry.GetActiveMDIChild().Activate()
            Exit Sub
            'Actions are made on the MDI Child Form, not the MDI Parent!
        End If

        Dim objProc As Process
        Dim pMail As New System.Diagnostics.ProcessStartInfo

        ' A mailto target with UseShellExecute lets the system's default mail handler compose a
        ' message to SettingText12.
        pMail.FileName = "mailto:" & AppSettings.SettingText12
        pMail.UseShellExecute = True
        objProc = Helpers.ShellOpen(pMail) 'Send email

    End Sub

    Private Sub LinkLabelSendEmailToSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SupportLink.LinkClicked

        If Not SharedWindowRegistry.GetActiveMDIChild() Is Nothing Then
            SharedWindowRegistry.GetActiveMDIChild().Activate()
            Exit Sub
            'Actions are made on the MDI Child Form, not the MDI Parent!
        End If

        Dim objProc As Process

        Dim pMail As New System.Diagnostics.ProcessStartInfo

        ' The support link does the same thing, but addresses SettingText11.
        pMail.FileName = "mailto:" & AppSettings.SettingText11

        pMail.UseShellExecute = True

        objProc = Helpers.ShellOpen(pMail) 'Send email

    End Sub

    ''' <summary>
    ''' Registers the product from an unlock key file: the key goes to the registry and its licensee
    ''' to the Register table, where the check at the next start compares them. A file that does not
    ''' hold a key for this version changes nothing.
    ''' </summary>
    Private Sub btnHelpAboutRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strKeyData As String
        Dim astrKeyFields() As String
        Dim drRegister As DataRow

        ' Cancelling the file dialog leaves the registry and the Register table unchanged.
        If UnlockFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' Surrounding whitespace is removed before decryption, and this trimmed text is also what
        ' gets stored in the registry later.
        strKeyData = Trim(System.IO.File.ReadAllText(UnlockFileDialog.FileName))
        Try
            ' The decryption key joins ProductGuid, the part of SettingText02 before its first
            ' period, and a fixed digit string. If SettingText02 has no period, Left receives -1
            ' and throws, which lands in the Catch like any undecryptable file.
            astrKeyFields = StringCipher.Decrypt(strKeyData, SharedState.ProductGuid & Strings.Left(AppSettings.SettingText02, AppSettings.SettingText02.IndexOf(".")) & "12252003").Split("|"c)
        Catch ex As Exception
            ' The empty array sends every decryption failure to the same rejection message as a
            ' key with too few fields.
            astrKeyFields = New String() {}
        End Try
        ' At least six pipe-separated fields are required, although only the first four are copied
        ' into the row.
        If astrKeyFields.Length < 6 Then
            MsgBox("The file " & UnlockFileDialog.FileName & " holds no Unlock Key for this version of " & AppSettings.SettingText01 & ".")
            Exit Sub
        End If

        ' The still-encrypted text, not the decoded fields, is written under HKEY_LOCAL_MACHINE,
        ' and this happens before the table row is added.
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\321-Contact.Net").SetValue("KeyData", strKeyData)
        drRegister = SharedState.SessionDataSet.Tables("Register").NewRow
        drRegister("FirstName") = astrKeyFields(0)
        drRegister("LastName") = astrKeyFields(1)
        drRegister("CompanyName") = astrKeyFields(2)
        drRegister("EmailAddress") = astrKeyFields(3)
        drRegister("UserType") = "Registered"
        drRegister("RegisterDate") = Now
        SharedState.SessionDataSet.Tables("Register").Rows.Add(drRegister)
        ' Update writes the new row back to the data source; without it the registration would
        ' exist only in memory and be lost on restart.
        SharedState.SessionAdapter.Update(SharedState.SessionDataSet, "Register")
        MsgBox("Thank you for registering " & AppSettings.SettingText01 & "." & vbCrLf & "The registration takes effect when you re-start " & AppSettings.SettingText01 & ".")
    End Sub

End Class
