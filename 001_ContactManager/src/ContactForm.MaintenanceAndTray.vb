' Runs the form's database maintenance and its tray and call-timer controls. Restore replaces the
' resource, user preferences and user data databases from a chosen folder in that order. It keeps
' each live file under a "_" prefix until all three copies succeed, and unwinds earlier ones on
' failure. Compact and Repair passes the same three databases through
' Helpers.CompactAndRepairDatabase. After success, either action ends the process with End, so the
' user must restart. The call timer cycles through start, stop and reset by the button's caption
' and counts minutes into SharedState's Elapsed.
Option Strict Off
Option Explicit On
Partial Public Class ContactForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every failure path undoes the earlier steps in reverse and returns, so the three files end
    ''' either all replaced or all as they were.
    ''' </summary>
    Private Sub RestoreBackup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTwelfth.Click
        ' Concatenating with "" turns a Nothing Text into an empty string, so one length check
        ' covers both.
        If Len("" & TextSixth.Text) = 0 Then
            MsgBox("You must select the location where the backup files are stored.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Every failure returns, so reaching the final If means all three copies went through.
        Dim restored As Boolean
        Dim BackupFilesPath As String = TextSixth.Text
        Cursor = Cursors.WaitCursor
        ProgressThird.Visible = True
        ProgressThird.Value = 1
        'Rename files
        Try
            ' Moving the live file aside instead of deleting it keeps it as the rollback source.
            ' Rename throws if the "_" name already exists, for example one left by an interrupted
            ' earlier run, and the restore then stops before anything has changed.
            Rename(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb)
        Catch ex As Exception
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try

        'restore file
        Try
            ' The backup folder must hold a file of the same name. On failure the original is
            ' renamed back.
            FileCopy(BackupFilesPath & "\" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            restored = True
        Catch ex As Exception
            Rename(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try

        'backup 2
        ProgressThird.Value = 2
        'Rename files
        Try
            ' The resource database is already replaced at this point, so its restored copy is
            ' deleted and the original renamed back. Later failures unwind every earlier database
            ' the same way.
            Rename(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb, AppSettings.UserPreferencesPath & "\_" & AppSettings.UserPreferencesDb)
        Catch ex As Exception
            Kill(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Rename(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try
        'restore file
        Try
            FileCopy(BackupFilesPath & "\" & AppSettings.UserPreferencesDb, AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            restored = True
        Catch ex As Exception
            Kill(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Rename(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            ' FileCopy may fail before it creates the target, and Kill throws on a missing file,
            ' so Dir checks first. The same guard protects the user data file below.
            If Len(Dir(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)) > 0 Then Kill(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            Rename(AppSettings.UserPreferencesPath & "\_" & AppSettings.UserPreferencesDb, AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try

        'backup3
        ProgressThird.Visible = True
        ProgressThird.Value = 3
        'Rename files
        Try
            Rename(AppSettings.UserDataPath & "\" & AppSettings.UserDataDb, AppSettings.UserDataPath & "\_" & AppSettings.UserDataDb)
        Catch ex As Exception
            Kill(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Rename(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Kill(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            Rename(AppSettings.UserPreferencesPath & "\_" & AppSettings.UserPreferencesDb, AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try
        'restore file
        Try
            FileCopy(BackupFilesPath & "\" & AppSettings.UserDataDb, AppSettings.UserDataPath & "\" & AppSettings.UserDataDb)
            restored = True
        Catch ex As Exception
            Kill(AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Rename(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb, AppSettings.ResourcePath & "\" & AppSettings.ResourceDb)
            Kill(AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            Rename(AppSettings.UserPreferencesPath & "\_" & AppSettings.UserPreferencesDb, AppSettings.UserPreferencesPath & "\" & AppSettings.UserPreferencesDb)
            If Len(Dir(AppSettings.UserDataPath & "\" & AppSettings.UserDataDb)) > 0 Then Kill(AppSettings.UserDataPath & "\" & AppSettings.UserDataDb)
            Rename(AppSettings.UserDataPath & "\_" & AppSettings.UserDataDb, AppSettings.UserDataPath & "\" & AppSettings.UserDataDb)
            MsgBox("Restore Failed!" & vbCrLf & ex.Message)
            ProgressThird.Visible = False
            Cursor = Cursors.Arrow
            Return
        End Try

        ProgressThird.Visible = False
        Cursor = Cursors.Arrow
        If restored Then
            ' The "_" originals are deleted only once all three copies are in place.
            Kill(AppSettings.ResourcePath & "\_" & AppSettings.ResourceDb)
            Kill(AppSettings.UserPreferencesPath & "\_" & AppSettings.UserPreferencesDb)
            Kill(AppSettings.UserDataPath & "\_" & AppSettings.UserDataDb)
            MsgBox("Database Restore Complete." & vbCrLf & "You need to restart " & AppSettings.SettingText01, MsgBoxStyle.OkOnly)
            ' End stops the process without raising closing events or disposing components, so the
            ' tray icon is cleared first rather than left behind.
            TrayIcon.Icon = Nothing
            End
        End If
    End Sub

    ''' <summary>
    ''' All three databases are attempted even when an earlier one fails, each with its own suffix
    ''' and options.
    ''' </summary>
    Private Sub CompactAndRepair(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNinth.Click
        Cursor = Cursors.WaitCursor
        LabelTwelfth.Visible = True
        ProgressFirst.Visible = True
        ProgressFirst.Value = 1
        LabelTwelfth.Text = "Compacting/Repairing " & AppSettings.ResourceDb & " ..."
        ' DoEvents lets the label and progress bar repaint before each blocking call.
        System.Windows.Forms.Application.DoEvents()
        ' Starts False. Only the first result can set it, and the later two can only clear it.
        ' Results True, False, True end False, and so do False, True, True, so the restart message
        ' needs all three to succeed.
        Dim succeeded As Boolean
        If Helpers.CompactAndRepairDatabase(AppSettings.ResourcePath, AppSettings.ResourceDb, ResourceConnectionSuffix, ResourceConnectionOptions) Then
            succeeded = True
        End If
        ProgressFirst.Value = 2
        LabelTwelfth.Text = "Compacting/Repairing " & AppSettings.UserPreferencesDb & " ..."
        System.Windows.Forms.Application.DoEvents()
        If Not Helpers.CompactAndRepairDatabase(AppSettings.UserPreferencesPath, AppSettings.UserPreferencesDb, UserPreferencesConnectionSuffix, UserPreferencesConnectionOptions) Then succeeded = False
        ProgressFirst.Value = 3
        LabelTwelfth.Text = "Compacting/Repairing " & AppSettings.UserDataDb & " ..."
        System.Windows.Forms.Application.DoEvents()
        If Not Helpers.CompactAndRepairDatabase(AppSettings.UserDataPath, AppSettings.UserDataDb, UserDataConnectionSuffix, UserDataConnectionOptions) Then succeeded = False
        Cursor = Cursors.Arrow
        LabelTwelfth.Visible = False
        ProgressFirst.Visible = False
        If succeeded Then
            MsgBox("Database Compact and Repair Complete." & vbCrLf & "You need to restart " & AppSettings.SettingText01, MsgBoxStyle.OkOnly)
            TrayIcon.Icon = Nothing
            End
        End If
    End Sub

    Private Sub ShowMainForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrayOpenItem.Click
        Me.Show()
        ' Show alone leaves a minimized window minimized, so the state is reset to Normal. The two
        ' tray-icon handlers below do the same.
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub ExitApplication(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitMenuItem.Click
        ' Close raises the closing events synchronously, so the flag must be set before it for
        ' those handlers to see it.
        ExitRequested = True
        Me.Close()
    End Sub

    Private Sub OpenFromTray(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TrayIcon.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub RestoreWindow(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TrayIcon.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Hide keeps the form and its state alive, so the tray handlers can show it again.
    ''' </summary>
    Private Sub HideToTray(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FormHideMenuItem.Click
        Me.Hide()
    End Sub

    Private Sub QuitFromTrayMenu(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FormExitMenuItem.Click
        ExitRequested = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' divisor defaults to 0. The "/" operator on Integers yields a Double, so 10 / 0 gives
    ''' infinity rather than an exception. The implicit narrowing to Integer, allowed by Option
    ''' Strict Off, then throws OverflowException.
    ''' </summary>
    Private Sub TestDivideByZero(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSecond.Click
        Dim divisor As Integer
        Dim result As Integer = 10 / divisor
    End Sub

    ''' <summary>
    ''' The caption is the state: Start Timer, then Stop Timer, then Reset Timer, then back to Start
    ''' Timer. Changing a caption means changing it in every branch, or clicks match no case and do
    ''' nothing. Tag holds the description of the next action.
    ''' </summary>
    Private Sub ToggleTimer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCallTimerStartStop.Click
        If btnCallTimerStartStop.Text = "Start Timer" Then
            TimerCallDuration.Enabled = True
            btnCallTimerStartStop.Text = "Stop Timer"
            btnCallTimerStartStop.Tag = "Stops the timer"
            DialogPreferences.UpdateTimerDisplay(_connectionString, True)
        ElseIf btnCallTimerStartStop.Text = "Stop Timer" Then
            TimerCallDuration.Enabled = False
            btnCallTimerStartStop.Text = "Reset Timer"
            btnCallTimerStartStop.Tag = "Resets the timer"
        ElseIf btnCallTimerStartStop.Text = "Reset Timer" Then
            btnCallTimerStartStop.Text = "Start Timer"
            btnCallTimerStartStop.Tag = "Starts the duration timer to track the length of a conversation"
            ' Stopping leaves Elapsed untouched, so the time stays shown; only this reset clears
            ' Minutes and Hours.
            Elapsed.Minutes = 0
            Elapsed.Hours = 0
            DialogPreferences.UpdateTimerDisplay(_connectionString, False)
        End If
    End Sub

    Private Sub OnTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCallDuration.Tick
        ' Each tick adds one minute, carried into Hours at 60: 1h 59m plus one tick gives 2h 0m.
        Elapsed.Minutes = Elapsed.Minutes + 1
        If Elapsed.Minutes = 60 Then
            Elapsed.Minutes = 0
            Elapsed.Hours = Elapsed.Hours + 1
            If Elapsed.Hours = 23 And Elapsed.Minutes = 60 Then
                Elapsed.Minutes = 0
                Elapsed.Hours = 0
            End If
        End If
        DialogPreferences.UpdateTimerDisplay(_connectionString, True)
    End Sub

#Region "Structures"
    ''' <summary>
    ''' A value type, so assigning or passing it copies every field. Its Byte fields hold 0 to 255.
    ''' </summary>
    Structure AddressLabelSet
        Dim Label As String
        Dim Hours As Byte
        Dim Minutes As Byte
        Dim IsRunning As Boolean
        Dim Seconds As Byte
        Dim Priority As Byte
        Dim IsArchived As Boolean
        Dim Description As String
        Dim Detail As String
        Dim Remarks As String
        Dim Reference As String
        Dim Category As String
        Dim Status As String
        Dim Owner As String
        Dim Location As String
        Dim Code As String
        Dim Summary As String
    End Structure
#End Region

End Class
