''' <summary>
''' The program's start: one copy at a time, the databases and the registration or evaluation
''' check, the schema changes waiting in the data folder, then the main window.
''' </summary>
Module MainInit

    Public Sub Main()
        If LicenseManager.IsAlreadyRunning() Then End
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf DisposeWindows
        AppInitialize()
        Application.Run(SharedWindowRegistry.MainWindow)
    End Sub

    ''' <summary>
    ''' Every exit raises ProcessExit on the thread that ends the program, End's too. Left to the
    ''' finalizers that Mono runs on a thread of their own as the program ends, the tray icon (it
    ''' leaves a system tray only when disposed) and the open windows (they own their message boxes)
    ''' hang or crash the exit over X, so they are disposed here.
    ''' </summary>
    Private Sub DisposeWindows(ByVal sender As Object, ByVal e As EventArgs)
        If SharedWindowRegistry.MainWindow IsNot Nothing Then SharedWindowRegistry.MainWindow.TrayIcon.Dispose()
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Application.OpenForms(i).Dispose()
        Next
    End Sub

    Public Sub AppInitialize()
        ' The program's folder holds ErrorLog.txt, the user manual and the default backup folder.
        AppSettings.AppStartupPath = Application.StartupPath

        LicenseManager.LoadRegistryInfo()
        LicenseManager.ValidateRegisteredProduct()
        LicenseManager.LoadSystemParameters()
        DbMaintenance.ImportPendingXmlFiles()

        ' Started with Windows (the Run key adds -silent): the window stays in the tray.
        SharedState.IsSilentStart = InStr(Command(), "-silent") > 0
        ' No SMTP server saved yet: the SMTP settings dialog opens with the window.
        SharedState.IsSmtpSetupNeeded = Len(AppSettings.SmtpServer) = 0

        AddHandler Application.ThreadException, AddressOf ShowUnhandledError
        SharedWindowRegistry.MainWindow = New ContactForm

        UpdateChecker.IsCheckEnabled = DialogPreferences.IsAskEnabled("CHECK_FOR_UPDATES_ON_STARTUP")
        If UpdateChecker.IsCheckEnabled Then UpdateChecker.CheckForUpdates(True)
    End Sub

    Private Sub ShowUnhandledError(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        SharedWindowRegistry.ErrorWindow = New ErrorDialog
        SharedWindowRegistry.ErrorWindow.ShowError(e.Exception, 0)
    End Sub

End Module
