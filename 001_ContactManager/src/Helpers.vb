Option Explicit On
Option Infer Off

Imports System.Math
Imports System.Drawing.Image
Imports System.Management
Imports Microsoft.Win32
Imports System.Drawing.Imaging

Module Helpers

    ''' <summary>
    ''' Text seen on the previous AutoCompleteComboBox call, kept between keystrokes.
    ''' </summary>
    Private m_strComboText As String

    ''' <summary>
    ''' Doubling single quotes lets the text sit inside a quoted SQL literal. "[" becomes "[[]" so a
    ''' bracket matches literally in a LIKE pattern. Empty input returns "".
    ''' </summary>
    Public Function EscapeSqlLiteral(ByVal strInputStr As String) As String
        Dim strFixedStr As String

        If Len(strInputStr) = 0 Then
            EscapeSqlLiteral = ""
            Exit Function
        End If

        strFixedStr = Replace(strInputStr, "'", "''")
        strFixedStr = Replace(strFixedStr, "[", "[[]")

        EscapeSqlLiteral = strFixedStr
    End Function

    Public Function CheckAcrobatEulaStatus() As String

        Dim objReg As RegistryKey
        Dim strEULA As String
        Dim booHasAcrobat As Boolean
        Dim booEULA_Accepted As Boolean
        Dim iVersion As Long
        Dim l_iStartIndex As Long
        Dim l_iEndIndex As Long

        booHasAcrobat = False
        l_iStartIndex = 5
        l_iEndIndex = 9

        'Loop from 5 to 9 to capture versions 5.0 through 9.0
        For iVersion = l_iStartIndex To l_iEndIndex
            'Get the HKLM key
            objReg = Registry.LocalMachine
            'Drill down to the next level using RegistryKey.OpenSubKey
            objReg = objReg.OpenSubKey("SOFTWARE\\Adobe\Acrobat Reader\" & Format(iVersion, "0.0") & "\AdobeViewer")
            If Not objReg Is Nothing Then
                'At this point, we either know or suspect that the machine has Acrobat installed
                booHasAcrobat = True
                ' Every version from 5.0 to 9.0 is checked, and each key found overwrites the
                ' flag, so the highest installed version decides the EULA result.
                strEULA = CStr(objReg.GetValue("EULA"))   '0="Not Accepted", 1="Accepted"
                If Not strEULA Is Nothing Then
                    If strEULA = "1" Then
                        booEULA_Accepted = True
                    Else
                        booEULA_Accepted = False
                    End If
                Else
                    booEULA_Accepted = False
                End If
            End If
        Next

        If Not booHasAcrobat Then
            CheckAcrobatEulaStatus = "NO_ACROBAT"
        Else
            If booEULA_Accepted Then
                CheckAcrobatEulaStatus = "EULA_OK"
            Else
                CheckAcrobatEulaStatus = "EULA_NO"
            End If
        End If

    End Function

    Public Sub LoadCurrentUser()
        Dim drw() As DataRow
        Dim drUser As DataRow

        ReDim drw(0)

        drw = SharedState.ContactDataSet.Tables("Users").Select("UserName = '" & SharedState.LoginUserName & "'")

        If UBound(drw) > -1 Then
            drUser = drw(0)
        Else
            drUser = Nothing
        End If

        If Not (drUser Is Nothing) Then
            ' Any mismatch ends the application with End, and nothing after this line runs.
            If Not (SharedState.LoginPassword = drUser("UserPassword")) Then
                MsgBox("Please check the spelling of your Password in app.config and try again")
                End
            Else
                SharedState.BytesCopied = CLng(drUser("User_ID"))
                ' Prefixing "" turns a DBNull full name into an empty string.
                SharedState.CurrentUserFullName = "" & drUser("UserFullName")
                AppSettings.IsLoggedIn = True
            End If
        Else
            MsgBox("Please check the spelling of your User Name in app.config and try again")
            End
        End If

        Exit Sub

    End Sub

    Public Function CompactAndRepairDatabase(ByVal strDatabasePath As String, ByVal strDatabaseName As String, ByVal strUID As String, ByVal strPW As String) As Boolean
        '** Used to Compact and Repair the database.

        Dim pobjJet As New JRO.JetEngine
        Dim pstrOriginal As String
        Dim pstrCompacted As String

        pstrOriginal = strDatabasePath & "\" & strDatabaseName
        pstrCompacted = strDatabasePath & "\" & "Compacted_" & strDatabaseName

        Try
            'Delete the backup of the database
            Try
                Kill(strDatabasePath & "\Backup_" & strDatabaseName)
            Catch ex As Exception 'This fails if the Backup_Database.mdb doesn't exist
            End Try

            FileCopy(pstrOriginal, strDatabasePath & "\Backup_" & strDatabaseName)
            ' Compacting writes into the separate Compacted_ file, so the original and its backup
            ' stay untouched until the compact has succeeded. strUID and strPW are appended
            ' straight after "Engine Type=5", so each must bring its own leading ";" and key name.
            pobjJet.CompactDatabase( _
                "Provider=" & AppSettings.DbProvider & ";Data Source=" & pstrOriginal & ";Jet OLEDB:Engine Type=5" & strUID & strPW, _
                "Provider=" & AppSettings.DbProvider & ";Data Source=" & pstrCompacted & ";Jet OLEDB:Engine Type=5" & strUID & strPW)

            ' The original is deleted only after both the backup copy and the compacted file
            ' exist, and Rename needs the target name free, so these steps must stay in this
            ' order.
            Kill(pstrOriginal)

            Rename(pstrCompacted, pstrOriginal)

            CompactAndRepairDatabase = True

        Catch ex As Exception
            MsgBox("Database Compact and Repair Failed." & vbNewLine & ex.Message)

            ' Any failure ends the application, either after restoring the backup or after the
            ' roll-back itself fails, so the function only ever returns True.
            Try
                'Roll back - Delete what was created and restore the backup
                Kill(pstrCompacted)
                FileCopy(strDatabasePath & "\Backup_" & strDatabaseName, pstrOriginal)
                MsgBox("Last good copy of the database was restored." & vbNewLine & "You need to re-start " & AppSettings.SettingText01)
                SharedWindowRegistry.MainWindow.TrayIcon.Icon = Nothing
                End

            Catch ex2 As Exception
                MsgBox("Compact and Repair Roll-back failed!")
                MsgBox(AppSettings.SettingText01 & " will now shut down.")
                SharedWindowRegistry.MainWindow.TrayIcon.Icon = Nothing
                End
            End Try
        End Try

        Exit Function

    End Function

    Public Function IsValidAlphaString(ByVal strString As String, ByVal strExclusions As String) As Boolean
        '** Tests to see if a string contains any characters other than letters

        Dim iLoopOuter As Integer
        Dim iLoopInner As Integer
        Dim booSomethingElseFlag As Boolean

        ' Only ASCII A-Z and a-z pass on their own. Any other character, accented letters
        ' included, must appear in strExclusions. Example: ("O'Neil", "'") is True and
        ' ("Anne-Marie", "") is False. An empty string is True.
        For iLoopOuter = 1 To Len(strString)
            If Not (Asc(Mid(strString, iLoopOuter, 1)) >= 65 And Asc(Mid(strString, iLoopOuter, 1)) <= 90 _
                    Or Asc(Mid(strString, iLoopOuter, 1)) >= 97 And Asc(Mid(strString, iLoopOuter, 1)) <= 122) Then
                booSomethingElseFlag = True
                For iLoopInner = 1 To Len(strExclusions)
                    If Mid(strString, iLoopOuter, 1) = Mid(strExclusions, iLoopInner, 1) Then
                        booSomethingElseFlag = False
                        Exit For
                    End If
                Next iLoopInner
                If booSomethingElseFlag Then Exit For
            End If
        Next iLoopOuter

        If booSomethingElseFlag Then
            Return False
        End If

        Return True

    End Function

    Public Function IsValidNumericString(ByVal strString As String, ByVal strExclusions As String) As Boolean
        '** Tests to see if a string contains any unwanted characters

        Dim iLoopOuter As Integer
        Dim iLoopInner As Integer
        Dim booSomethingElseFlag As Boolean

        For iLoopOuter = 1 To Len(strString)
            ' Only 0-9 pass on their own. Example: ("555-1234", "-") is True. An empty string is
            ' True.
            If Not (Asc(Mid(strString, iLoopOuter, 1)) >= 48 And Asc(Mid(strString, iLoopOuter, 1)) <= 57) Then
                booSomethingElseFlag = True
                For iLoopInner = 1 To Len(strExclusions)
                    If Mid(strString, iLoopOuter, 1) = Mid(strExclusions, iLoopInner, 1) Then
                        booSomethingElseFlag = False
                        Exit For
                    End If
                Next iLoopInner
                If booSomethingElseFlag Then Exit For
            End If
        Next iLoopOuter

        If booSomethingElseFlag Then
            Return False
        End If

        Return True

    End Function


    Public Function CountOccurrences(ByVal strInputStr As String, ByVal strCompareStr As String) As Integer
        '** Used to count the number of occurances of a particular string within an input string

        Dim iLoopIndexInputStr As Integer
        Dim iCount As Integer

        For iLoopIndexInputStr = 1 To Len(strInputStr)
            ' Overlapping matches count: "aaa" holds "aa" twice. An empty strCompareStr matches at
            ' every position, so the result is Len(strInputStr).
            If Mid(strInputStr, iLoopIndexInputStr, Len(strCompareStr)) = strCompareStr Then
                '** We have a hit in the target string
                '** Bump the counter 
                iCount = iCount + 1
            End If
        Next

        CountOccurrences = iCount
        Exit Function

    End Function

    Public Sub RestoreFormSize(ByRef frmForm As Windows.Forms.Form)
        '** Retrieves position, width, and height information for the form

        Dim drw() As DataRow
        Dim drw1 As DataRow
        Dim iScreenWidth As Integer
        Dim iScreenHeight As Integer
        Dim iFormWidth As Integer
        Dim iFormHeight As Integer
        Dim iFormTop As Integer
        Dim iFormLeft As Integer

        iScreenWidth = Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ReDim drw(0)

        ' Sizes are stored per screen resolution, form name and user, so a form keeps separate
        ' sizes for each resolution.
        drw = SharedState.GroupDataSet.Tables("FormSizes").Select("DesktopWidth = '" & iScreenWidth & "' And " _
            & "DesktopHeight = '" & iScreenHeight & "'" _
            & " And FormName = '" & frmForm.Name & "' And User_ID = '" & SharedState.BytesCopied & "'")
        If UBound(drw) > -1 Then
            drw1 = drw(0)
        Else
            drw1 = Nothing
        End If

        If Not drw1 Is Nothing = True Then
            frmForm.Width = CInt(drw1.Item("FormWidth"))
            frmForm.Height = CInt(drw1.Item("FormHeight"))
            If drw1.Item("FormTop") IsNot DBNull.Value Then
                iFormTop = CInt(drw1.Item("FormTop"))
            End If
            If drw1.Item("FormLeft") IsNot DBNull.Value Then
                iFormLeft = CInt(drw1.Item("FormLeft"))
            End If

            ' A saved position of zero or less is ignored and the form keeps its default location.
            ' Width and height have no DBNull check, so those columns must hold values.
            If iFormTop > 0 Then
                frmForm.Top = iFormTop
            End If

            If iFormLeft > 0 Then
                frmForm.Left = iFormLeft
            End If
        End If

        Exit Sub

    End Sub

    Public Sub SaveFormSize(ByVal frmForm As Windows.Forms.Form)
        '** Saves form's dimensions, width, height, location for future loads

        Dim drw() As DataRow
        Dim drw1 As DataRow
        Dim iScreenWidth As Integer
        Dim iScreenHeight As Integer

        iScreenWidth = Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        iScreenHeight = Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        ReDim drw(0)

        drw = SharedState.GroupDataSet.Tables("FormSizes").Select("DesktopWidth = '" & iScreenWidth & "' And " _
            & "DesktopHeight = '" & iScreenHeight & "'" _
            & " And FormName = '" & frmForm.Name & "' And User_ID = '" & SharedState.BytesCopied & "'")
        If UBound(drw) > -1 Then
            drw1 = drw(0)
        Else
            drw1 = Nothing
        End If

        If Not drw1 Is Nothing = True Then

            'Update
            drw1.Item("FormWidth") = frmForm.Width
            drw1.Item("FormHeight") = frmForm.Height
            drw1.Item("FormTop") = frmForm.Top
            drw1.Item("FormLeft") = frmForm.Left
            SharedState.GroupAdapter.Update(SharedState.GroupDataSet, "FormSizes")

        Else

            'Add
            drw1 = SharedState.GroupDataSet.Tables("FormSizes").NewRow
            drw1.Item("DesktopWidth") = iScreenWidth
            drw1.Item("DesktopHeight") = iScreenHeight
            drw1.Item("FormName") = frmForm.Name
            drw1.Item("FormWidth") = frmForm.Width
            drw1.Item("FormHeight") = frmForm.Height
            drw1.Item("FormTop") = frmForm.Top
            drw1.Item("FormLeft") = frmForm.Left
            drw1.Item("User_ID") = SharedState.BytesCopied
            SharedState.GroupDataSet.Tables("FormSizes").Rows.Add(drw1)

            Try
                ' Only a newly added row needs its AutoNumber read back, so the identity handler
                ' is attached just for this Update and removed afterwards.
                AddHandler SharedState.GroupAdapter.RowUpdated, New OleDb.OleDbRowUpdatedEventHandler(AddressOf HandleRowUpdatedIdentityAlternate)
                SharedState.GroupAdapter.Update(SharedState.GroupDataSet, "FormSizes")
                RemoveHandler SharedState.GroupAdapter.RowUpdated, New OleDb.OleDbRowUpdatedEventHandler(AddressOf HandleRowUpdatedIdentityAlternate)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        Exit Sub

    End Sub

    Public Sub CheckMenuItem(iStartIndex As Integer, iEndIndex As Integer, menuParentMenuItem As System.Windows.Forms.MenuItem, ByRef menuTargetItem As System.Windows.Forms.MenuItem)
        Dim i As Integer

        ' Indices are zero-based and inclusive at both ends. menuTargetItem is checked even if it
        ' lies outside the range.
        For i = iStartIndex To iEndIndex
            menuParentMenuItem.MenuItems(i).Checked = False
        Next

        menuTargetItem.Checked = True

    End Sub

    Public Function ConvertPipesToNewlines(ByVal strText As String) As String

        Dim iCounter As Integer
        Dim strNewString As String

        '** Loops through each character in the string passed.  If it locates a pipe, then
        '** replaces that character with a carriage return/linefeed combination.
        '** Otherwise, the character is added  to the new string as is

        For iCounter = 1 To strText.Length
            ' Example: "a|b" becomes "a", CRLF, "b". Empty input returns Nothing, because
            ' strNewString is never assigned.
            If Mid(strText, iCounter, 1) = "|" Then
                strNewString = strNewString & vbNewLine
            Else
                strNewString = strNewString & Mid(strText, iCounter, 1)
            End If
        Next

        Return strNewString

    End Function

    Public Sub WriteErrorLog(ByVal strErrMsg As String, _
                        ByVal strSource As String, _
                        ByVal strOtherInfo As String, _
                        ByVal strStackTrace As String)

        Dim strLogErr As String
        Dim strDate As String
        Dim iErrLogFile As Integer

        '** Writes the error log to ErrorLog.txt in the application's data folder.
        '** In the event of a crash, it would be helpful to be able to send the
        '** contents of the file to the developer.

        strDate = "" & _
            Date.Now.ToLongDateString & ", " & Date.Now.ToLongTimeString

        strSource = "Source: " & strSource

        ' Both log writers use file number 1, so neither may run while that number is open
        ' elsewhere. Append creates ErrorLog.txt if missing, but the folder must already exist.
        ' Errors here are not caught.
        iErrLogFile = 1
        FileOpen(iErrLogFile, AppSettings.AppStartupPath & "\ErrorLog.txt", OpenMode.Append)

        ' Print adds no line break of its own, so every entry after the separator starts with
        ' vbNewLine.
        Print(iErrLogFile, "==========================================================================================")
        Print(iErrLogFile, vbNewLine & strSource)
        Print(iErrLogFile, vbNewLine & strDate)
        Print(iErrLogFile, vbNewLine & "Exception Message:")
        Print(iErrLogFile, vbNewLine & strErrMsg)
        Print(iErrLogFile, vbNewLine)
        Print(iErrLogFile, vbNewLine & "Stack Trace:")
        Print(iErrLogFile, vbNewLine & strStackTrace)
        Print(iErrLogFile, vbNewLine)
        Print(iErrLogFile, vbNewLine & "Other Information:")
        Print(iErrLogFile, vbNewLine & strOtherInfo)
        Print(iErrLogFile, vbNewLine)
        Print(iErrLogFile, vbNewLine)

        FileClose(iErrLogFile)

    End Sub

    Public Function LogExceptionDetails(ByVal intRefID As Integer, ByVal strModuleName As String, ByVal strProcName As String, _
        ByVal strExceptionSeverity As String, ByVal strExceptionMsg As String) As Boolean
        'Enter an error in the error log (with the new error number)
        Dim mobjFile As System.Diagnostics.Process
        Dim strStartupPath As String
        Dim iErrLogFile As Integer
        Dim strDateInfo As String
        Dim strSourceInfo As String
        Dim strLogErr As String

        iErrLogFile = 1

        mobjFile = Process.GetCurrentProcess
        ' ProcessName is the executable name without folder or extension.
        strStartupPath = mobjFile.ProcessName

        '** Writes the error log to ErrorLog.txt in the application's data folder.
        '** In the event of a crash, it would be helpful to be able to send the
        '** contents of the file to the developer.
        strLogErr = "=========================================================================================="
        strDateInfo = "" & _
            Date.Now.ToLongDateString & ", " & Date.Now.ToLongTimeString
        strSourceInfo = "Source: " & strStartupPath & ", " & "Module: " & strModuleName _
            & ", " & "Procedure: " & strProcName

        Try
            FileOpen(iErrLogFile, AppSettings.AppStartupPath & "\ErrorLog.txt", OpenMode.Append)

            Print(iErrLogFile, strLogErr)
            Print(iErrLogFile, vbNewLine & strSourceInfo)
            Print(iErrLogFile, vbNewLine & "Reference ID: " & intRefID.ToString)
            Print(iErrLogFile, vbNewLine & strDateInfo)
            Print(iErrLogFile, vbNewLine & "Exception Message:")
            Print(iErrLogFile, vbNewLine & strExceptionMsg)
            Print(iErrLogFile, vbNewLine)
            Print(iErrLogFile, vbNewLine)
            FileClose(iErrLogFile)
        Catch ex As Exception
            ' Any failure to open or write the log returns False instead of raising.
            LogExceptionDetails = False
            Exit Function
        End Try
        Return True
    End Function

    Public Sub HandleRowUpdatedIdentity(ByVal sender As Object, _
        ByVal args As System.Data.OleDb.OleDbRowUpdatedEventArgs)

        ' Same rule as the alternate handler: the insert must have run on MainConnection, and the
        ' key must be column 0.
        If args.StatementType = StatementType.Insert Then
            Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT @@IDENTITY", SharedState.MainConnection)
            args.Row(0) = CInt(cmd.ExecuteScalar())
        End If
        Exit Sub

    End Sub

    Public Sub HandleRowUpdatedIdentityFallback(ByVal sender As Object, _
        ByVal args As System.Data.OleDb.OleDbRowUpdatedEventArgs)

        If args.StatementType = StatementType.Insert Then
            Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT @@IDENTITY", SharedState.MainConnection)
            args.Row(0) = CInt(cmd.ExecuteScalar())
        End If
        Exit Sub

    End Sub

    Public Sub HandleRowUpdatedIdentityAlternate(ByVal sender As Object, _
        ByVal args As System.Data.OleDb.OleDbRowUpdatedEventArgs)

        ' SELECT @@IDENTITY returns the last AutoNumber made on the connection it runs on, so this
        ' gives the new key only when the adapter ran its insert on RepairConnection. The value is
        ' written to column 0, so the key must be the table's first column.
        If args.StatementType = StatementType.Insert Then
            Dim cmd As New System.Data.OleDb.OleDbCommand("SELECT @@IDENTITY", SharedState.RepairConnection)
            args.Row(0) = CInt(cmd.ExecuteScalar())
        End If
        Exit Sub

    End Sub

    Public Sub LoadTableWithAdapter(ByVal DbConn As OleDb.OleDbConnection, ByRef DbAdap As OleDb.OleDbDataAdapter, _
            ByRef CmdBld As OleDb.OleDbCommandBuilder, ByRef DSDataSet As DataSet, _
            ByVal strTable As String, ByVal strFilterColumn As String, _
            ByVal FilterVal As Object, ByVal strKeyColumn As String, ByVal booAutoNumber As Boolean)
        Dim strSQL As String
        ' FilterVal is joined without quotes, so numbers work as they are and text must arrive
        ' already quoted, e.g. "'Smith'". An empty column name or a Nothing value loads the whole
        ' table.
        If Len(strFilterColumn) > 0 And Not (FilterVal Is Nothing) Then
            strSQL = "SELECT * FROM " & strTable & " where " & strFilterColumn & " = " & FilterVal
        Else
            strSQL = "SELECT * FROM " & strTable
        End If
        DbAdap = New OleDb.OleDbDataAdapter(strSQL, DbConn)
        ' The command builder can only produce the update and delete commands if the SELECT
        ' returns a primary key or unique column.
        CmdBld = New OleDb.OleDbCommandBuilder(DbAdap)
        DbAdap.UpdateCommand = CmdBld.GetUpdateCommand
        DbAdap.DeleteCommand = CmdBld.GetDeleteCommand
        DbAdap.InsertCommand = CmdBld.GetInsertCommand
        ' A new DataSet replaces whatever the caller passed in, so controls bound to the old one
        ' will not see this data.
        DSDataSet = New DataSet
        DbAdap.Fill(DSDataSet, strTable)
        If strKeyColumn.Length > 0 Then
            ' Rows.Find in UpdateRowFromArray and DeleteRowByKey needs this primary key.
            DSDataSet.Tables(strTable).PrimaryKey = New DataColumn() {DSDataSet.Tables(strTable).Columns(strKeyColumn)}
            If booAutoNumber Then
                DSDataSet.Tables(strTable).Columns(strKeyColumn).AutoIncrement = True
            End If
        End If
    End Sub

    Public Sub AddRowToTable(ByVal DSetObject As DataSet, ByVal strTableName As String, ByVal ValuesArray As Object)
        '** Adds a row to a dataset using only values from a variant array

        DSetObject.Tables(strTableName).Rows.Add(CType(ValuesArray, Object()))

    End Sub

    Public Sub UpdateRowFromArray(ByVal DSetObject As DataSet, ByVal strTableName As String, _
            ByVal ValuesArray As Object, ByVal objKeyValue As Object)
        '** Loops through passed variant array filling values into DataSet
        '** Arguments: 
        '**             objKeyValue = Key to lookup in Dataset

        Dim drwTestRow As DataRow
        Dim iCtr As Integer

        ' Values are assigned by position, starting at column 0. A value that a column rejects is
        ' skipped silently, so a row can end up partly updated. An unknown key changes nothing.
        drwTestRow = DSetObject.Tables(strTableName).Rows.Find(objKeyValue)
        If Not drwTestRow Is Nothing Then
            For iCtr = 1 To (UBound(ValuesArray) + 1)
                Try
                    drwTestRow(iCtr - 1) = ValuesArray(iCtr - 1)
                Catch
                End Try
            Next
        End If
    End Sub

    Public Sub DeleteRowByKey(ByVal DSetObject As DataSet, ByVal strTableName As String, _
            ByVal objKeyValue As Object)
        '** Deletes a row from a dataset using the key value passed

        Dim drwTestRow As DataRow

        drwTestRow = DSetObject.Tables(strTableName).Rows.Find(objKeyValue)
        If Not drwTestRow Is Nothing Then
            ' A row loaded from the database is only marked Deleted until the adapter's Update
            ' runs. A row added since the last load is removed at once.
            drwTestRow.Delete()
        End If

    End Sub

    Public Function AutoCompleteComboBox(ByRef comboObj As Windows.Forms.ComboBox) As Boolean
        '** Clears combo box on a mismatch 

        Dim l As Long
        Dim iLenText As Long
        Dim strCurText As String
        Dim strRemainder As String
        Dim iLenChange As Integer

        With comboObj
            If .Items.Count > 0 Then
                If .Text = vbNullString Then Exit Function
                comboObj.BeginUpdate()
                ' Completion runs only when the text contains the last stored text and is one
                ' character longer (a single typed character), or when its first character differs
                ' from the stored text. InStr here ignores case.
                If ((InStr(1, .Text, m_strComboText, vbTextCompare) <> 0 And Len(m_strComboText) = Len(.Text) - 1) _
                   Or (Left(.Text, 1) <> Left(m_strComboText, 1) And m_strComboText <> vbNullString)) _
                    And m_strComboText <> CStr(597) Then
                    strCurText = .Text
                    iLenText = Len(strCurText)
                    l = .FindString(strCurText)
                    ' Returns False when no item starts with the typed text. FindString matches
                    ' prefixes without regard to case.
                    AutoCompleteComboBox = l <> -1
                    If AutoCompleteComboBox Then
                        ' Setting SelectedIndex can raise text events that call back into this
                        ' function. While this marker value is stored, the test above fails and
                        ' the else branch leaves m_strComboText alone.
                        m_strComboText = CStr(597)
                        .SelectedIndex = l
                        iLenChange = Len(.Text) - iLenText
                        strRemainder = strCurText
                        ' Selecting only the part the match added means the next keystroke
                        ' replaces that tail instead of appending to it.
                        .SelectionStart = iLenText
                        .SelectionLength = iLenChange
                        m_strComboText = strRemainder
                    End If
                Else
                    If m_strComboText <> CStr(597) Then
                        m_strComboText = .Text
                    End If
                End If
                comboObj.EndUpdate()
            End If
        End With

    End Function

    ''' <summary>
    ''' A picture file, read through a stream: Mono's GDI+ opens a file by its name as given, while
    ''' the stream finds the program's Windows path, with its backslashes, under MONO_IOMAP.
    ''' </summary>
    Public Function ImageFromFile(ByVal strPathAndFileName As String) As Drawing.Image
        Return Drawing.Image.FromStream(IO.File.OpenRead(strPathAndFileName))
    End Function

    Public Function CreateThumbnail(ByVal imgImage As Drawing.Image, ByVal iWidth As Integer, _
            ByVal iHeight As Integer, ByVal booPreserveAspect As Boolean) As Drawing.Image
        '** We need to resize an image in this function.  Since the image is displayed
        '** in a picture box, we should have no problem resizing it as it is already
        '** stored as a .bitmap. 

        Dim reImage As Drawing.Image
        Dim dImageAspectRatio As Double
        Dim dBoxAspectRatio As Double
        Dim iImageX As Integer
        Dim iImageY As Integer

        If booPreserveAspect Then
            '** Tall images may have ratios over 1, and wide images may have ratios
            '** under 1.  (0.75 for example)
            dImageAspectRatio = imgImage.Height / imgImage.Width
            dBoxAspectRatio = iHeight / iWidth

            If dImageAspectRatio >= dBoxAspectRatio Then
                iImageX = CInt(iWidth * (dBoxAspectRatio / dImageAspectRatio))
                iImageY = iHeight
            Else
                iImageX = iWidth
                iImageY = CInt(iHeight * (dImageAspectRatio / dBoxAspectRatio))
            End If

            reImage = imgImage.GetThumbnailImage(iImageX, iImageY, Nothing, Nothing)
        Else
            reImage = imgImage.GetThumbnailImage(iWidth, iHeight, Nothing, Nothing)
        End If

        ' The thumbnail is used only for its dimensions. The bitmap is redrawn from the full
        ' original image at that size.
        reImage = New Bitmap(imgImage, reImage.Width, reImage.Height)
        Return reImage

    End Function

    Public Function ResizeImageBitmap(ByVal imgImage As Drawing.Image, ByVal iWidth As Integer, _
        ByVal iHeight As Integer, ByVal booPreserveAspect As Boolean) As Drawing.Image
        '** Puts image into Picture Box

        Dim rePicBoxImage As Drawing.Image
        Dim dImageAspectRatio As Double
        Dim iBoxWidth As Single
        Dim iBoxHeight As Single
        Dim srfNewSize As SizeF

        If booPreserveAspect Then
            ' Landscape images are fitted to iWidth alone, and others to iHeight alone. Example:
            ' 640x480 with iWidth 200 gives 200x150, and 480x640 with iHeight 200 gives 150x200.
            If imgImage.Width > imgImage.Height Then
                dImageAspectRatio = imgImage.Height / imgImage.Width
                srfNewSize.Width = iWidth
                srfNewSize.Height = Int(iWidth * dImageAspectRatio)
            Else
                dImageAspectRatio = imgImage.Width / imgImage.Height
                srfNewSize.Width = Int(iHeight * dImageAspectRatio)
                srfNewSize.Height = iHeight
            End If
        Else
            srfNewSize.Width = iWidth
            srfNewSize.Height = iHeight
        End If

        'Flip the Image 180 degrees to be displayed in the Picture Box
        imgImage.RotateFlip(RotateFlipType.Rotate180FlipNone)
        imgImage.RotateFlip(RotateFlipType.Rotate180FlipNone)

        rePicBoxImage = New Bitmap(imgImage, srfNewSize.Width, srfNewSize.Height)

        Return rePicBoxImage

    End Function

    Public Function ImageToByteArray(ByVal imgImage As Drawing.Image, _
            ByVal SaveInFormat As Drawing.Imaging.ImageFormat) As Object
        '** Puts the image into a binary form that will be accepted by the database

        Dim iCounter As Long
        Dim strmPhoto As System.IO.Stream
        Dim arrbytPhoto() As Byte

        strmPhoto = New System.IO.MemoryStream
        Call imgImage.Save(strmPhoto, SaveInFormat)
        'Create byte array to hold image
        ReDim arrbytPhoto(strmPhoto.Length - 1)

        ' Save leaves the stream positioned at its end, so it is rewound before the bytes are read
        ' back.
        strmPhoto.Position = 0
        For iCounter = 1 To strmPhoto.Length
            arrbytPhoto(iCounter - 1) = CByte(strmPhoto.ReadByte())
        Next

        ImageToByteArray = arrbytPhoto
        Call strmPhoto.Close()

    End Function

    Public Function ByteArrayToImage(ByVal imgImageData As Object) As Drawing.Image
        '** Retrieves the binary data from the Image field.  

        Dim arrbytImageData() As Byte = CType(imgImageData, Byte())
        Dim strmImageData As System.IO.Stream
        Dim imgTemp As Drawing.Image

        ' An empty array returns Nothing. A DBNull value fails in the CType above before this test
        ' is reached.
        If arrbytImageData.Length > 0 Then
            strmImageData = New System.IO.MemoryStream
            strmImageData.Write(arrbytImageData, 0, arrbytImageData.Length)
            strmImageData.Position = 0
            imgTemp = Drawing.Image.FromStream(strmImageData)
            ' The stream stays open: the image reads from it for as long as the image lives.

            ByteArrayToImage = imgTemp
        End If

    End Function

    Public Function GetFileNameFromPath(ByVal strPathAndFileName As String, ByVal booCharacterCasing As Boolean) As String
        '** Strips path from a filename leaving only the file name

        Dim iLoopCounter As Integer
        Dim strJustFileName As String

        iLoopCounter = strPathAndFileName.Length

        '** Remove trailing slash
        If Right(strPathAndFileName, 1) = "\" Then
            strPathAndFileName = Left(strPathAndFileName, strPathAndFileName.Length - 1)
        End If

        '** Count backwards to the first backslash (or slash, as Mono's file dialogs give), if any
        Do Until iLoopCounter = 0 OrElse Mid(strPathAndFileName, iLoopCounter, 1) Like "[\/]"
            iLoopCounter = iLoopCounter - 1
        Loop

        '** OK, we have the first occurance of "\" from the right side of the path.
        '** Take the position of the backslash, subtract it from the length of the string
        '** giving you the number of characters to pull off of the right end of the string.

        strJustFileName = Right(strPathAndFileName, strPathAndFileName.Length - iLoopCounter)

        If booCharacterCasing Then
            strJustFileName = UCase(Left(strJustFileName, 1)) & LCase((Right(strJustFileName, strJustFileName.Length - 1)))
        End If

        Return strJustFileName

    End Function

    Public Function GetDirectoryFromPath(ByVal strPathAndFileName As String, ByVal booCharacterCasing As Boolean) As String
        '** Strip filename from path

        Dim iLoopCounter As Integer
        Dim strJustPath As String

        iLoopCounter = strPathAndFileName.Length

        '** Remove trailing slash
        If Right(strPathAndFileName, 1) = "\" Then
            strPathAndFileName = Left(strPathAndFileName, strPathAndFileName.Length - 1)
        End If

        '** Count backwards to the first backslash (or slash, as Mono's file dialogs give); a name
        '** with none has no folder
        Do Until iLoopCounter <= 1 OrElse Mid(strPathAndFileName, iLoopCounter, 1) Like "[\/]"
            iLoopCounter = iLoopCounter - 1
        Loop

        ' Example: "C:\Data\photo.jpg" gives "C:\Data", or "C:\data" with casing on. "C:\Data\"
        ' gives "C:".
        strJustPath = Left(strPathAndFileName, iLoopCounter - 1)

        If booCharacterCasing Then
            strJustPath = UCase(Left(strJustPath, 1)) & LCase((Right(strJustPath, strJustPath.Length - 1)))
        End If

        Return strJustPath
    End Function

    Public Sub ShowLocalDrives()
        '** Enumerates the number of local drives on the host PC
        '** and the drive letters

        Dim iTmp As Integer
        Dim objItem As ManagementObject
        Dim objScope As New ManagementScope(ManagementPath.DefaultPath)
        ' Win32_LogicalDisk also lists removable and network drives, and one message box appears
        ' for each disk found.
        Dim objQuery As New SelectQuery("Win32_LogicalDisk")
        Dim objSearcher As New ManagementObjectSearcher(objScope, objQuery)

        For Each objItem In objSearcher.Get
            iTmp = iTmp + 1
            MsgBox("Found Local Drive, drive letter: " & objItem("DeviceID").ToString & "(" & objItem("Description").ToString & ")")
        Next

    End Sub

    ''' <summary>
    ''' Opens a document, web address or mailto: link with the desktop's default program, as
    ''' Process.Start does with UseShellExecute on Windows. Mono here starts only programs that
    ''' way, so the target is handed to xdg-open; a local file that is missing fails as the
    ''' Windows shell does.
    ''' </summary>
    Public Function ShellOpen(ByVal startInfo As ProcessStartInfo) As Process
        Dim strTarget As String = startInfo.FileName

        If Not strTarget.Contains(":") Or IO.Path.IsPathRooted(strTarget) Then
            strTarget = strTarget.Replace("\", "/")
            If Not IO.File.Exists(strTarget) Then Throw New ComponentModel.Win32Exception(2, "The system cannot find the file specified")
        End If
        Return Process.Start(New ProcessStartInfo("xdg-open", """" & strTarget & """") With {.UseShellExecute = False})
    End Function

    Public Function ShellOpen(ByVal strTarget As String) As Process
        Return ShellOpen(New ProcessStartInfo(strTarget))
    End Function

    ''' <summary>
    ''' Shows the AppMessage row with this id in AppMessageForm and waits until it is closed. A row
    ''' that is missing or that its reader has disposed of is not shown.
    ''' </summary>
    Public Sub LogAppMessage(ByVal lngAppMessage_ID As Long)
        Dim drMessage As DataRow = SharedState.TagTable.Rows.Find(lngAppMessage_ID)

        If drMessage Is Nothing Then Exit Sub
        If drMessage("Disposed") Then Exit Sub

        SharedWindowRegistry.AppMessageWindow = New AppMessageForm
        SharedWindowRegistry.AppMessageWindow.MessageRow = drMessage
        SharedWindowRegistry.AppMessageWindow.ShowDialog()
        SharedWindowRegistry.AppMessageWindow = Nothing
    End Sub

End Module
