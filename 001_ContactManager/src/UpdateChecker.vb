Imports System.Threading

Friend Module UpdateChecker

  Public WithEvents Notifier As FileDownloader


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
      ElseIf Not Notifier Is Nothing Then
        CType(SharedWindowRegistry.GetUpdateWindow(), Form).WindowState = FormWindowState.Normal
        SharedWindowRegistry.GetUpdateWindow().BringToFront()
        Exit Sub
      ElseIf Not SharedWindowRegistry.GetUpdateWindow() Is Nothing Then
        If SharedWindowRegistry.GetUpdateWindow().Visible Then
          CType(SharedWindowRegistry.GetUpdateWindow(), Form).WindowState = FormWindowState.Normal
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
        ' Pauses before downloading only on platforms other than Win32NT.
        If Environment.OSVersion.Platform.ToString <> "Win32NT" Then
          Helpers.Wait(900)
        End If
        DownloadUpdate()
      End If
    Else
      If Not errorReported AndAlso Not booSilentCheck Then
        MsgBox("No new updates are available at this time," & vbNewLine & "Please try again at a later date.")
      End If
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
