Imports System.Threading

Friend Module UpdateChecker

  Public WithEvents Downloader As FileDownloader


  ''' <summary>
  ''' Silent checks skip the window handling and the "no updates" message, and ask through a dialog
  ''' that can turn off startup checks.
  ''' </summary>
  Public Sub CheckForUpdates(ByVal booSilentCheck As Boolean)
    If Not booSilentCheck Then
      ' An already open update window is brought forward instead of starting a second check.
      If Not SharedWindowRegistry.GetUpdateWindow() Is Nothing Then
        SharedWindowRegistry.GetUpdateWindow().Activate()
        Exit Sub
      ElseIf Not Downloader Is Nothing Then
        ' A running download has the progress window it opened, registered or not.
        progressForm.WindowState = FormWindowState.Normal
        progressForm.BringToFront()
        Exit Sub
      ElseIf Not SharedWindowRegistry.GetUpdateWindow() Is Nothing Then
        If SharedWindowRegistry.GetUpdateWindow().Visible Then
          SharedWindowRegistry.GetUpdateWindow().WindowState = FormWindowState.Normal
          SharedWindowRegistry.GetUpdateWindow().BringToFront()
        End If
      End If
    End If

    'Reset
    errorReported = False

    Dim CancelDownload As Boolean
    If IsUpdateAvailable(booSilentCheck) Then
      If Not booSilentCheck Then
        Dim UserPromptResult As System.Windows.Forms.DialogResult = MessageBox.Show("An update for this product exists, would you like to download it?", "Confirm Update", MessageBoxButtons.YesNo)
        If UserPromptResult = Windows.Forms.DialogResult.No Then
          CancelDownload = True
        End If
      Else
        With New MessageDialog
          .MessageLabel.Text = "An update for this product exists, would you like to download it?"
          .Text = "Confirm Download Update"
          .DontAskAgainCheckBox.Text = "Don't check for updates at startup"
          .PreferenceKey = "CHECK_FOR_UPDATES_ON_STARTUP"
          .ShowDialog()
          ' Anything other than an explicit confirmation cancels the download.
          If Not .UserConfirmed Then
            CancelDownload = True
          End If
        End With
      End If

      If CancelDownload Then
        Exit Sub
      Else
        ' Shows the update notice before downloading, only on platforms other than Win32NT.
        If Environment.OSVersion.Platform.ToString <> "Win32NT" Then
          Helpers.LogAppMessage(900)
        End If
        DownloadUpdate()
      End If
    Else
      If Not errorReported AndAlso Not booSilentCheck Then
        MsgBox("No new updates are available at this time," & vbNewLine & "Please try again at a later date.")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Reads the version the update site offers (Version.txt beside the package) and compares it with
  ''' this build's own. A site that cannot be read is reported unless the check is silent.
  ''' </summary>
  Private Function IsUpdateAvailable(ByVal booSilentCheck As Boolean) As Boolean
    updateUrl = AppSettings.SettingText09 & AppSettings.SettingText10
    Try
      versionText = New System.Net.WebClient().DownloadString(updateUrl & "Version.txt")
      remoteVersion = Trim(versionText)
      Return New Version(remoteVersion) > New Version(AppSettings.SettingText14)
    Catch ex As Exception
      If Not booSilentCheck Then
        MsgBox("Could not check for updates at " & updateUrl & vbNewLine & ex.Message)
        errorReported = True
      End If
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Fetches the package into the install folder's Updates folder while the progress window shows
  ''' how far it got; its Cancel stops the download.
  ''' </summary>
  Private Sub DownloadUpdate()
    downloadFolder = Application.StartupPath & "\Updates"
    System.IO.Directory.CreateDirectory(downloadFolder)
    localFileName = downloadFolder & "\321Setup.msi"
    SharedWindowRegistry.UpdateProgressWindow = New ProgressDialog
    progressForm = SharedWindowRegistry.UpdateProgressWindow
    SharedWindowRegistry.UpdateProgressWindow.MessageLabel.Text = "Downloading " & remoteVersion & " from " & updateUrl
    SharedWindowRegistry.UpdateProgressWindow.Progress.Visible = True
    SharedWindowRegistry.UpdateProgressWindow.Show()
    Downloader = New FileDownloader
    Downloader.Download(updateUrl & "321Setup.msi", localFileName)
    Do While Not Downloader Is Nothing
      If SharedWindowRegistry.UpdateProgressWindow._cancelRequested Then
        SharedWindowRegistry.UpdateProgressWindow._cancelRequested = False
        Downloader.Cancel()
      End If
      Application.DoEvents()
      Thread.Sleep(20)
    Loop
  End Sub

  Private Sub Downloader_ProgressChanged(ByVal BytesReceived As Long, ByVal TotalBytes As Long) Handles Downloader.ProgressChanged
    fileSize = TotalBytes
    If TotalBytes > 0 Then SharedWindowRegistry.UpdateProgressWindow.Progress.Value = CInt(BytesReceived * 100 \ TotalBytes)
  End Sub

  ''' <summary>
  ''' A finished package is handed to the updater, which takes the install folder as its command
  ''' line, and the program ends so that the updater can replace it.
  ''' </summary>
  Private Sub Downloader_DownloadCompleted(ByVal Cancelled As Boolean, ByVal ErrorMessage As String) Handles Downloader.DownloadCompleted
    Downloader = Nothing
    SharedWindowRegistry.UpdateProgressWindow.Close()
    SharedWindowRegistry.UpdateProgressWindow = Nothing
    If Cancelled Then
      MsgBox("The update download was cancelled.")
    ElseIf ErrorMessage.Length > 0 Then
      MsgBox("The update could not be downloaded:" & vbNewLine & ErrorMessage)
    Else
      MsgBox("The update was downloaded, " & AppSettings.SettingText01 & " will now close to install it.")
      Process.Start(Application.StartupPath & "\Update.exe", Application.StartupPath)
      SharedWindowRegistry.MainWindow.TrayIcon.Icon = Nothing
      End
    End If
  End Sub

  Private downloadThread As Thread


  Private updateUrl As String
  Private ownerForm As Form
  Private localFileName As String
  Private remoteVersion As String
  Private errorReported As Boolean
  Private versionText As String
  Private fileSize As Long
  Public IsCheckEnabled As Boolean
  Private progressForm As System.Windows.Forms.Form
  Private downloadFolder As String

End Module
