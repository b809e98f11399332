''' <summary>
''' The user's answers to "don't ask again" boxes, kept per user in the registry, and the call
''' timer's display in the main window's caption.
''' </summary>
Module DialogPreferences

    Private Const PreferencesKey As String = "Software\321-Contact.Net\DialogPreferences"

    Public Sub DontAskAgain(ByVal strPreferenceKey As String)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PreferencesKey).SetValue(strPreferenceKey, "False")
    End Sub

    ''' <summary>
    ''' True until DontAskAgain has been given this key.
    ''' </summary>
    Public Function IsAskEnabled(ByVal strPreferenceKey As String) As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PreferencesKey)
        If regKey Is Nothing Then Return True
        Return CStr(regKey.GetValue(strPreferenceKey, "True")) <> "False"
    End Function

    ''' <summary>
    ''' While the timer counts, the caption shows the call's length as hours:minutes after
    ''' strTitle, or after the product name when strTitle is empty.
    ''' </summary>
    Public Sub UpdateTimerDisplay(ByVal strTitle As String, ByVal booTimerRunning As Boolean)
        If Len(strTitle) = 0 Then strTitle = AppSettings.SettingText01
        If booTimerRunning Then
            strTitle = strTitle & " - Call Duration " & Format(SharedState.Elapsed.Hours, "00") & ":" & Format(SharedState.Elapsed.Minutes, "00")
        End If
        SharedWindowRegistry.MainWindow.Text = strTitle
    End Sub

    ''' <summary>
    ''' A loaded contact keeps the timer's state: a running or stopped call still shows its length.
    ''' </summary>
    Public Sub SetCallTimerState(ByVal strTitle As String, ByVal booTimerInUse As Boolean)
        UpdateTimerDisplay(strTitle, booTimerInUse)
    End Sub

End Module
