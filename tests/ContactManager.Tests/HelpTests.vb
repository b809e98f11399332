''' <summary>
''' The Help menu and what hangs off it: the About box and registering, checking for updates and
''' handing over to the updater, the error report, the program's messages.
''' </summary>
Public Class UpdateTests

    <Fact>
    Public Sub CheckForUpdatesDownloadsANewerVersionIntoTheUpdatesFolder()
        ' Using disposes in reverse order, so the site goes first: its server is killed and the
        ' Updates folder beside the program is removed before the install is cleaned up.
        Using install As New Install(), site As New UpdateSite(install, "1.21.00")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            ' The site starts only after the program, so any check made during the start found no
            ' server; the Clear below drops whatever the start showed, leaving only the menu
            ' check's messages.
            site.Start()
            Dialogs.Shown.Clear()
            ' Answers are queued in the order the dialogs are expected: Yes to the download
            ' question, then closing the notice whose closing starts the download.
            Dialogs.Answer(DialogResult.Yes)
            Dialogs.Answer(Sub(f) CType(f, AppMessageForm).CloseButton.PerformClick())
            ' After its last message the program starts Update.exe with its folder and ends.
            Dialogs.StopProgram()
            form.mnuMainHelpAboutUpdateProduct.PerformClick()

            ' The three messages, in order, are the question, the notice that the closing starts
            ' the download, and the message that the program will close to install the update.
            Assert.Equal({"An update for this product exists, would you like to download it?",
                          "Update: The update is downloaded when you close this message." & vbNewLine & "The progress window shows how far the download got; its Cancel button stops it. ",
                          "The update was downloaded, 321-Contact.Net will now close to install it."}, Dialogs.Shown)
            ' A byte-for-byte comparison of the 300000-byte default package, which was paced at 64
            ' KB per 20 ms, so about five chunks reach the Updates folder.
            Assert.Equal(IO.File.ReadAllBytes(site.Package), IO.File.ReadAllBytes(UpdateSite.Downloaded))
            ' Once the download has finished, the progress window must be released as well as
            ' closed.
            Assert.Null(SharedWindowRegistry.UpdateProgressWindow)
        End Using
    End Sub

    <Fact>
    Public Sub TheCheckTellsOfASiteThatDoesNotAnswerOfNoNewerVersionAndOfACancelledDownload()
        ' 2000000000 bytes at 65536 bytes per 20 ms is about 30518 chunks, roughly ten minutes, so
        ' the timer's Cancel always wins. The site offers 1.20.00, which is not newer than the
        ' installed copy.
        Using install As New Install(), site As New UpdateSite(install, "1.20.00", 2000000000)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            form.mnuMainHelpAboutUpdateProduct.PerformClick()
            ' The server is not running yet, so the check cannot connect; the URL it reports is
            ' the ProdCtrl DownloadURL with Updates\ added.
            Assert.StartsWith("Could not check for updates at " & site.Url & "Updates\" & vbNewLine, Dialogs.Shown(0))

            site.Start()
            form.mnuMainHelpAboutUpdateProduct.PerformClick()
            ' Shown(1) is the second message overall; the site is up but still offers 1.20.00.
            Assert.Equal("No new updates are available at this time," & vbNewLine & "Please try again at a later date.", Dialogs.Shown(1))

            ' Version.txt is rewritten while the server runs; the file server reads files from
            ' disk on each request, so the next check sees 1.21.00.
            site.Offer("1.21.00")
            Dialogs.Answer(DialogResult.No)
            form.mnuMainHelpAboutUpdateProduct.PerformClick()
            ' Declining the question must leave nothing in the Updates folder.
            Assert.False(IO.File.Exists(UpdateSite.Downloaded))

            ' The package is large enough for Cancel in the progress window to come first.
            Dim clicker As New Timer With {.Interval = 50}
            ' The timer polls every 50 ms until the progress bar is visible, and stops itself
            ' before clicking so that Cancel is pressed only once.
            AddHandler clicker.Tick, Sub()
                                         If SharedWindowRegistry.UpdateProgressWindow IsNot Nothing AndAlso SharedWindowRegistry.UpdateProgressWindow.Progress.Visible Then
                                             clicker.Stop()
                                             SharedWindowRegistry.UpdateProgressWindow.CancelButton.PerformClick()
                                         End If
                                     End Sub
            clicker.Start()
            ' The answers go, in order, to the download question, the notice, and the "are you
            ' sure" prompt that Cancel raises.
            Dialogs.Answer(DialogResult.Yes, DialogResult.OK, DialogResult.Yes)
            ' Had the download ended first, the program would hand over to the updater here.
            Dialogs.StopProgram()
            form.mnuMainHelpAboutUpdateProduct.PerformClick()
            ' Shown so far holds "could not check", "no new", the declined question, the accepted
            ' question and the notice; Skip(5) leaves only the two messages that Cancel produced.
            Assert.Equal({"Are you sure you want to Cancel the current process?", "The update download was cancelled."}, Dialogs.Shown.Skip(5))
            Assert.Null(SharedWindowRegistry.UpdateProgressWindow)
        End Using
    End Sub

    <Fact>
    Public Sub TheStartupCheckAsksQuietlyUntilItIsToldNotToCheckAtStartup()
        Using install As New Install(), site As New UpdateSite(install, "1.21.00")
            ' The stored answer is cleared before the test, and again in Finally, so a tick left
            ' behind by this or another run cannot hide the startup question.
            ForgetDontAskAgain()
            Try
                site.Start()
                Dim confirm As String = ""
                ' The first dialog of the start gets OK; the handler after it gets the update
                ' question.
                Dialogs.Answer(DialogResult.OK)
                Dialogs.Answer(Sub(f)
                                   Dim dialog As MessageDialog = CType(f, MessageDialog)
                                   ' The text is built as title, then message, then checkbox
                                   ' caption, which is the form the assertion below expects.
                                   confirm = dialog.Text & ": " & dialog.MessageLabel.Text & " / " & dialog.DontAskAgainCheckBox.Text
                                   dialog.DontAskAgainCheckBox.Checked = True
                                   ' Ticking the box and then pressing No both declines this
                                   ' download and records that the start should not check again.
                                   dialog.NoButton.PerformClick()
                               End Sub)
                ' Only the tray icon of this first instance is disposed; the form itself is not
                ' kept.
                install.Start().TrayIcon.Dispose()
                Assert.Equal("Confirm Download Update: An update for this product exists, would you like to download it? / Don't check for updates at startup", confirm)
                Assert.False(IO.File.Exists(UpdateSite.Downloaded))

                ' The record is reset and watching restarted, so only the second start's dialogs
                ' are looked at.
                Dialogs.Reset()
                Dialogs.StartWatching()
                install.Start()
                ' With the preference stored, the second start must not show the update question
                ' at all.
                Assert.DoesNotContain(Dialogs.Shown, Function(s) s.Contains("An update for this product exists"))
            Finally
                ForgetDontAskAgain()
            End Try
        End Using
    End Sub

    ''' <summary>The "don't ask again" answers are kept per user in the registry.</summary>
    Private Shared Sub ForgetDontAskAgain()
        ' OpenSubKey returns Nothing when the key is absent, and it is opened writable so the
        ' value can be deleted.
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\321-Contact.Net\DialogPreferences", True)
            ' Passing False makes DeleteValue ignore a value that is not there.
            If key IsNot Nothing Then key.DeleteValue("CHECK_FOR_UPDATES_ON_STARTUP", False)
        End Using
    End Sub

End Class

''' <summary>
''' The update site: a static web server on 127.0.0.1 (python3's http.server) serving Version.txt
''' and 321Setup.msi under Updates/, on a free port that the install's ProdCtrl row points at.
''' </summary>
Public Class UpdateSite
    Implements IDisposable

    ''' <summary>
    ''' Url ends in a slash and is written into ProdCtrl.DownloadURL; the program appends Updates\
    ''' to it.
    ''' </summary>
    Public ReadOnly Url As String
    Public ReadOnly Package As String
    Private ReadOnly _folder As String
    Private ReadOnly _port As Integer
    ''' <summary>
    ''' _server stays Nothing until Start, and Dispose checks for that.
    ''' </summary>
    Private _server As Process

    ''' <summary>Where the program downloads the package: its own folder's Updates folder.</summary>
    Public Shared ReadOnly Property Downloaded As String
        Get
            ' Shared because the program always downloads beside its own executable, whichever
            ' site was used; Dispose deletes this folder.
            Return IO.Path.Combine(Application.StartupPath, "Updates", "321Setup.msi")
        End Get
    End Property

    Public Sub New(ByVal install As Install, ByVal version As String, Optional ByVal size As Long = 300000)
        ' Port 0 lets the OS pick a free port; the listener is stopped at once so that python3 can
        ' bind that same port later.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        _port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Url = "http://127.0.0.1:" & _port & "/"
        _folder = IO.Path.Combine(install.Folder, "site")
        IO.Directory.CreateDirectory(IO.Path.Combine(_folder, "Updates"))
        ' Version.txt is written with the given version before the package exists.
        Offer(version)
        Package = IO.Path.Combine(_folder, "Updates", "321Setup.msi")
        ' The first 4096 bytes are random, then SetLength sets the file to exactly size bytes.
        ' With the default size of 300000, 295904 bytes follow the random ones; a size under 4096
        ' cuts the random part short.
        Dim bytes(4095) As Byte
        Dim random As New Random()
        random.NextBytes(bytes)
        ' VB names are case-insensitive, so the local package hides the field, and Me.Package is
        ' needed to reach the path.
        Using package As New IO.FileStream(Me.Package, IO.FileMode.Create)
            package.Write(bytes, 0, bytes.Length)
            package.SetLength(size)
        End Using
        ' The program reads its update site from this ProdCtrl row, so the URL must be stored
        ' before the program starts.
        install.Sql("Resource.mdb", "UPDATE ProdCtrl SET DownloadURL = '" & Url & "';")
    End Sub

    Public Sub Offer(ByVal version As String)
        ' The version is written with a single LF line ending.
        IO.File.WriteAllText(IO.Path.Combine(_folder, "Updates", "Version.txt"), version & vbLf)
    End Sub

    Public Sub Start()
        ' Python's file server, sending 64 KB each 20 ms, as a far site would: a download takes
        ' its time, whatever else this machine does.
        _server = Process.Start(New ProcessStartInfo("python3", "-c ""import http.server as h, time; h.SimpleHTTPRequestHandler.copyfile = lambda self, source, target: [(target.write(b), time.sleep(0.02)) for b in iter(lambda: source.read(65536), b'')]; h.test(h.SimpleHTTPRequestHandler, h.ThreadingHTTPServer, port=" & _port & ", bind='127.0.0.1')""") With {.UseShellExecute = False, .WorkingDirectory = _folder, .RedirectStandardError = True, .RedirectStandardOutput = True})
        ' The loop tries for up to 100 × 100 ms = 10 s until the port accepts. If it never does,
        ' Start returns without an error and the failure shows later as a check that cannot
        ' connect.
        For i As Integer = 1 To 100
            Try
                ' A connection that opens, and is closed straight away, proves the server is
                ' listening.
                Using client As New Net.Sockets.TcpClient("127.0.0.1", _port)
                End Using
                Exit Sub
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed only if it was started and is still running.
        If _server IsNot Nothing AndAlso Not _server.HasExited Then _server.Kill()
        ' Only the program's Updates folder is removed here, with everything in it.
        If IO.Directory.Exists(IO.Path.GetDirectoryName(Downloaded)) Then IO.Directory.Delete(IO.Path.GetDirectoryName(Downloaded), True)
    End Sub
End Class

Public Class AboutTests

    <Fact>
    Public Sub TheAboutBoxShowsTheProductAndOpensItsLinksTheAgreementAndTheUpdateCheck()
        ' The site offers 1.20.00, so the Product Updates link inside the box must report that
        ' there is nothing new.
        Using install As New Install(31), site As New UpdateSite(install, "1.20.00")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            site.Start()
            Dialogs.Shown.Clear()
            Dim texts As String = ""
            Dim colour As Color
            ' The handler reads every label first, while the box is showing; the clicks are posted
            ' with BeginInvoke so that they run inside the box's own message loop.
            Dialogs.Answer(Sub(f)
                               Dim about As AboutForm = CType(f, AboutForm)
                               texts = String.Join("|", about.Text, about.ProductNameLabel.Text, about.EditionLabel.Text, about.VersionLabel.Text, about.BuildDateLabel.Text, about.CopyrightLabel.Text, about.LicensedToLabel.Text, about.EvaluationLabel.Text)
                               colour = about.EvaluationLabel.ForeColor
                               ' What the user does in the box, once it waits for the user.
                               about.BeginInvoke(Sub()
                                                     ClickLink(about.HomePageLink)
                                                     ClickLink(about.EmailCommentsLink)
                                                     ClickLink(about.SupportLink)
                                                     ' The agreement is opened twice, which gives
                                                     ' Shown(1) and Shown(2) with the same text.
                                                     about.EulaButton.PerformClick()
                                                     about.EulaButton.PerformClick()
                                                     ClickLink(about.ProductUpdatesLink)
                                                     about.CloseButton.PerformClick()
                                                 End Sub)
                           End Sub)
            ' There are two queued closes, one for each of the two agreement windows.
            For i As Integer = 1 To 2
                Dialogs.Answer(Sub(f) CType(f, AppMessageForm).CloseButton.PerformClick())
            Next
            form.mnuMainMenuHelpAbout.PerformClick()

            Assert.Equal("About 321-Contact.Net Personal Edition|321-Contact.Net|Personal Edition|Version 1.2|Build Date: " & New Date(2007, 1, 15).ToLongDateString() &
                         "|Copyright (C) 1996-" & Today.Year & " Sam Rivers|Licensed To: Unregistered Evaluation|Evaluation period has ended, please register this product.", texts)
            Assert.Equal(Color.Red, colour)
            ' The shell opens are sorted, so the order in which the links were clicked does not
            ' matter.
            Assert.Equal({"http://127.0.0.1:8321/", "mailto:comments@localhost", "mailto:support@localhost"}, install.Opened().OrderBy(Function(s) s))
            Assert.StartsWith("License Agreement: 321-Contact.Net License Agreement", Dialogs.Shown(1))
            Assert.Equal(Dialogs.Shown(1), Dialogs.Shown(2))
            Assert.Equal("No new updates are available at this time," & vbNewLine & "Please try again at a later date.", Dialogs.Shown(3))
            ' Four records: the box itself, two agreements, and the update reply.
            Assert.Equal(4, Dialogs.Shown.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteringRefusesAFileWithoutAnUnlockKeyAndTheCopyStaysAnEvaluation()
        Using install As New Install()
            Dim plain As String = IO.Path.Combine(install.Folder, "Unlock.txt")
            ' This is a readable pipe-separated file, which must still be refused.
            IO.File.WriteAllText(plain, "Ann|Lee|Acme|ann@acme.test|PE-1.2|" & Environment.MachineName)
            Dim scrambled As String = IO.Path.Combine(install.Folder, "Unlock.key")
            ' 48 random bytes become 64 Base64 characters, which must also be refused.
            Dim bytes(47) As Byte
            Dim random As New Random()
            random.NextBytes(bytes)
            IO.File.WriteAllText(scrambled, Convert.ToBase64String(bytes))
            ' The machine-wide KeyData value is read before the test, so the test can show that
            ' registering left it unchanged; it may be Nothing.
            Dim keyBefore As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\321-Contact.Net", "KeyData", Nothing)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            Dim evaluation As String = ""
            For Each unlockFile As String In {plain, scrambled}
                ' Each handler captures this pass's file rather than the loop variable.
                Dim file As String = unlockFile
                Dialogs.Answer(Sub(f)
                                   Dim about As AboutForm = CType(f, AboutForm)
                                   evaluation = about.EvaluationLabel.Text
                                   about.BeginInvoke(Sub()
                                                         ' The file name is set before Register, so the file
                                                         ' window that Register opens starts on this file,
                                                         ' and the next answer presses Open.
                                                         about.UnlockFileDialog.FileName = file
                                                         about.RegisterButton.PerformClick()
                                                         about.CloseButton.PerformClick()
                                                     End Sub)
                               End Sub)
                Dialogs.Answer(Sub(f) Pressed(f, "Open"))
                form.mnuMainMenuHelpAbout.PerformClick()
            Next

            ' Only the refusal messages are picked out, one for each file, in the order the files
            ' were tried.
            Assert.Equal({"The file " & plain & " holds no Unlock Key for this version of 321-Contact.Net.",
                          "The file " & scrambled & " holds no Unlock Key for this version of 321-Contact.Net."}, Dialogs.Shown.Where(Function(s) s.StartsWith("The file ")))
            ' The evaluation text comes from the box of the last pass, after both refusals.
            Assert.Equal("30 days remaining for the evaluation period", evaluation)
            ' Neither refusal may add a row to Register.
            Assert.Equal("0", install.Scalar("Users.mdb", "SELECT COUNT(*) FROM Register"))
            Assert.Equal(keyBefore, Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\321-Contact.Net", "KeyData", Nothing))
            ' The first instance is disposed, so the new start below reads the settings fresh.
            form.TrayIcon.Dispose()
            form.Dispose()

            install.Start()
            Assert.Equal("Unregistered Evaluation", AppSettings.SettingText17)
        End Using
    End Sub

    ''' <summary>Clicks the button with this caption somewhere in the window.</summary>
    Friend Shared Function Pressed(ByVal parent As Control, ByVal caption As String) As Boolean
        ' The search is depth-first, and the & mnemonic markers are stripped, so "&Open" matches
        ' "Open". The search stops at the first match.
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If Pressed(c, caption) Then Return True
        Next
        Return False
    End Function

    ''' <summary>A click on the link, as the LinkLabel reports it.</summary>
    Private Shared Sub ClickLink(ByVal link As LinkLabel)
        ' LinkLabel has no PerformClick, so its protected OnLinkClicked is called through
        ' reflection with the first link, which raises LinkClicked as a real click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

End Class

Public Class ErrorReportTests

    <Fact>
    Public Sub AnUnhandledErrorShowsTheErrorDialogWhichLogsItAndLetsTheUserGoOn()
        ' ErrorFiles removes old log and report files and clears the ThreadException handlers, so
        ' only the handler of this start reacts.
        Using install As New Install(), log As New ErrorFiles()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            Dim message As String = ""
            Dialogs.Answer(Sub(f)
                               Dim dialog As ErrorDialog = CType(f, ErrorDialog)
                               ' The message is read before any button is pressed; Help and then
                               ' Continue are posted to run inside the dialog's loop.
                               message = dialog.rtbErrMessage.Text
                               dialog.BeginInvoke(Sub()
                                                      dialog.cmdHelp.PerformClick()
                                                      dialog.cmdContinue.PerformClick()
                                                  End Sub)
                           End Sub)
            ' The handler of this item fails with an overflow; ClickInWindow sends the exception
            ' to the ThreadException handlers.
            ClickInWindow(form.MenuItemSecond)

            Assert.StartsWith("Message: Arithmetic operation resulted in an overflow.", message)
            Assert.Contains("at ContactManager.ContactForm.TestDivideByZero", message)
            ' Shown(0) is the error dialog; Shown(1) is the text that Help shows.
            Assert.Equal("An Error has been detected in the application." & vbCrLf & "You can either Abort the Application or " & vbCrLf & "Retry the process that caused the Error to occure.", Dialogs.Shown(1))
            Assert.Equal(2, Dialogs.Shown.Count)
            Assert.Contains("Arithmetic operation resulted in an overflow.", IO.File.ReadAllText(ErrorFiles.Log))
            ' Continue keeps the main window open.
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheReportIsWrittenAsAPageAndOpenedInTheBrowserWhenThereIsOne()
        Using install As New Install(), log As New ErrorFiles()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            ' With no browser registered under App Paths, Report writes the page and then says
            ' that no report is possible.
            Dialogs.Answer(Sub(f) f.BeginInvoke(Sub() CType(f, ErrorDialog).cmdReport.PerformClick()))
            ClickInWindow(form.MenuItemSecond)
            Assert.Equal("Internet Explorer Not Found - No Report Possible", Dialogs.Shown(1))
            Assert.Contains("Arithmetic operation resulted in an overflow.", IO.File.ReadAllText(ErrorFiles.Report))
            ' Nothing is opened, even though the page was written.
            Assert.Empty(install.Opened())

            ' The browser the program looks for, here the desktop's stand-in.
            Using browser As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(ErrorFiles.Browser)
                ' The default value of the key holds the path of the program that is to open the
                ' page.
                browser.SetValue("", IO.Path.Combine(Install.Stubs, "xdg-open"))
            End Using
            Try
                ' The old page is deleted, so that the page found afterwards shows that this click
                ' wrote it.
                IO.File.Delete(ErrorFiles.Report)
                Dialogs.Answer(Sub(f) f.BeginInvoke(Sub() CType(f, ErrorDialog).cmdReport.PerformClick()))
                ClickInWindow(form.MenuItemSecond)
                ' Only the error dialog is added this time; there is no "not found" message.
                Assert.Equal(3, Dialogs.Shown.Count)
                Assert.Equal({IO.Path.GetDirectoryName(Application.ExecutablePath) & "\ErrorRpt.htm"}, install.Opened())
                Assert.Contains("Arithmetic operation resulted in an overflow.", IO.File.ReadAllText(ErrorFiles.Report))
            Finally
                ' Passing False makes this not fail when the key is already gone.
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(ErrorFiles.Browser, False)
            End Try

            ' Continue and Retry close the dialog with the answer they stand for.
            Dim exception As New Exception("Test")
            Dialogs.Answer(Sub(f) f.BeginInvoke(Sub() CType(f, ErrorDialog).cmdContinue.PerformClick()))
            ' Continue gives 0 and Retry gives 1 as ShowError's result.
            Assert.Equal(0, New ErrorDialog().ShowError(exception, 0))
            Dialogs.Answer(Sub(f) f.BeginInvoke(Sub() CType(f, ErrorDialog).cmdRetry.PerformClick()))
            Assert.Equal(1, New ErrorDialog().ShowError(exception, 1))
        End Using
    End Sub

    ''' <summary>
    ''' A click whose handler fails: the window procedure hands the exception to the application's
    ''' ThreadException handlers, as Mono's NativeWindow does.
    ''' </summary>
    Private Shared Sub ClickInWindow(ByVal item As MenuItem)
        Try
            ' PerformClick raises the error straight to this caller, so the catch passes it on the
            ' way a window procedure would.
            item.PerformClick()
        Catch ex As Exception
            ' Both flags are given, so Application's OnThreadException is found whether it is
            ' public or not; it raises the ThreadException event for the handlers.
            GetType(Application).GetMethod("OnThreadException", Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {ex})
        End Try
    End Sub

End Class

''' <summary>
''' ErrorLog.txt and ErrorRpt.htm beside the program, removed before and after a test; each start
''' of the program in this process has added its ThreadException handler, so only the next start's
''' is kept.
''' </summary>
Public Class ErrorFiles
    Implements IDisposable

    Public Const Browser As String = "Software\Microsoft\Windows\CurrentVersion\App Paths\IExplore.exe"
    ''' <summary>
    ''' Log is beside StartupPath, and Report is beside the executable's folder.
    ''' </summary>
    Public Shared ReadOnly Log As String = IO.Path.Combine(Application.StartupPath, "ErrorLog.txt")
    Public Shared ReadOnly Report As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "ErrorRpt.htm")

    Public Sub New()
        ' Leftovers from an earlier run are deleted before the test starts.
        Dispose()
        ' Setting the static event field to Nothing drops every handler added by earlier starts.
        GetType(Application).GetField("ThreadException", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete does nothing for a file that is not there, so Dispose may run twice.
        IO.File.Delete(Log)
        IO.File.Delete(Report)
    End Sub
End Class

Public Class AppMessageTests

    <Fact>
    Public Sub APageHelpTextIsShownUntilTheUserTicksNotToShowItAgain()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            Dim seen As String = ""
            Dialogs.Answer(Sub(f)
                               Dim message As AppMessageForm = CType(f, AppMessageForm)
                               ' This records whether Print is visible, whether the discard box is
                               ' visible, and whether the box is ticked, expected as "True True
                               ' False".
                               seen = message.PrintButton.Visible & " " & message.DiscardCheckBox.Visible & " " & message.DiscardCheckBox.Checked
                               message.BeginInvoke(Sub()
                                                       message.PrintButton.PerformClick()
                                                       message.CloseButton.PerformClick()
                                                   End Sub)
                           End Sub)
            ' Cancel goes to the print window opened by Print.
            Dialogs.Answer(DialogResult.Cancel)
            ' Selecting the tab alone does not raise Click, so ClickTab raises it.
            form.MainTabs.SelectedTab = form.HelpTabPage
            ClickTab(form.MainTabs)
            Assert.Equal("True True False", seen)
            Assert.Equal("Reports: Preview or print a report of all contacts, or of one group and sub-group. ", Dialogs.Shown(0))
            ' The count is two: the help text and the print window.
            Assert.Equal(2, Dialogs.Shown.Count)
            ' Closing without ticking the box leaves the message undiscarded.
            Assert.Equal("0", install.Scalar("Users.mdb", "SELECT Disposed FROM AppMessage WHERE AppMessage_ID = 8"))

            Dialogs.Answer(Sub(f)
                               Dim message As AppMessageForm = CType(f, AppMessageForm)
                               ' Ticking the box and then closing marks the message as disposed.
                               message.DiscardCheckBox.Checked = True
                               message.CloseButton.PerformClick()
                           End Sub)
            ClickTab(form.MainTabs)
            Assert.Equal(Dialogs.Shown(0), Dialogs.Shown(2))
            Assert.Equal("1", install.Scalar("Users.mdb", "SELECT Disposed FROM AppMessage WHERE AppMessage_ID = 8"))

            ' After the discard, a third click shows nothing, and only the status line changes.
            ClickTab(form.MainTabs)
            Assert.Equal(3, Dialogs.Shown.Count)
            Assert.Equal("Generate Reports", form.StatusLine.Text)
        End Using
    End Sub

    <Fact>
    Public Sub APageHelpTextIsPrintedInTheCopiesChosenInThePrintWindow()
        Using install As New Install()
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Answer(Sub(f)
                               Dim message As AppMessageForm = CType(f, AppMessageForm)
                               message.BeginInvoke(Sub()
                                                       message.PrintButton.PerformClick()
                                                       message.CloseButton.PerformClick()
                                                   End Sub)
                           End Sub)
            Dialogs.Answer(Sub(f)
                               ' Single fails unless the print window has exactly one
                               ' NumericUpDown; setting it to 2 asks for two copies.
                               AllControls(f).OfType(Of NumericUpDown)().Single().Value = 2
                               Assert.True(AboutTests.Pressed(f, "OK"))
                           End Sub)
            form.MainTabs.SelectedTab = form.HelpTabPage
            Dim printed As String = PicturesNotesPrintingTests.Printed(Sub() ClickTab(form.MainTabs))
            ' Pages are split at form feeds; two pages holding the text means two copies were
            ' printed.
            Assert.Equal(2, printed.Split(ControlChars.FormFeed).Count(Function(page) page.Contains("Preview or print a report")))
        End Using
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' This is a depth-first, pre-order walk: each control comes before its children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>A click on the tab strip, as the TabControl reports it.</summary>
    Private Shared Sub ClickTab(ByVal tabs As TabControl)
        ' The protected OnClick is called through reflection, which raises Click as a real click
        ' on the strip would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tabs, New Object() {EventArgs.Empty})
    End Sub

End Class
