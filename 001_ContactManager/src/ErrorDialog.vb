' This modal error form shows a caught exception, logs it, and lets the user continue, retry, quit
' the program, break into the debugger, or send a problem report. A caller passes the exception
' and context to ShowError, which stores them in fields and shows the form. Form Load then fills
' the labels, writes the error log and copies the error facts into AppSettings.ErrorReportInfo. On
' Report, the click handler reads registration details from the shared session data and fills
' fields that GetErrorHTML reads too. On Win32NT it emails a plain-text report through SMTP; on
' other platforms it writes an HTML page and opens it in a browser. ShowError returns the code set
' by whichever button closed the form.
Option Strict Off
Option Explicit On 
Imports System.Text
Imports System.IO
Imports System.Web.Mail
Imports System.Text.RegularExpressions
Imports System.Management

Public Class ErrorDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Declarations"
    Public Enum ErrorDialogOption As Short
        Up
        Down
        Right
        Left
    End Enum
    ''' <summary>
    ''' Holds the exception passed to ShowError. Because it is typed Object and Option Strict is
    ''' Off, members such as Errors on database exceptions are reached by late binding. Load, the
    ''' report handler and GetErrorHTML all read it, so ShowError must set it before the form is
    ''' shown.
    ''' </summary>
    Private objEx As Object 'Exception - Tried Event being passed was of wrong class
    Private sActiveControl As String
    Private sOtherInfo As String
    Private iRetryCount As Integer
    ''' <summary>
    ''' Value handed back by ShowError: 0 from Continue, and 1 from Retry, Debug or a report that
    ''' does not end the process. If the form is closed any other way, it keeps whatever it held
    ''' before (0 on a new instance).
    ''' </summary>
    Private iReturnCode As Integer
    Private objRegExp As Regex
    Private sMessage As String
    ''' <summary>
    ''' These five registration fields start as "Not Registered". cmdReport_Click overwrites them
    ''' from the Register table before building either report, so GetErrorHTML sees the same values
    ''' as the e-mail body.
    ''' </summary>
    Private sUserType As String = "Not Registered"
    Private sFirstName As String = "Not Registered"
    Private sCompanyName As String = "Not Registered"
    Private sEmailAddress As String = "Not Registered"
    Private sRegisterDate As String = "Not Registered"
#End Region

    ''' <summary>
    ''' The error trap is set only after the hover handlers are wired, so a failure inside
    ''' SetButtonHoverHandlers is not caught by Load_Err.
    ''' </summary>
    Private Sub frmErrorHandler_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetButtonHoverHandlers(Me)
        On Error GoTo Load_Err

        'If this project is being run from the VB IDE
        'Then allow 'Debug' button for program development
        If Debugger.IsAttached Then
            cmdDebug.Enabled = True
            cmdDebug.Visible = True
        Else
            cmdDebug.Enabled = False
            cmdDebug.Visible = False
        End If

        ' The retry count shown here is the iCount the caller passed to ShowError. The dialog only
        ' displays it and never changes it.
        lblDate.Text = "Date:" & Today.ToShortDateString
        lblTime.Text = "Time:" & Now.ToShortTimeString & " :"
        lblUserID.Text = "User ID:" & System.Environment.UserName.ToUpper()
        lblRetries.Text = "Retry Count:" & iRetryCount.ToString & " :"

        ' objEx is read late-bound here. If ShowError was passed something without Message, Source
        ' or StackTrace, control jumps to Load_Err before the log write and the snapshot below.
        rtbErrMessage.Text = "Message: " & objEx.Message &
         vbCrLf & vbCrLf & "Source: " & objEx.Source &
         vbCrLf & vbCrLf & "Note: " & sOtherInfo &
         vbCrLf & vbCrLf & "Stack Trace:" & vbCrLf & objEx.StackTrace

        'Log the error right away!
        Helpers.WriteErrorLog(objEx.Message, objEx.Source, sOtherInfo, objEx.StackTrace)

        ' These values are a snapshot that the e-mail report reads back (ExecutableName, ExecutableBuild,
        ' ErrorMessage, ErrorSource, ErrorStackTrace and both timestamps). Form Load has to run before Report
        ' is clicked.
        With AppSettings.ErrorReportInfo
            .ExecutableName = System.IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath)
            ' The build string is file major.minor.build from the running assembly, then " - " and
            ' the executable's last-write time passed through Format with an empty format string.
            ' For a file version of 2.1.305 it starts with "2.1.305 - ".
            .ExecutableBuild = Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & _
               Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & _
               Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart & " - " & _
               Format(FileDateTime(System.Windows.Forms.Application.ExecutablePath), "")

            .ErrorDate = Today
            ' The time of day is turned into text and back into a Date. Only its time part
            ' matters, because the mail shows it through ToShortTimeString next to ErrorDate.
            .ErrorTime = CDate(Now.TimeOfDay.ToString)
            .MachineName = System.Environment.MachineName
            .UserName = System.Environment.UserName
            .ErrorMessage = objEx.Message
            .ErrorSource = objEx.Source
            .ErrorNote = sOtherInfo
            .ErrorStackTrace = objEx.StackTrace
        End With

        ' Lets queued window messages, such as painting the filled-in labels, run before
        ' ShowDialog starts waiting for input.
        Application.DoEvents()

        Exit Sub

' With a debugger attached, the trap reports the error, breaks, clears it and resumes at the
' failing statement. Otherwise the user chooses. Yes resumes the same statement, so a persistent
' fault asks again. No clears the error and leaves Load, skipping every step after the one that
' failed.
Load_Err:
        If Debugger.IsAttached Then
            MsgBox("Error Trap : " & ErrorToString() & " " & Err.Number)
            Debugger.Break()
            Err.Clear()
            Resume
        End If

        sMessage = "Error in Load_Err " &
                vbCrLf & "Form =" & Me.Name &
                vbCrLf & "Procedure = Form_Load" & vbCrLf & Err.Number &
                " " & Err.Description &
                vbCrLf & "Do you wish to Retry?"

        ' DefaultButton2 makes No the default, so pressing Enter abandons the retry instead of
        ' repeating the failure.
        If MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, " ") = MsgBoxResult.Yes Then
            Resume
        End If

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Stores the exception and context in fields, then blocks in ShowDialog until a button handler
    ''' calls Close. The optional sOtherInfo parameter shadows the field of the same name, which is
    ''' why the assignment uses Me. The result is 0 for Continue and 1 for Retry, Debug or a report
    ''' that returns.
    ''' </summary>
    Public Function ShowError(ByVal ex As Object, ByVal iCount As Integer, Optional ByVal sActiveCtl As String = "", Optional ByVal sOtherInfo As String = "") As Integer

        objEx = ex
        iRetryCount = iCount
        sActiveControl = sActiveCtl
        Me.sOtherInfo = sOtherInfo
        ' Form Load runs inside this call, so every field above must already be set here.
        Me.ShowDialog()

        Return iReturnCode
    End Function

    ''' <summary>
    ''' Walks only the direct children of ctl, with no recursion. A button inside a panel or group
    ''' box gets no hover handlers. Each wired button shows its Tag text in the status bar while the
    ''' mouse is over it.
    ''' </summary>
    Private Sub SetButtonHoverHandlers(ByVal ctl As Control)
        Dim ctlControl As Control
        For Each ctlControl In ctl.Controls
            If TypeOf ctlControl Is Button Then
                AddHandler ctlControl.MouseEnter, AddressOf ButtonHandler_MouseEnter
                AddHandler ctlControl.MouseLeave, AddressOf ButtonHandler_MouseLeave
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sender is cast to Control, not Button, because only ForeColor, BackColor and Tag are
    ''' needed. Leaving the button resets the colour to Silver and clears the status text.
    ''' </summary>
    Private Sub ButtonHandler_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = Color.LightSeaGreen
        StatBarErrorHandler.Text = btn.Tag
        btn = Nothing
    End Sub

    Private Sub ButtonHandler_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Control = CType(sender, Control)
        btn.ForeColor = Color.Black
        btn.BackColor = Color.Silver
        StatBarErrorHandler.Text = ""
        btn = Nothing
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is bound to cmdContinue. It sets return code 0, telling the
    ''' caller to go on without retrying.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click

        iReturnCode = 0
        Me.Close()

    End Sub

    ''' <summary>
    ''' Return code 1 tells the caller to repeat the operation that failed.
    ''' </summary>
    Private Sub cmdRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetry.Click

        iReturnCode = 1
        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the problem report. The registration block runs first on every platform, because both
    ''' the e-mail body and GetErrorHTML read the fields it fills.
    ''' </summary>
    Private Sub cmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReport.Click

        Dim sTo As String
        Dim sSubject As String
        Dim sBody As String
        Dim sProdInfo As String
        Dim sErrInfo As String
        Dim sEnvInfo As String
        Dim sPhysMemInfo As String
        Dim sFreeMemInfo As String
        Dim sDiskInfo As String
        Dim sTaskInfoFmt As String
        Dim sTaskInfoDta As String
        Dim sWorkingProg As String

        Cursor = Cursors.WaitCursor

        ' Only the first Register row is used. Prefixing "" turns a null column into an empty
        ' string, so the Len tests treat missing and blank values alike. With no rows, all fields
        ' keep their "Not Registered" defaults.
        If SharedState.SessionDataSet.Tables("Register").Rows.Count > 0 Then
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("UserType")) > 0 Then
                sUserType = "" & SharedState.SessionDataSet.Tables("Register").Rows(0)("UserType")
            End If
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName")) > 0 Then
                sFirstName = "" & SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName")
            End If
            ' Builds the full name. FirstName "Ann" with LastName "Lee" gives "Ann Lee". An empty
            ' FirstName with LastName "Lee" gives "Lee", dropping the default. An empty LastName
            ' leaves the first name, or "Not Registered".
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("LastName")) > 0 Then
                If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("FirstName")) > 0 Then
                    sFirstName = sFirstName & " "
                Else
                    sFirstName = ""
                End If
                sFirstName = sFirstName & SharedState.SessionDataSet.Tables("Register").Rows(0)("LastName")
            End If
            ' Unlike the other fields, an empty company name becomes "Unspecified" instead of
            ' keeping the default. The assignments without "" are reached only after the Len test
            ' shows a non-empty value.
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("CompanyName")) > 0 Then
                sCompanyName = SharedState.SessionDataSet.Tables("Register").Rows(0)("CompanyName")
            Else
                sCompanyName = "Unspecified"
            End If
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("EmailAddress")) > 0 Then
                sEmailAddress = "" & SharedState.SessionDataSet.Tables("Register").Rows(0)("EmailAddress")
            End If
            If Len("" & SharedState.SessionDataSet.Tables("Register").Rows(0)("RegisterDate")) > 0 Then
                sRegisterDate = SharedState.SessionDataSet.Tables("Register").Rows(0)("RegisterDate")
            End If
        End If

        ' Compares the PlatformID name as text. Only Win32NT takes the SMTP path; any other
        ' platform writes the HTML report and opens it in a browser.
        If Environment.OSVersion.Platform.ToString() <> "Win32NT" Then
            iReturnCode = 2
            iReturnCode = 1
            OpenReportInBrowser()
        Else
            ' The SMTP server (SmtpServer) and the sender address (SmtpEmailAddress) are both
            ' required. If either is missing, the process ends at once. The only exception is
            ' while a backup is running: then the cursor is restored and the dialog stays
            ' open.
            If Len(AppSettings.SmtpServer) = 0 Or Len(AppSettings.SmtpEmailAddress) = 0 Then
                ' After the message, the process ends at once unless a backup is running. Clearing
                ' the tray icon first removes it from the notification area before End stops
                ' everything.
                MsgBox("You have not specified your ISP's SMTP Server and your Email Address," & vbCrLf & "Go to the Options->Preferences tab and configure this option the next time you start " & AppSettings.SettingText01)
                If Not SharedState.IsBackupRunning Then
                    SharedWindowRegistry.MainWindow().TrayIcon.Icon = Nothing
                    End
                Else
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If

            ' The recipient, subject and product lines all come from numbered AppSettings text
            ' values. The sender address and SMTP server are used only further down.
            sTo = AppSettings.SettingText13
            sSubject = AppSettings.SettingText01 & " Bug Report"
            sBody = "Problem Report for: " & AppSettings.SettingText01 & vbCrLf & vbCrLf
            ' Evaluation days remaining is 31 minus the number of EvalDates rows. For example, 5
            ' rows give 26, and more than 31 rows give a negative number.
            sProdInfo = "Product Information" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "Product Name: " & AppSettings.SettingText01 & vbCrLf &
                    "Product Edition: " & AppSettings.SettingText03 & vbCrLf &
                    "Product Version: " & AppSettings.SettingText04 & vbCrLf &
                    "Product Build Date: " & AppSettings.SettingText16 & vbCrLf &
                    "Internal Build: " & AppSettings.SettingText14 & vbCrLf &
                    "Executable Name: " & AppSettings.ErrorReportInfo.ExecutableName & vbCrLf &
                    "Executable Build: " & AppSettings.ErrorReportInfo.ExecutableBuild & vbCrLf &
                    "Executable Version Stamp: " & AppSettings.SettingText02 & vbCrLf &
                    "Registered User Type: " & sUserType & vbCrLf &
                    "Registered User Name: " & sFirstName & vbCrLf &
                    "Registered Company Name: " & sCompanyName & vbCrLf &
                    "Registered User Email: " & sEmailAddress & vbCrLf &
                    "Registration Date: " & sRegisterDate & vbCrLf &
                    "Evaluation Days Remaining: " & 31 - SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count & vbCrLf
            sBody = sBody & sProdInfo & vbCrLf

            ' These values come from the snapshot taken in Form Load, not from objEx, so they show
            ' the error as it stood when the form opened.
            sErrInfo = "Error Information" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "Error Date/Time: " & AppSettings.ErrorReportInfo.ErrorDate.ToShortDateString & ", " & AppSettings.ErrorReportInfo.ErrorTime.ToShortTimeString() & vbCrLf &
                    "Error Message: " & AppSettings.ErrorReportInfo.ErrorMessage & vbCrLf &
                    "Error Source: " & AppSettings.ErrorReportInfo.ErrorSource & vbCrLf &
                    "Stack Trace: " & AppSettings.ErrorReportInfo.ErrorStackTrace & vbCrLf
            sBody = sBody & sErrInfo & vbCrLf

            sEnvInfo = "Environment Information" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf &
                    "Environment Information:" & vbCrLf &
                    "Machine Name: " & System.Environment.MachineName & vbCrLf &
                    "Domain Name: " & System.Environment.UserDomainName & vbCrLf &
                    "User Name: " & System.Environment.UserName & vbCrLf &
                    "Current Directory: " & System.Environment.CurrentDirectory & vbCrLf &
                    "Screen Size: " & System.Windows.Forms.SystemInformation.PrimaryMonitorSize.ToString() & vbCrLf &
                    "Network: " & System.Windows.Forms.SystemInformation.Network.ToString() & vbCrLf &
                    "Command Line: " & System.Environment.CommandLine & vbCrLf &
                    "OS Version: " & System.Environment.OSVersion.ToString & vbCrLf &
                    "CLR Version: " & System.Environment.Version.ToString() & vbCrLf
            ' One WMI searcher is reused for three queries by swapping the query string. It is
            ' disposed once, after the disk query.
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher()
            Dim query As SelectQuery = New SelectQuery()
            Dim oReturn As ManagementObject
            Dim lBytes As Long
            Dim iCtr As Integer
            query.QueryString = "SELECT * FROM Win32_ComputerSystem"
            searcher.Query = query
            For Each oReturn In searcher.Get()
                ' Memory lines are numbered from 1 per returned instance, for example "Physical
                ' Memory1: 8,388,608K". The string starts as Nothing, which concatenation treats
                ' as empty.
                lBytes = Long.Parse(oReturn.Item("TotalPhysicalMemory").ToString())
                sPhysMemInfo = sPhysMemInfo & "Physical Memory" & CStr(iCtr + 1) & ": " & SprintfLng(lBytes) & vbCrLf
                iCtr = iCtr + 1
            Next
            sEnvInfo = sEnvInfo & sPhysMemInfo
            query.QueryString = "SELECT * FROM Win32_OperatingSystem"
            searcher.Query = query
            iCtr = 0
            For Each oReturn In searcher.Get()
                ' WMI reports FreePhysicalMemory in kilobytes, so it is scaled to bytes here
                ' because SprintfLng divides by 1024 again. For example, 2,097,152 becomes
                ' 2,147,483,648 bytes and shows as "2,097,152K".
                lBytes = Long.Parse(oReturn.Item("FreePhysicalMemory").ToString()) * 1024
                sFreeMemInfo = sFreeMemInfo & "Free Memory" & CStr(iCtr + 1) & ": " & SprintfLng(lBytes) & vbCrLf
                iCtr = iCtr + 1
            Next
            ' Environment.WorkingSet is the physical memory mapped to this process, in bytes. It
            ' is added without a trailing line break; the one after sEnvInfo supplies it.
            sFreeMemInfo = sFreeMemInfo & "Memory Mapped: " & SprintfLng(Environment.WorkingSet)
            sEnvInfo = sEnvInfo & sFreeMemInfo

            sBody = sBody & sEnvInfo & vbCrLf

            ' The current process's own memory and timing figures are appended after the
            ' environment block, without a section header.
            Dim pCurrProc As Process = Process.GetCurrentProcess()
            With pCurrProc
                sWorkingProg = sWorkingProg & "Memory Used: " & SprintfLng(.WorkingSet) & vbCrLf
                sWorkingProg = sWorkingProg & "Virtual Memory Used: " & SprintfLng(.VirtualMemorySize) & vbCrLf
                sWorkingProg = sWorkingProg & "Virtual Memory Peak: " & SprintfLng(.PeakVirtualMemorySize) & vbCrLf
                sWorkingProg = sWorkingProg & "Start Time: " & .StartTime.ToLongTimeString() & vbCrLf
                sWorkingProg = sWorkingProg & "Processor Time: " & .TotalProcessorTime.ToString()
            End With
            sWorkingProg = sWorkingProg & vbCrLf
            sBody = sBody & sWorkingProg

            'Get logical drive info:
            query.QueryString = "Select Name, Size, FreeSpace from Win32_LogicalDisk where DriveType=3"
            ' DriveType=3 limits the query to local fixed disks.
            searcher.Query = query
            iCtr = 0
            For Each oReturn In searcher.Get()
                lBytes = Long.Parse(oReturn.Item("Size").ToString())
                sTaskInfoDta = oReturn.Item("Name") & " Size = " & SprintfLng(lBytes)
                lBytes = Long.Parse(oReturn.Item("FreeSpace").ToString())
                sTaskInfoDta = sTaskInfoDta & ", Free Space = " & SprintfLng(lBytes)
                ' The disk number and drive name run together, so a line reads like "Disk1C: Size
                ' = 488,281,250K, Free Space = ...".
                sDiskInfo = sDiskInfo & "Disk" & CStr(iCtr + 1) & sTaskInfoDta & vbCrLf
                iCtr = iCtr + 1
            Next
            sBody = sBody & sDiskInfo & vbCrLf

            ' query and searcher are not used again in this handler once the disks are listed.
            query = Nothing
            searcher.Dispose()
            searcher = Nothing

            ' Lists every process with its ID and working set, followed by the sum of all working
            ' sets.
            sTaskInfoFmt = "Running Tasks Information" & vbCrLf &
                    "--------------------------------------------------" & vbCrLf
            Dim iMaxWorkingSet As Integer
            Dim sMaxTsk As String
            Dim pRunningProcess As Process
            Dim lMemTotal As Long

            lMemTotal = 0
            iMaxWorkingSet = 0
            iCtr = 0
            ' Refresh re-reads each process's figures before they are used. The loop also keeps
            ' the name of the process with the largest working set, using a strict greater-than so
            ' that on a tie the first one seen is kept.
            For Each pRunningProcess In Process.GetProcesses()
                pRunningProcess.Refresh()
                sTaskInfoDta = " ID#: " & pRunningProcess.Id.ToString() & ", Memory: " & SprintfLng(pRunningProcess.WorkingSet)
                sTaskInfoFmt = sTaskInfoFmt & pRunningProcess.ProcessName & sTaskInfoDta & vbCrLf
                iCtr = iCtr + 1
                If pRunningProcess.WorkingSet > iMaxWorkingSet Then
                    iMaxWorkingSet = pRunningProcess.WorkingSet
                    sMaxTsk = pRunningProcess.ProcessName
                End If
                lMemTotal = lMemTotal + pRunningProcess.WorkingSet
            Next
            sTaskInfoFmt = sTaskInfoFmt & "-----------------------------------" & vbCrLf
            sTaskInfoFmt = sTaskInfoFmt & "Total Memory: " & SprintfLng(lMemTotal) & vbCrLf
            sBody = sBody & sTaskInfoFmt & vbCrLf & "End of Problem Report" & vbCrLf

            ' Sends through System.Web.Mail as plain text. SmtpServer is a shared static setting,
            ' so it is assigned just before Send.
            Dim msg As MailMessage = New MailMessage()
            msg.From = AppSettings.SmtpEmailAddress
            msg.To = sTo
            msg.Subject = sSubject
            msg.BodyFormat = MailFormat.Text
            msg.Body = sBody

            SmtpMail.SmtpServer = AppSettings.SmtpServer

            ' A send failure only shows the exception message. The code after it runs either way,
            ' so a failed send ends the process just like a successful one.
            Try
                SmtpMail.Send(msg)
                MsgBox("A Bug Report was Emailed to " & AppSettings.SettingText01 & " Support.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' Unless a backup is running, the process ends here. During a backup the dialog closes
            ' instead, and ShowError returns 1.
            If Not SharedState.IsBackupRunning Then
                SharedWindowRegistry.MainWindow().TrayIcon.Icon = Nothing
                End
            End If

            iReturnCode = 2
            iReturnCode = 1
        End If

        Me.Cursor = Cursors.Arrow

        Me.Close()

    End Sub

    ''' <summary>
    ''' Percent-encodes only space, CR, LF and "&amp;", and copies every other character unchanged.
    ''' For example, "a b&amp;c" becomes "a%20b%26c". An empty input never enters the loop, so the
    ''' result is Nothing rather than "".
    ''' </summary>
    Public Function EncodeForUrl(ByVal strString As String) As String
        Dim intIndex As Integer
        Dim strTemp As String

        For intIndex = 1 To Len(strString)
            If Mid(strString, intIndex, 1) = " " Then
                strTemp = strTemp & "%20"
            ElseIf Mid(strString, intIndex, 1) = vbCr Then
                strTemp = strTemp & "%0D"
            ElseIf Mid(strString, intIndex, 1) = vbLf Then
                strTemp = strTemp & "%0A"
            ElseIf Mid(strString, intIndex, 1) = "&" Then
                strTemp = strTemp & "%26"
            Else
                strTemp = strTemp & Mid(strString, intIndex, 1)
            End If
        Next

        EncodeForUrl = strTemp
    End Function

    ''' <summary>
    ''' Shows a fixed explanation and leaves the dialog open, with the return code unchanged.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        sMessage = "An Error has been detected in the application." &
                    vbCrLf &
                    "You can either Abort the Application or " &
                    vbCrLf &
                    "Retry the process that caused the Error to occure."

        MessageBox.Show(sMessage, "Error Help", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Ends the whole process without returning to the caller, clearing the tray icon first so it
    ''' does not remain in the notification area.
    ''' </summary>
    Private Sub cmdQuitProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuitProgram.Click
        SharedWindowRegistry.MainWindow().TrayIcon.Icon = Nothing
        End
    End Sub

    ''' <summary>
    ''' Breaks into an attached debugger, then closes with code 1 so the caller retries the failed
    ''' step. The step can then be traced.
    ''' </summary>
    Private Sub cmdDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDebug.Click
        Debugger.Break()
        iReturnCode = 1
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the HTML report to ErrorRpt.htm beside the executable, replacing any earlier file,
    ''' then opens it with the browser registered under App Paths.
    ''' </summary>
    Public Sub OpenReportInBrowser()
        Dim ErrReptName As String
        Dim strExplorerLoc As String
        Dim sw As StreamWriter

        'Create file
        ErrReptName = (Path.GetDirectoryName(Application.ExecutablePath) & "\" & "ErrorRpt.htm")
        ' GetErrorHTML runs here, reading the registration fields that cmdReport_Click set before
        ' calling this method.
        sw = New StreamWriter(ErrReptName)
        sw.WriteLine(GetErrorHTML)
        sw.Flush()
        sw.Close()

        ' An empty result means the App Paths entry was missing or unreadable, because
        ' FindExecutablePath returns "" in both cases.
        strExplorerLoc = FindExecutablePath("IExplore.exe")
        If strExplorerLoc.Length > 0 Then
            ' This local shadows the form field, so the Shell result never changes what ShowError
            ' returns. With Wait set to True and a timeout of -1, the call blocks until the
            ' browser process exits.
            Dim iReturnCode As Int64
            iReturnCode = Shell(strExplorerLoc & " """ & ErrReptName & """", AppWinStyle.NormalFocus, True, -1)
        Else
            MessageBox.Show("Internet Explorer Not Found - No Report Possible", "Error Help", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Builds the HTML report in three sections: program information, environment information and
    ''' product information. Each section is a black title bar followed by a two-column table made
    ''' by RenderTable from a NameValueCollection that is refilled for each section.
    ''' </summary>
    Private Function GetErrorHTML() As String

        ' Resume Next makes any failing statement be skipped, so a report is still produced when
        ' some figure or exception property cannot be read.
        On Error Resume Next

        Dim iMaxWorkingSet As Integer
        Dim iCtr As Integer = 0
        Dim iErrType As Integer
        Dim lBytes As Long
        Dim nvaCollect As New Specialized.NameValueCollection
        Dim pRunningProcess As Process
        Dim sErrClassName As String
        Dim sExePath As String
        Dim sReport As String
        Dim sDiskInfo As String
        Dim sErrorFile As String

        sExePath = System.Windows.Forms.Application.ExecutablePath
        ' The exception kind is chosen by the ending of the full type name. For example,
        ' "System.Data.SqlClient.SqlException" ends with "SqlException" and gives type 1. An
        ' unrecognised type stays 0 and gets the general Message and Source rows.
        sErrClassName = objEx.GetType().ToString()
        iErrType = 0
        sErrorFile = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\ErrorRpt.htm"

        'Determine Exception type
        If sErrClassName.EndsWith("SqlException") Then
            iErrType = 1
        ElseIf sErrClassName.EndsWith("OleDbException") Then
            iErrType = 2
        ElseIf sErrClassName.EndsWith("OracleException") Then
            iErrType = 3
        End If

        Dim strProblemApp As String = "mineVan.Net"
        Dim strExe As String = System.IO.Path.GetFileName(sExePath)
        Dim strVersionStamp As String = Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & _
      Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & _
      Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart & " - " & _
      Format(FileDateTime(sExePath), "")

        ' Falls back to the executable's file name when the display name is empty.
        If strProblemApp.Length = 0 Then
            strProblemApp = strExe
        End If

        ' The page has no html or body wrapper. It is a run of paragraphs and tables that browsers
        ' render as a fragment.
        sReport = sReport & "<p align=""center""><font face=""Arial"" size=""4"" color=""red"">Problem Report</font><br>"
        sReport = sReport & "<font face=""Arial"" size=""4"" color=""black"">For: " & strProblemApp & "</font></p>"
        sReport = sReport & _
                  "<p align=""Left""><font face=""Arial"" size=""2"" color=""Blue"">Please use the Browser's Email 'Send Page' function to send this report to errorreport@product.example</font></p>"
        sReport = sReport & _
                  "<p align=""Left""><font face=""Arial"" size=""2"" color=""Blue"">If using Microsoft Internet Explorer select: 'Tools-->Mail and News-->Send Page' from the pull-down menu</font></p>"
        sReport = sReport & "<table border=""0"" width=""100%"" cellpadding=""1"" cellspacing=""0""> "
        sReport = sReport & "<tr>"
        sReport = sReport & "<td bgcolor=""black"" colspan=""2"">"
        sReport = sReport & "<p align=""center""><font face=""Arial"" color=""white""><b>Program Related Information</b></font></p>"
        sReport = sReport & "</td>"
        sReport = sReport & "</tr>"
        sReport = sReport & "</table>"

        sReport = sReport & "<table border=""0"" cellpadding=""0"" cellspacing=""1"" width=""100%"">"
        sReport = sReport & "<tr>"
        sReport = sReport & "<td width=""33%"" bgcolor=""#C0C0C0""><b>User:</b> " & System.Environment.UserName.ToUpper & "</td>"
        sReport = sReport & "<td width=""34%"" bgcolor=""#C0C0C0""><p align=""center""><b>Machine:</b> " & System.Environment.MachineName.ToLower & "</p></td>"
        sReport = sReport & "<td width=""33%"" bgcolor=""#C0C0C0""><p align=""right""><b>Date:</b> " & Now & "</p></td>"
        sReport = sReport & "</tr>"
        sReport = sReport & "</table>"

        ' NameValueCollection joins values added under an existing key with commas. That is why
        ' the repeated rows here get numbered key prefixes such as "1-SQL Server".
        With nvaCollect
            .Add("Program Name", strExe)
            .Add("Program Version", strVersionStamp)
            ' SqlException and OleDbException both expose an Errors collection, which is read
            ' late-bound through objEx. Each error adds a numbered group ending in an empty "End
            ' Group" marker row. An empty collection makes the upper bound -1, so no rows are
            ' added.
            If iErrType = 1 Then
                'Sql Server
                'Cycle thu the Errors Collection showing each Sql Server exception
                For iCtr = 0 To CInt(objEx.Errors.Count - 1)
                    .Add(CStr(iCtr + 1) & "-SQL Server", objEx.Errors(iCtr).Server.ToString())
                    .Add(CStr(iCtr + 1) & "-SQL Message", EncodeHTML(objEx.Errors(iCtr).Message))
                    .Add(CStr(iCtr + 1) & "-SQL Source", objEx.Errors(iCtr).Source)
                    .Add(CStr(iCtr + 1) & "-SQL Err Number", objEx.Errors(iCtr).Number.ToString())
                    .Add(CStr(iCtr + 1) & "-SQL Err State", objEx.Errors(iCtr).State.ToString())
                    .Add(CStr(iCtr + 1) & "-SQL Err Class", objEx.Errors(iCtr).Class.ToString())
                    .Add(CStr(iCtr + 1) & "-SQL Procedure", objEx.Errors(iCtr).Procedure.ToString())
                    .Add(CStr(iCtr + 1) & "-SQL LineNumber", objEx.Errors(iCtr).LineNumber.ToString())
                    .Add(CStr(iCtr + 1) & "-<----End Group---->", "")
                Next
            ElseIf iErrType = 2 Then
                'OleDb Exception
                'Cycle thu the Errors Collection showing each OleDb error
                For iCtr = 0 To CInt(objEx.Errors.Count - 1)
                    .Add(CStr(iCtr + 1) & "-OleDB Message", EncodeHTML(objEx.Errors(iCtr).Message))
                    .Add(CStr(iCtr + 1) & "-OleDB Source", objEx.Errors(iCtr).Source)
                    .Add(CStr(iCtr + 1) & "-OleDB NativeError", objEx.Errors(iCtr).NativeError.ToString())
                    .Add(CStr(iCtr + 1) & "-OleDB State", objEx.Errors(iCtr).SQLState.ToString)
                    .Add(CStr(iCtr + 1) & "-<----End Group---->", "")
                Next
            Else
                'General Exception
                .Add("Error Message", EncodeHTML(objEx.Message))
                ' Only the general branch encodes just the message. Source and the other plain
                ' values go into the table as they are.
                .Add("Error Source", objEx.Source)
            End If

            ' ShowError defaults both optional values to "", so these rows appear only when the
            ' caller supplied text.
            If sActiveControl.Length > 0 Then
                .Add("Active Control", sActiveControl)
            End If
            If sOtherInfo.Length > 0 Then
                .Add("Note", sOtherInfo)
            End If

            'Cycle throu to show the error stack
            .Add("------Stack Dump-------", "Last to First Sequence - includes Inner Exceptions")
            ' Walks the InnerException chain from the outermost exception inward. An exception
            ' with one inner exception produces key groups 1-… for the outer one and 2-… for the
            ' inner one.
            iCtr = 0
            Dim tmpException As Exception = objEx
            Do Until tmpException Is Nothing
                .Add(CStr(iCtr + 1) & "-Error Message", EncodeHTML(tmpException.Message))
                .Add(CStr(iCtr + 1) & "-Error Source", tmpException.Source)
                .Add(CStr(iCtr + 1) & "-Error Full Name", tmpException.GetType().FullName)
                .Add(CStr(iCtr + 1) & "-TargetSite", EncodeHTML(tmpException.TargetSite.ToString()))
                .Add(CStr(iCtr + 1) & "-StackTrace", EncodeHTML(tmpException.StackTrace.ToString()))

                'walk to the next level
                tmpException = tmpException.InnerException
                iCtr = iCtr + 1
            Loop

        End With
        ' The first table has no highlight key, so every row is drawn in black.
        sReport = sReport & RenderTable(nvaCollect)

        sReport = sReport & "<table border=""0"" width=""100%"" cellpadding=""1"" cellspacing=""0""> "
        sReport = sReport & "<tr>"
        sReport = sReport & "<td bgcolor=""Black"" colspan=""2"">"
        sReport = sReport & "<p align=""center""><b><font face=""Arial"" color=""white"">Environment Related Information</font></b></p> "
        sReport = sReport & "</td> "
        sReport = sReport & "</tr> "
        sReport = sReport & "</table> "
        ' The same collection is cleared and reused for the environment section.
        nvaCollect.Clear()

        'get environment info
        With nvaCollect
            .Add("Machine Name", System.Environment.MachineName)
            .Add("Domain Name", System.Environment.UserDomainName)
            .Add("User Name", System.Environment.UserName)
            .Add("Current Directory", System.Environment.CurrentDirectory)
            .Add("Screen Size", System.Windows.Forms.SystemInformation.PrimaryMonitorSize.ToString())
            .Add("Network", System.Windows.Forms.SystemInformation.Network.ToString())
            .Add("Command Line ", System.Environment.CommandLine)
            .Add("OS Version", System.Environment.OSVersion.ToString())
            .Add("CLR Version", System.Environment.Version.ToString())
        End With

        ' The same WMI queries as the e-mail report, but each figure becomes its own table row
        ' instead of a text line.
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher()
        Dim query As SelectQuery = New SelectQuery()
        Dim oReturn As ManagementObject

        'Get physical memory on the machine
        query.QueryString = "SELECT * FROM Win32_ComputerSystem"
        searcher.Query = query
        iCtr = 0
        For Each oReturn In searcher.Get()
            lBytes = Long.Parse(oReturn.Item("TotalPhysicalMemory").ToString())
            nvaCollect.Add("Physical Memory" & CStr(iCtr + 1), SprintfLng(lBytes))
            iCtr = iCtr + 1
        Next

        'Get available physical memory
        query.QueryString = "SELECT * FROM Win32_OperatingSystem"
        searcher.Query = query
        iCtr = 0
        For Each oReturn In searcher.Get()
            ' Kilobytes from WMI are converted to bytes so that SprintfLng shows them in K,
            ' matching the e-mail report.
            lBytes = Long.Parse(oReturn.Item("FreePhysicalMemory").ToString()) * 1024
            nvaCollect.Add("Free Memory" & CStr(iCtr + 1), SprintfLng(lBytes))
            iCtr = iCtr + 1
        Next

        With nvaCollect
            .Add("Memory Mapped", SprintfLng(System.Environment.WorkingSet))
        End With

        'Get current process memory etc.
        Dim pCurrProc As Process = Process.GetCurrentProcess()
        With pCurrProc
            nvaCollect.Add("Memory Used", SprintfLng(.WorkingSet))
            nvaCollect.Add("Virtual Memory Used", SprintfLng(.VirtualMemorySize))
            nvaCollect.Add("Virtual Memory Peak", SprintfLng(.PeakVirtualMemorySize))
            nvaCollect.Add("Start Time", .StartTime.ToLongTimeString())
            nvaCollect.Add("Processor Time", .TotalProcessorTime.ToString())
        End With

        'Get logical drive info:
        query.QueryString = "Select Name, Size, FreeSpace from Win32_LogicalDisk where DriveType=3"
        searcher.Query = query
        iCtr = 0
        ' Each fixed disk becomes a row keyed "Disk1", "Disk2" and so on, with the drive name at
        ' the start of the value, for example "C: Size = ..., Free Space = ...".
        For Each oReturn In searcher.Get()
            lBytes = Long.Parse(oReturn.Item("Size").ToString())
            sDiskInfo = oReturn.Item("Name") & " Size = " & SprintfLng(lBytes)
            lBytes = Long.Parse(oReturn.Item("FreeSpace").ToString())
            sDiskInfo = sDiskInfo & ", Free Space = " & SprintfLng(lBytes)
            nvaCollect.Add("Disk" & CStr(iCtr + 1), sDiskInfo)
            iCtr = iCtr + 1
        Next

        'wrap up and clean house
        query = Nothing
        ' query and searcher are not used again after the disk rows.
        searcher.Dispose()
        searcher = Nothing

        ' A separator row with an empty value marks the start of the process list.
        nvaCollect.Add("----Running Tasks-----", "")

        'Cycle thru running tasks and add the info
        Dim iMemTotal As Long = 0
        Dim sMaxTask As String
        iMaxWorkingSet = 0
        iCtr = 0

        Dim sRunningProcess As String
        For Each pRunningProcess In Process.GetProcesses()
            pRunningProcess.Refresh()
            sRunningProcess = " ID#: " & pRunningProcess.Id.ToString() & _
            ", Memory: " & SprintfLng(pRunningProcess.WorkingSet)

            ' Process names are used as keys. Several processes with the same name share one row,
            ' and their ID and memory texts are joined with commas.
            nvaCollect.Add(pRunningProcess.ProcessName, sRunningProcess)
            iCtr = iCtr + 1

            ' Ties keep the first process seen. Because highlighting matches on the name key, the
            ' whole merged row for that name turns red.
            If pRunningProcess.WorkingSet > iMaxWorkingSet Then
                iMaxWorkingSet = pRunningProcess.WorkingSet
                sMaxTask = pRunningProcess.ProcessName
            End If
            iMemTotal = iMemTotal + pRunningProcess.WorkingSet
        Next

        ' sMaxTask names the process with the largest working set. Passing it to RenderTable
        ' turns that row red.
        nvaCollect.Add("------Total Memory------", SprintfLng(iMemTotal) & " Note: Max Task is in Red*")

        ' Passing the name of the largest process makes RenderTable colour that row red and add
        ' "*" to its key.
        sReport = sReport & RenderTable(nvaCollect, sMaxTask)

        sReport = sReport & "<table border=""0"" width=""100%"" cellpadding=""1"" cellspacing=""0""> "
        sReport = sReport & "<tr>"
        sReport = sReport & "<td bgcolor=""Black"" colspan=""2"">"
        sReport = sReport & "<p align=""center""><b><font face=""Arial"" color=""white"">Product Related Information</font></b></p> "
        sReport = sReport & "</td> "
        sReport = sReport & "</tr> "
        sReport = sReport & "</table> "
        nvaCollect.Clear()

        ' Product rows mirror the Product Information block of the e-mail report, including the
        ' same registration fields and evaluation-day count.
        With nvaCollect
            .Add("Product Name", AppSettings.SettingText01)
            .Add("Product Edition", AppSettings.SettingText03)
            .Add("Product Version", AppSettings.SettingText04)
            .Add("Product Build Date", AppSettings.SettingText16)
            .Add("Internal Build", AppSettings.SettingText14)
            .Add("Executable Name", AppSettings.ErrorReportInfo.ExecutableName)
            .Add("Executable Build", AppSettings.ErrorReportInfo.ExecutableBuild)
            .Add("Executable Version Stamp", AppSettings.SettingText02)
            .Add("Registered User Type", sUserType)
            .Add("Registered User Name", sFirstName)
            .Add("Registered Company Name", sCompanyName)
            .Add("Registered User Email", sEmailAddress)
            .Add("Registration Date", sRegisterDate)
            .Add("Evaluation Days Remaining", 31 - SharedState.HistoryDataSet.Tables("EvalDates").Rows.Count)
        End With

        ' The collection is emptied and released after the last table is appended.
        sReport = sReport & RenderTable(nvaCollect)
        nvaCollect.Clear()
        nvaCollect = Nothing

        Return sReport

    End Function
    ''' <summary>
    ''' Returns an HTML table with a grey Name/Value header row and one row per key. The
    ''' &lt;!--VALUE--&gt; and &lt;!--COLOR--&gt; placeholders in two cell templates are replaced
    ''' for each row. Values are inserted as given, so callers encode any text that may hold markup.
    ''' </summary>
    Private Function RenderTable(ByVal nvCol As Specialized.NameValueCollection, Optional ByVal sHiliteKey As String = "") As String
        Dim iKey As Integer
        Dim sRowColor As String
        Dim sRed As String = "Color=""Red"""
        Dim sBlack As String = "Color=""Black"""
        Dim sAstrk As String = ""
        Dim sBuff As New StringBuilder(1000)
        ' The color placeholder sits inside the FONT tag, so the inserted Color="Red" or
        ' Color="Black" becomes an attribute of that tag.
        Dim sHTdFmt As String = "<TD Width=""20%""><FONT face=""Arial"" size=""2"" <!--COLOR--> ><!--VALUE--></FONT></TD>"
        Dim sDTdFmt As String = "<TD Width=""80%""><FONT face=""Arial"" size=""2"" <!--COLOR--> ><!--VALUE--></FONT></TD>"

        sBuff.Append( _
            "<TABLE width=""100%""> <TR bgcolor=""#C0C0C0"">" & sHTdFmt.Replace("<!--VALUE-->", " <B>Name</B>").Replace("<!--COLOR-->", sBlack) & " " & _
            sDTdFmt.Replace("<!--VALUE-->", " <B>Value</B>").Replace("<!--COLOR-->", sBlack) & "</TR> ")

        ' An empty collection is replaced by a single "N/A" row, so the table never has only a
        ' header. Because the parameter is ByVal, the caller's collection is not affected.
        If nvCol.Count <= 0 Then
            nvCol = New Specialized.NameValueCollection
            nvCol.Add("N/A", "")
        End If

        For iKey = 0 To nvCol.Count - 1

            ' A key that equals sHiliteKey is drawn in red with "*" after it. Every other row is
            ' black.
            If sHiliteKey = nvCol.Keys(iKey) Then
                sRowColor = sRed
                sAstrk = "*"
            Else
                sRowColor = sBlack
                sAstrk = ""
            End If

            ' nvCol(iKey) returns all values stored under that key, joined with commas.
            sBuff.Append( _
                "<TR valign=""top"" bgcolor=""#EEEEEE"">" & sHTdFmt.Replace("<!--VALUE-->", nvCol.Keys(iKey) & sAstrk).Replace("<!--COLOR-->", sRowColor) & " " & _
                sDTdFmt.Replace("<!--VALUE-->", nvCol(iKey)).Replace("<!--COLOR-->", sRowColor) & "</TR> ")
        Next
        sBuff.Append("</TABLE>")
        RenderTable = sBuff.ToString

        sBuff = Nothing
    End Function

    ''' <summary>
    ''' Reads the default value of the App Paths registry key for the given executable name. When
    ''' the key is missing, OpenSubKey returns Nothing and the GetValue call throws, so the Catch
    ''' returns "". Finally closes the key whenever it was opened.
    ''' </summary>
    Public Function FindExecutablePath(ByVal sExeName As String) As String
        Dim objRegKey As Microsoft.Win32.RegistryKey
        Try
            objRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\" & sExeName)
            FindExecutablePath = objRegKey.GetValue("")
        Catch excep As Exception
            FindExecutablePath = ""
        Finally
            If Not objRegKey Is Nothing Then
                objRegKey.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Escapes &amp;, &lt; and &gt; for HTML and turns line-break pairs into &lt;BR&gt;. For
    ''' example, "a&lt;b &amp; c" becomes "a&amp;lt;b &amp;amp; c". An empty string returns at once.
    ''' </summary>
    Private Function EncodeHTML(ByVal sStringInput As String) As String

        If sStringInput.Length = 0 Then Return ""

        Dim Rtn As String = sStringInput
        ' The ampersand must be replaced first. Otherwise the "&" in the "&lt;" and "&gt;"
        ' replacements would be escaped again into "&amp;lt;". A CRLF or LFCR pair becomes
        ' <BR>, but a lone LF or CR is left as it is.
        Dim sFindVals() As String = New String() {"&", "<", ">", "(\r\n)|(\n\r)"}
        ' The replacements are matched by position with the patterns above; each entry is used as
        ' a regular expression. Only "&", "<" and ">" are plain characters among them.
        Dim sRplcVals() As String = New String() {"&amp;", "&lt;", "&gt;", "<BR>"}

        Dim iCtr As Integer
        ' Each pass runs over the output of the one before, which is why the ampersand has to come
        ' first.
        For iCtr = 0 To UBound(sFindVals)
            Rtn = Regex.Replace(Rtn, sFindVals(iCtr), _
                                sRplcVals(iCtr), RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Next iCtr
        Return Rtn
    End Function

    ''' <summary>
    ''' Formats a byte count as whole kilobytes with group separators from the current culture,
    ''' followed by "K". For example, 1,536,000 becomes "1,500K", and 1,500 becomes "1K" because
    ''' 1.46 rounds to 1.
    ''' </summary>
    Private Function SprintfLng(ByVal lValue As Long) As String
        Dim dDecVal As Decimal
        Try
            ' The "/" operator yields a Double, which is then converted to Decimal. If that
            ' conversion fails, the result falls back to 0 and the text becomes "0K".
            dDecVal = CDec(lValue / 1024)
        Catch ex As Exception
            dDecVal = 0
        End Try
        SprintfLng = dDecVal.ToString("N0") & "K"
    End Function


End Class
