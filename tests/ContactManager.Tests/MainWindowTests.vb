''' <summary>
''' The main window's own jobs: signing in, the first-start prompts, the clock and evaluation day,
''' tabs and status hints, the tray, hiding and quitting, and starting with Windows.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' The per-user registry key whose values run programs at sign-in. Tests open it with
    ''' CreateSubKey, which also creates it if absent, and delete the "321-Contact" value in Finally
    ''' so no later test starts with it set.
    ''' </summary>
    Private Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>Signs in at the login dialog once per pair of name and password, in order.</summary>
    Private Shared Sub SignIn(ParamArray attempts As String())
        ' Sign-in has to be answered from a timer because the login dialog is modal. The test
        ' thread stays inside Start or TryAutoLogin until the dialog closes, and the Tick handler
        ' runs on the message loop that dialog pumps.
        Dim ticker As New Timer With {.Interval = 50}
        Dim n As Integer = 0
        AddHandler ticker.Tick, Sub()
                                    Dim login As LoginDialog = TryCast(SharedWindowRegistry.LoginWindow, LoginDialog)
                                    ' Ticks that come before the registry holds a visible login
                                    ' window are skipped, because a click on a window not yet
                                    ' shown would be lost.
                                    If login Is Nothing OrElse Not login.Visible Then Exit Sub
                                    ' The timer is stopped before OK is clicked. OK can open a
                                    ' modal message, and the ticks fired while that message is up
                                    ' would otherwise type into the login again.
                                    ticker.Stop()
                                    login.UserNameBox.Text = attempts(n)
                                    login.PasswordBox.Text = attempts(n + 1)
                                    login.OkButton.PerformClick()
                                    ' The arguments are read in pairs, so there must be an even
                                    ' count. For example, ("default", "Secret!", "default",
                                    ' "guess") gives n = 0 for the first sign-in and 2 for the
                                    ' second, then stops at 4.
                                    n += 2
                                    ' The timer restarts only while a pair remains, so the login
                                    ' shown again after a refused password gets the next pair.
                                    If n < attempts.Length Then ticker.Start()
                                End Sub
        ticker.Start()
    End Sub

    ''' <summary>
    ''' Calls a non-public instance method that takes a single EventArgs, such as a control's
    ''' protected OnClick, to fire its event without real input. If the name is not found, GetMethod
    ''' returns Nothing and the call fails with a null reference.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Object, ByVal method As String)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Calls a parameterless private method of ContactForm by reflection and returns its result.
    ''' Any exception it throws arrives wrapped in a TargetInvocationException, which is why the
    ''' wrong-password test looks at InnerException.
    ''' </summary>
    Private Shared Function Invoke(ByVal form As ContactForm, ByVal member As String) As Object
        Return GetType(ContactForm).GetMethod(member, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
    End Function

    ''' <summary>
    ''' Calls a private event handler of ContactForm as an event would, with the form itself as
    ''' sender and EventArgs.Empty.
    ''' </summary>
    Private Shared Sub Handle(ByVal form As ContactForm, ByVal handler As String)
        GetType(ContactForm).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {form, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Output's result is trimmed, so a trailing newline does not stop a comparison with the empty
    ''' string from meaning that nothing came back.
    ''' </summary>
    Private Shared Function Tool(ByVal name As String, ByVal args As String) As String
        Return Output(name, args).Trim()
    End Function

    ''' <summary>
    ''' Pumps the message loop every 20 ms, for at most 10 seconds, so timers and posted work on
    ''' this thread can run. It returns quietly on timeout, so each caller asserts its condition
    ''' again afterwards.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(10)
        Do Until condition() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub AUserWithAPasswordSignsInAtTheLoginDialogAndIsRemembered()
        Using install As New Install(2)
            ' With a password set, the start cannot sign in on its own and must show the login
            ' dialog.
            install.Sql("321-ContactMDX.mdb", "UPDATE Users SET UserPassword = 'secret';")
            Dialogs.StartWatching()
            ' The answer is queued before Start, because Start does not return until the modal
            ' login dialog has closed.
            SignIn("default", "secret")
            Dim form As ContactForm = install.Start()
            Assert.True(form.Visible)
            Assert.Equal(1L, SharedState.BytesCopied)
            ' A successful sign-in stores the name as LastLoginUserName, so the next start
            ' remembers it.
            Assert.Equal("default", install.Scalar("Users.mdb", "SELECT LastLoginUserName FROM SystemParameters"))
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndTheThirdEndsTheProgram()
        Using install As New Install(2)
            install.Sql("321-ContactMDX.mdb", "UPDATE Users SET UserPassword = 'secret';")
            ' The Load handler's sign-in, called as Load calls it: an exception that leaves Load stays
            ' in Mono's window procedure and never reaches the test.
            MainInit.AppInitialize()
            ' After AppInitialize, the main window is taken from SharedWindowRegistry.
            Dim form As ContactForm = SharedWindowRegistry.MainWindow
            Invoke(form, "LoadTables")
            ' These two OKs answer the first two refusals. The third message, the closing one, is
            ' met by the queued StopProgram, which throws StopProgramException instead of ending
            ' the test run.
            Dialogs.Answer(DialogResult.OK, DialogResult.OK)
            Dialogs.StopProgram()
            ' Three wrong pairs in a row. "Secret!" differs from the stored "secret" in case and
            ' in the added mark, and each attempt is refused.
            SignIn("default", "Secret!", "default", "guess", "default", "again")
            ' The stop comes out of TryAutoLogin wrapped by reflection, so ThrowsAny is used here
            ' and the real type is checked on InnerException.
            Dim stopped As Exception = Assert.ThrowsAny(Of Exception)(Sub() Invoke(form, "TryAutoLogin"))
            Assert.IsType(Of StopProgramException)(stopped.InnerException)
            ' The login window is left open when the stop cuts the sign-in short, so it is
            ' disposed here.
            SharedWindowRegistry.LoginWindow.Dispose()
            Assert.Equal({"Please check the spelling of your Password and try again",
                          "Please check the spelling of your Password and try again",
                          "User Login failed after three attempts, " & vbNewLine & "321-Contact.Net will now close."}, Dialogs.Shown)
            ' No attempt succeeded, so LastLoginUserName stays empty.
            Assert.Equal("", install.Scalar("Users.mdb", "SELECT LastLoginUserName FROM SystemParameters"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAtTheLoginDialogEndsTheProgram()
        Using install As New Install(2)
            install.Sql("321-ContactMDX.mdb", "UPDATE Users SET UserPassword = 'secret';")
            ' A window manager and a system tray for the tray icon, as the start script gives.
            Dim desktop As Process() = {Process.Start("openbox"), Process.Start("trayer")}
            ' xdotool's search fails now and then while windows come and go, and a click that comes
            ' before its window takes input is lost, as it would be for the user, who clicks again.
            Tool("timeout", "10 sh -c ""until xdotool search --name ^panel$; do sleep 0.2; done""")
            ' The program runs as its own process under mono, in the install folder, so that it
            ' reads that folder's data. Standard error is redirected so it can be checked for
            ' FATAL after exit.
            Dim program As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "321-Contact.Net.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = install.Folder, .RedirectStandardError = True})
            Try
                ' Waits up to 30 seconds for the visible login window. An empty result means the
                ' timeout ended the wait without finding it.
                Assert.NotEqual("", Tool("timeout", "30 sh -c ""until xdotool search --onlyvisible --name '^321-Contact.Net Login$'; do sleep 0.2; done"""))
                ' Ok with no user name: its message is answered first.
                Assert.NotEqual("", Tool("timeout", "20 sh -c ""until xdotool search --onlyvisible --name '^321-Contact.Net$'; do xdotool search --onlyvisible --name ^Ok$ mousemove --window %1 5 5 click 1; sleep 0.5; done"""))
                ' Then Cancel. The message's OK is the newest of the login's and its windows named OK.
                Dim until As Date = Now.AddSeconds(20)
                ' Each pass clicks one thing: the newest OK (the highest window id from sort -n)
                ' while a message titled like the program is open, otherwise Cancel. Lost clicks
                ' are simply repeated on the next pass, until the program exits or 20 seconds have
                ' gone by.
                Do
                    Tool("sh", "-c ""if xdotool search --onlyvisible --name '^321-Contact.Net$'; then xdotool mousemove --window $(xdotool search --onlyvisible --name ^OK$ | sort -n | tail -1) 5 5 click 1; else xdotool search --onlyvisible --name ^Cancel$ mousemove --window %1 5 5 click 1; fi""")
                Loop Until program.WaitForExit(1000) OrElse Now > until
                Assert.True(program.HasExited)
                ' Exit code 0 shows that Cancel ends the program normally rather than by a crash.
                Assert.Equal(0, program.ExitCode)
                Assert.DoesNotContain("FATAL", program.StandardError.ReadToEnd())
            Finally
                ' A program still running after the asserts is killed, and so are the window
                ' manager and tray, so that nothing is left on the display for the next test.
                If Not program.HasExited Then program.Kill()
                Array.ForEach(desktop, Sub(p) p.Kill())
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstStartAsksForSmtpStartWithWindowsPreferencesAndAFirstContactOnce()
        Using install As New Install(2)
            Dim run As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RunKey)
            Try
                Dialogs.StartWatching()
                Dim form As ContactForm = install.Start()
                ' Messages shown during the start are cleared, so the count below holds only what
                ' activation shows.
                Dialogs.Shown.Clear()
                ' The answers are used in order: OK to the SMTP entry, Yes to starting with
                ' Windows, No to Preferences and No to adding a contact.
                Dialogs.Answer(DialogResult.OK, DialogResult.Yes, DialogResult.No, DialogResult.No)
                Handle(form, "OnMainFormActivated")
                ' A second activation must not ask again, so the count stays at four.
                Handle(form, "OnMainFormActivated")
                Assert.Equal(4, Dialogs.Shown.Count)
                Assert.StartsWith("Enter SMTP and Email Address for Bug Reporting", Dialogs.Shown(0))
                Assert.Equal({"Do you want 321-Contact.Net to start with Windows?",
                              "It is advisable to set your Preferences, would you like to do this now?",
                              "No Contacts exist, would you like to add a new Contact Now?"}, Dialogs.Shown.Skip(1))
                ' The Yes answer wrote the Run value, and its command line ends in " -silent".
                Assert.EndsWith(" -silent", CStr(run.GetValue("321-Contact")))
                Assert.True(form.Visible)
            Finally
                run.DeleteValue("321-Contact", False)
            End Try
        End Using
    End Sub

    ''' <summary>Starts a user who has the SMTP settings, a saved window size and a contact.</summary>
    Private Shared Function StartSettledUser(ByVal install As Install) As ContactForm
        ' An SMTP address and a saved size for ContactForm of user 1, together with the contact
        ' inserted below, are the three things whose absence made the first start ask its
        ' questions.
        install.Sql("Users.mdb", "UPDATE SystemParameters SET SMTPAddress = '127.0.0.1';" &
            "INSERT INTO FormSizes (User_ID, FormName, DesktopWidth, DesktopHeight, FormWidth, FormHeight) VALUES (1, 'ContactForm', 1, 1, 800, 600);")
        ' A minimal contact with zero address and phone ids, enough for the program to find
        ' contacts.
        install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 0, 0);")
        Dialogs.StartWatching()
        Return install.Start()
    End Function

    <Fact>
    Public Sub AUserWithSmtpSettingsASavedWindowAndContactsIsNotAsked()
        Using install As New Install(2)
            Dim form As ContactForm = StartSettledUser(install)
            Dialogs.Shown.Clear()
            Handle(form, "OnMainFormActivated")
            Assert.Empty(Dialogs.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub StartedWithSilentTheWindowGoesToTheTrayWhenItIsFirstActivated()
        Using install As New Install(2)
            Dim form As ContactForm = StartSettledUser(install)
            ' What Sub Main sets when the command line holds -silent, as the Run value does.
            SharedState.IsSilentStart = True
            Handle(form, "OnMainFormActivated")
            ' With IsSilentStart set, activation hides the window and leaves only the tray icon
            ' showing.
            Assert.False(form.Visible)
            Assert.True(form.TrayIcon.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheClockTicksAndANewDayOfAnUnregisteredCopyIsRecorded()
        Using install As New Install(2, Today.AddDays(-1))
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            ' The program has been running since yesterday: today is not recorded yet.
            SharedState.HistoryDataSet.Tables("EvalDates").Select("EvalDate = '" & Now.ToShortDateString() & "'")(0).Delete()
            SharedState.HistoryAdapter.Update(SharedState.HistoryDataSet, "EvalDates")
            ' Moving StartedAt back one day makes the running program look as if it began
            ' yesterday.
            SharedState.StartedAt = Now.AddDays(-1)
            ' Two rows remain once today's row is gone.
            Assert.Equal("2", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM EvalDates"))
            ' The label is cleared so that WaitFor can see when the next tick writes it.
            form.LabelNinth.Text = ""
            WaitFor(Function() form.LabelNinth.Text <> "")
            Assert.StartsWith(Today.ToLongDateString() & " - ", form.LabelNinth.Text)
            Assert.Equal("3", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM EvalDates"))
            ' Today is stored as MM/dd/yyyy text, and stored exactly once, so one tick added a
            ' single row.
            Assert.Equal("1", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM EvalDates WHERE EvalDate = '" & Today.ToString("MM/dd/yyyy") & "'"))
        End Using
    End Sub

    <Fact>
    Public Sub EachViewMenuItemShowsItsTabWithEveryEnclosingTabSelected()
        Using install As New Install(2)
            install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 0, 0);")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.LoadContact(1)
            ' Each View menu item is paired with the page it should select in NotesTabControl.
            For Each item In {New With {.Menu = form.ViewAddressMenuItem, .Page = form.AddressTabPage}, New With {.Menu = form.ViewInternetMenuItem, .Page = form.InternetTabPage},
                              New With {.Menu = form.ViewMiscMenuItem, .Page = form.AdvancedPage}, New With {.Menu = form.ViewImageMenuItem, .Page = form.TabPgPicture},
                              New With {.Menu = form.ViewNotesMenuItem, .Page = form.NotesTabPage}, New With {.Menu = form.ViewMenuItem, .Page = form.SecondTabPage}}
                ' The contact tree is selected first in each pass, so each item has to switch
                ' ListTabs to SitesPage itself.
                form.ViewContactTreeMenuItem.PerformClick()
                Assert.Same(form.ContactTreeTabPage, form.ListTabs.SelectedTab)
                item.Menu.PerformClick()
                ' Every enclosing tab control must also be moved, so the chosen page is actually
                ' on screen.
                Assert.Same(form.GeneralPage, form.MainTabs.SelectedTab)
                Assert.Same(form.SitesPage, form.ListTabs.SelectedTab)
                Assert.Same(item.Page, form.NotesTabControl.SelectedTab)
                Assert.True(item.Menu.Checked)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClickingATabShowsItsHintInTheStatusLine()
        Using install As New Install(2)
            install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID) VALUES ('Ann', 'Lee', 0, 0);")
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            form.LoadContact(1)
            For Each click In {New With {.Tabs = form.MainTabs, .Page = form.LogTabPage, .Hint = "Application Options and Preferences"},
                               New With {.Tabs = form.MainTabs2, .Page = form.TabPgOptionsUsers, .Hint = "Password-Protect 321-Contact.Net"},
                               New With {.Tabs = form.MainTabs, .Page = form.SearchTabPage, .Hint = "Search for Contacts, Businesses, Web Pages"},
                               New With {.Tabs = form.SubTabs, .Page = form.AboutTab, .Hint = "Search for Business Contacts by Business Name, Email Address, Contact Group/Sub-Group"},
                               New With {.Tabs = form.MainTabs, .Page = form.GeneralPage, .Hint = "View Contact information"},
                               New With {.Tabs = form.ListTabs, .Page = form.ContactTreeTabPage, .Hint = "View Contacts by their association to Groups and SubGroups"},
                               New With {.Tabs = form.ListTabs, .Page = form.SitesPage, .Hint = "Contact main information"},
                               New With {.Tabs = form.NotesTabControl, .Page = form.SecondTabPage, .Hint = "Summary of Contact information"}}
                ' Setting SelectedTab alone does not update the hint. The hint follows the
                ' control's Click, so OnClick is raised after the page is selected.
                click.Tabs.SelectedTab = click.Page
                Raise(click.Tabs, "OnClick")
                Assert.Equal(click.Hint, form.StatusLine.Text)
            Next
            ' The last pair selected SecondTabPage, which also checks the View menu item.
            Assert.True(form.ViewMenuItem.Checked)
            ' Clicking the summary page showed a message that begins with "Summary: ".
            Assert.Contains(Dialogs.Shown, Function(s) s.StartsWith("Summary: "))
        End Using
    End Sub

    <Fact>
    Public Sub HiddenTheWindowIsInTheTrayWhichBringsItBackAndQuits()
        Using install As New Install(2)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            ' Hiding leaves only the tray icon. Each of three ways back is checked in turn: the
            ' tray's Open item, a double-click and a single click on the icon.
            form.FormHideMenuItem.PerformClick()
            Assert.False(form.Visible)
            Assert.True(form.TrayIcon.Visible)
            form.TrayOpenItem.PerformClick()
            Assert.True(form.Visible)
            form.FormHideMenuItem.PerformClick()
            Raise(form.TrayIcon, "OnDoubleClick")
            Assert.True(form.Visible)
            form.FormHideMenuItem.PerformClick()
            Raise(form.TrayIcon, "OnClick")
            Assert.True(form.Visible)

            ' Yes answers the quit confirmation, which is the only message expected after the
            ' clear.
            Dialogs.Answer(DialogResult.Yes)
            form.ExitMenuItem.PerformClick()
            ' Disposal can come after the click returns, so the loop is pumped until it happens.
            WaitFor(Function() form.IsDisposed)
            Assert.True(form.IsDisposed)
            Assert.Equal({"Are you sure you want to Quit 321-Contact.Net?"}, Dialogs.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingHidesTheWindowAndExitAsksSavesItsSizeFadesAndEnds()
        Using install As New Install(2)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            ' Close only hides the window: the form survives, and exactly one message says the
            ' program is still running.
            form.Close()
            Assert.False(form.Visible)
            Assert.False(form.IsDisposed)
            Assert.StartsWith("321-Contact.Net: 321-Contact.Net is still running.", Dialogs.Shown.Single())
            form.TrayOpenItem.PerformClick()

            ' No at the exit prompt keeps the window shown at full opacity, so no fade began.
            Dialogs.Answer(DialogResult.No)
            form.FileExitMenuItem.PerformClick()
            Assert.True(form.Visible)
            Assert.Equal(1.0, form.Opacity)

            ' SetBounds takes x 30, y 40, width 900 and height 650. The saved row should read
            ' width 900, height 650, top 40 and left 30.
            form.SetBounds(30, 40, 900, 650)
            Dialogs.Answer(DialogResult.Yes)
            form.FileExitMenuItem.PerformClick()
            ' The form is still alive right after Yes, since it fades before it ends. WaitFor then
            ' pumps until disposal.
            Assert.False(form.IsDisposed)
            WaitFor(Function() form.IsDisposed)
            Assert.True(form.IsDisposed)
            ' The tray icon's image is released on exit, so no icon stays in the tray.
            Assert.Null(form.TrayIcon.Icon)
            Assert.Equal("ContactForm 900 650 40 30", install.Scalar("Users.mdb", "SELECT FormName || ' ' || FormWidth || ' ' || FormHeight || ' ' || FormTop || ' ' || FormLeft FROM FormSizes WHERE User_ID = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub ThePreferencesCheckBoxShowsWritesAndClearsTheRunValueWithSilent()
        Using install As New Install(2)
            Dim run As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RunKey)
            Try
                ' Written at an earlier start: the box shows it.
                run.SetValue("321-Contact", "321-Contact.Net.exe -silent")
                Dialogs.StartWatching()
                Dim form As ContactForm = install.Start()
                form.MainTabs.SelectedTab = form.LogTabPage
                form.MainTabs2.SelectedTab = form.TabPgOptionsPreferences
                ' The box reads its state from the Run value present at start.
                Assert.True(form.ShowHeaderCheck.Checked)
                ' Setting the box to True even though it is already checked still writes the
                ' value, now with the full executable path and " -silent".
                form.ShowHeaderCheck.Checked = True
                Assert.Equal(Application.ExecutablePath & " -silent", run.GetValue("321-Contact"))
                form.ShowHeaderCheck.Checked = False
                ' Clearing the box leaves the value in place as an empty string.
                Assert.Equal("", run.GetValue("321-Contact"))
            Finally
                run.DeleteValue("321-Contact", False)
            End Try
        End Using
    End Sub

End Class
