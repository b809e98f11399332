' The program keeps its state in shared modules, so its tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh install for each test: the three databases made from the shipped scripts (with the
''' install day as the only evaluation day), in a folder of its own that becomes the current
''' folder, as the start script does. Modal windows that a test opens are answered by Dialogs.
''' </summary>
Public Class Install
    Implements IDisposable

    Public ReadOnly Folder As String

    Public Sub New(Optional ByVal evalDays As Integer = 1, Optional ByVal lastEvalDay As Date = Nothing)
        ResetProgramState()
        If lastEvalDay = Nothing Then lastEvalDay = Today
        Folder = IO.Path.Combine(IO.Path.GetTempPath(), "cm-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Data"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "Pictures"))
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        IO.File.Copy(IO.Path.Combine(bin, "UserPreferences.xml"), IO.Path.Combine(Folder, "UserPreferences.xml"))
        Sql("Resource.mdb", IO.File.ReadAllText(IO.Path.Combine(bin, "Database", "Resource.sql")))
        Sql("Users.mdb", IO.File.ReadAllText(IO.Path.Combine(bin, "Database", "UserPreferences.sql")))
        Sql("321-ContactMDX.mdb", IO.File.ReadAllText(IO.Path.Combine(bin, "Database", "UserData.sql")))
        For d As Integer = evalDays - 1 To 0 Step -1
            Sql("321-ContactMDX.mdb", "INSERT INTO EvalDates (EvalDate, Context) VALUES ('" & lastEvalDay.AddDays(-d).ToString("MM/dd/yyyy") & "', 'EVAL_DATE');")
        Next
        Environment.CurrentDirectory = Folder
        ' What the program opens with the desktop goes to the xdg-open stand-in, which logs it.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", IO.Path.Combine(Folder, "xdg-open.log"))
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Stubs) Then Environment.SetEnvironmentVariable("PATH", Stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Public Shared ReadOnly Stubs As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))

    ''' <summary>What the program asked the desktop to open, one line each.</summary>
    Public Function Opened() As String()
        Dim log As String = IO.Path.Combine(Folder, "xdg-open.log")
        If Not IO.File.Exists(log) Then Return New String() {}
        Return IO.File.ReadAllLines(log)
    End Function

    ''' <summary>
    ''' Each test is a new start of the program, whose modules keep their state for the life of
    ''' the process: their fields go back to their first values.
    ''' </summary>
    Private Shared Sub ResetProgramState()
        For Each t As Type In GetType(ContactForm).Assembly.GetTypes()
            If t.IsDefined(GetType(Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute), False) OrElse t Is GetType(SharedWindowRegistry) Then
                For Each f In t.GetFields(Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                    If Not f.IsLiteral Then f.SetValue(Nothing, If(f.FieldType.IsValueType, Activator.CreateInstance(f.FieldType), Nothing))
                Next
                If t.TypeInitializer IsNot Nothing Then t.TypeInitializer.Invoke(Nothing, Nothing)
            End If
        Next
    End Sub

    ''' <summary>Runs SQL on one of the databases with the sqlite3 tool, as the start script does.</summary>
    Public Sub Sql(ByVal database As String, ByVal statements As String)
        Dim p As New Process()
        p.StartInfo = New ProcessStartInfo("sqlite3", IO.Path.Combine(Folder, "Data", database)) With {.UseShellExecute = False, .RedirectStandardInput = True}
        p.Start()
        p.StandardInput.Write(statements)
        p.StandardInput.Close()
        p.WaitForExit()
    End Sub

    ''' <summary>The first column of the first row a query gives, read with the sqlite3 tool.</summary>
    Public Function Scalar(ByVal database As String, ByVal query As String) As String
        Return Output("sqlite3", IO.Path.Combine(Folder, "Data", database) & " """ & query.Replace("""", "\""") & """").Trim()
    End Function

    ''' <summary>Sub Main's start, without its message loop: the window is created and loaded.</summary>
    Public Function Start() As ContactForm
        MainInit.AppInitialize()
        SharedWindowRegistry.MainWindow.Show()
        Application.DoEvents()
        Return SharedWindowRegistry.MainWindow
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If SharedWindowRegistry.MainWindow IsNot Nothing Then
            SharedWindowRegistry.MainWindow.TrayIcon.Dispose()
            SharedWindowRegistry.MainWindow.Dispose()
            SharedWindowRegistry.MainWindow = Nothing
        End If
        ' The program's end closes every window it left open, whose clocks would tick on.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is ContactForm Then CType(f, ContactForm).TrayIcon.Dispose()
            f.Dispose()
        Next
        Dialogs.Reset()
        For Each c In {SharedState.MainConnection, SharedState.RepairConnection, SharedState.BackupConnection}
            If c IsNot Nothing Then c.Close()
        Next
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        Try
            IO.Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Answers the modal windows (message boxes and the program's dialogs) that open while a test
''' runs, in order: each queued answer is given the window and closes it; a window with no answer
''' left is closed as with OK. Shown keeps each window's caption and message.
''' </summary>
Public Class Dialogs
    Public Shared ReadOnly Shown As New List(Of String)
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Shared WithEvents Ticker As Timer
    Private Shared ReadOnly Handled As New HashSet(Of Form)

    ''' <summary>Queues one answer per window; a message box gets the DialogResult given.</summary>
    Public Shared Sub Answer(ParamArray results As DialogResult())
        For Each r In results
            Dim result As DialogResult = r
            Answers.Enqueue(Sub(f) f.DialogResult = result)
        Next
        StartWatching()
    End Sub

    Public Shared Sub Answer(ByVal handler As Action(Of Form))
        Answers.Enqueue(handler)
        StartWatching()
    End Sub

    ''' <summary>Closes whatever opens, so that a test is not held up by it.</summary>
    Public Shared Sub StartWatching()
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        If Ticker Is Nothing Then Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
    End Sub

    Public Shared Sub Reset()
        If Ticker IsNot Nothing Then Ticker.Stop()
        Answers.Clear()
        Shown.Clear()
        Handled.Clear()
        ' A window left open by an earlier test is not this test's to answer; one that is hidden is
        ' answered when it is shown again.
        Handled.UnionWith(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible))
    End Sub

    ''' <summary>The window's caller is left with an exception, before it can end the program.</summary>
    Public Shared Sub StopProgram()
        Answer(Sub(f)
                   LeaveModalLoop(f)
                   Throw New StopProgramException()
               End Sub)
    End Sub

    ''' <summary>
    ''' Undoes what Mono's modal loop set up for the window, which the exception leaving the loop
    ''' skips: the modal window, the loop's context and the windows it disabled.
    ''' </summary>
    Private Shared Sub LeaveModalLoop(ByVal f As Form)
        Const Any As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance
        Dim xplat As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        xplat.GetMethod("SetModal", Any).Invoke(Nothing, New Object() {f.Handle, False})
        Dim thread As Type = GetType(Application).GetNestedType("MWFThread", Any)
        Dim context As ApplicationContext = CType(thread.GetProperty("Context", Any).GetValue(thread.GetProperty("Current", Any).GetValue(Nothing)), ApplicationContext)
        ' Without its window the loop's context does not end the thread's message loop.
        context.MainForm = Nothing
        f.Dispose()
        For Each other As Form In Application.OpenForms
            other.Enabled = True
        Next
        ' A timer whose Tick throws never ticks again in Mono: a new one takes over.
        Ticker.Dispose()
        Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
    End Sub

    Public Shared Function Message(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Return f.Text & ": " & Texts(f)
    End Function

    Private Shared Function Texts(ByVal c As Control) As String
        Dim result As String = ""
        For Each child As Control In c.Controls
            If TypeOf child Is TextBoxBase OrElse TypeOf child Is Label Then result &= child.Text & " "
            result &= Texts(child)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Mono raises Shown once a window is up, after its Load handler, which may run the waiting
    ''' events itself: a window is answered as the user would, once it is seen.
    ''' </summary>
    Private Shared Function IsUp(ByVal f As Form) As Boolean
        Return CBool(GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    Private Shared Sub OnTick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Handled.RemoveWhere(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso IsUp(f) AndAlso Handled.Add(f) Then
                Shown.Add(Message(f))
                ' A window shown again (Mono's file dialogs keep theirs) is answered again.
                AddHandler f.VisibleChanged, Sub(shown, args) If Not CType(shown, Form).Visible Then Handled.Remove(CType(shown, Form))
                If Answers.Count > 0 Then
                    Answers.Dequeue()(f)
                Else
                    f.DialogResult = DialogResult.OK
                End If
                Exit For
            End If
        Next
    End Sub
End Class

''' <summary>Thrown from an answer to leave a window's caller before it ends the program.</summary>
Public Class StopProgramException
    Inherits Exception
End Class

''' <summary>The X11 clipboard that the program's copy and paste use.</summary>
Public Module DesktopClipboard
    ''' <summary>Runs xclip on the X11 clipboard, as another program would, and gives what it printed.</summary>
    Public Function Xclip(ByVal arguments As String) As String
        ' A copy leaves xclip in the background as the clipboard's owner: its output goes nowhere.
        Return Output("sh", "-c ""xclip -selection clipboard " & arguments & If(arguments.StartsWith("-o"), " 2>/dev/null", " >/dev/null 2>&1") & """")
    End Function

    ''' <summary>Runs a program of this machine and gives what it printed.</summary>
    Public Function Output(ByVal name As String, ByVal arguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(name, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function
End Module

''' <summary>What several test classes do on the main window: open a contact, click a grid.</summary>
Public Module MainWindowSteps
    ''' <summary>Starts the program with Ann Lee stored and opens her on the given page of her record.</summary>
    Public Function OpenAnn(ByVal install As Install, ByVal page As Func(Of ContactForm, TabPage), Optional ByVal addressId As Integer = 0, Optional ByVal imageId As Integer = 0) As ContactForm
        install.Sql("321-ContactMDX.mdb", "INSERT INTO Contacts (FirstName, LastName, Address_ID, PhoneNumber_ID, EmailAddress_ID, ImageGraphic_ID) VALUES ('Ann', 'Lee', " & addressId & ", 0, 0, " & imageId & ");")
        Dialogs.StartWatching()
        Dim form As ContactForm = install.Start()
        form.MainTabs.SelectedTab = form.GeneralPage
        form.ListTabs.SelectedTab = form.SitesPage
        Assert.True(form.LoadContact(1))
        form.NotesTabControl.SelectedTab = page(form)
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>A left click at a point of a grid, as the grid and its MouseDown handlers receive it.</summary>
    Public Sub ClickAt(ByVal grid As DataGrid, ByVal x As Integer, ByVal y As Integer)
        Dim onMouseDown = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onMouseDown.Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>A key typed into a control, as the control and its KeyPress handlers receive it.</summary>
    Public Sub TypeKey(ByVal control As Control, ByVal key As Keys)
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onKeyPress.Invoke(control, New Object() {New KeyPressEventArgs(ChrW(key))})
    End Sub

    ''' <summary>
    ''' A click on a cell, where the grid's hit test finds it; Mono's DataGrid does not always
    ''' place a cell where its GetCellBounds says, which is then only the fallback.
    ''' </summary>
    Public Sub ClickCell(ByVal grid As DataGrid, ByVal row As Integer, ByVal column As Integer)
        Application.DoEvents()
        Dim cell As Rectangle = grid.GetCellBounds(row, column)
        For y As Integer = 0 To grid.Height - 1
            Dim hit As DataGrid.HitTestInfo = grid.HitTest(cell.X + 2, y)
            If hit.Type = DataGrid.HitTestType.Cell AndAlso hit.Row = row AndAlso hit.Column = column Then
                ClickAt(grid, cell.X + 2, y)
                Exit Sub
            End If
        Next
        ClickAt(grid, cell.X + 2, cell.Y + cell.Height \ 2)
    End Sub
End Module
