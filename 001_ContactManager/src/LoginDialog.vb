Option Explicit On 
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Checks a user name and password against the Users table in the shared data set and, on success,
''' records the user in shared state and closes. TryLogin is the one path for a login attempt,
''' reached from the OK button and from Enter in either text box. It validates the input, looks the
''' user up by key, and counts wrong passwords across calls in a form field. Load pre-fills the last
''' successful user name from the first row of the shared conversation table, and TryLogin writes
''' that row back on success, so the row must exist before the form opens. Cancel clears the login
''' flag and the main window's tray icon.
''' </summary>
Public Class LoginDialog
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Counts wrong passwords for known user names across calls to TryLogin; an unknown user name
    ''' does not add to it.
    ''' </summary>
    Dim NumberOfAttempts As Byte

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub TryLogin()
        Dim myUserDataRow As DataRow
        If UserNameBox.Text.Length = 0 Then
            MsgBox("You must enter your User Name")
            Me.ActiveControl = Me.UserNameBox
            Exit Sub
        End If

        If PasswordBox.Text.Length = 0 Then
            MsgBox("You must enter your Password")
            Me.ActiveControl = Me.PasswordBox
            Exit Sub
        End If
        ' Find searches by the table's primary key, so the Users table must have a key on the user
        ' name column; Nothing means there is no such user.
        myUserDataRow = SharedState.ContactDataSet.Tables("Users").Rows.Find(UserNameBox.Text)
        If Not myUserDataRow Is Nothing Then
            If Not PasswordBox.Text = myUserDataRow("UserPassword") Then
                NumberOfAttempts += 1
                ' With the counter starting at zero, the third wrong password raises it to 3,
                ' which passes this test and ends the whole application with End rather than just
                ' closing the form.
                If NumberOfAttempts > 2 Then
                    MsgBox("User Login failed after three attempts, " & vbNewLine & _
                        AppSettings.SettingText01 & " will now close.")
                    End
                End If
                MsgBox("Please check the spelling of your Password and try again")
                PasswordBox.Text = ""
                Me.ActiveControl = Me.PasswordBox
                Exit Sub
            Else  '--- OK user has logged on with the correct password
                ' The user name is saved to the database at once, so the next Load can pre-fill
                ' it.
                SharedState.ConversationTable.Rows(0).BeginEdit()
                SharedState.ConversationTable.Rows(0)("LastLoginUserName") = Me.UserNameBox.Text
                SharedState.ConversationTable.Rows(0).EndEdit()
                SharedState.ConversationAdapter.Update(SharedState.ConversationDataSet, "SystemParameters")
                ' The user's ID and group ID are stored in these shared fields as Long values;
                ' CLng raises an error if either column holds DBNull.
                SharedState.BytesCopied = CLng(myUserDataRow("User_ID"))
                SharedState.BytesTotal = CLng(myUserDataRow("UserGroup_ID"))
                ' Joining with an empty string turns a DBNull full name into an empty string
                ' instead of raising an error.
                SharedState.CurrentUserFullName = "" & myUserDataRow("UserFullName")
                AppSettings.IsLoggedIn = True
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("Please check the spelling of your User Name and try again")
            Me.ActiveControl = Me.UserNameBox
            Exit Sub
        End If
    End Sub
    Private Sub txtUserLoginP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PasswordBox.KeyPress
        ' Chr(13) is the Enter key; marking the key handled stops the text box from processing it
        ' further.
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            TryLogin()
        End If
    End Sub
    Private Sub txtUserLoginU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UserNameBox.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            TryLogin()
        End If
    End Sub
    Private Sub ApplyControlColors(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Windows.Forms.Control)
            .ForeColor = Color.Black
            .BackColor = Color.LightSeaGreen
        End With
    End Sub
    Private Sub RemoveControlColors(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Windows.Forms.Control)
            .ForeColor = Color.Black
            .BackColor = Color.Silver
        End With
    End Sub
    Private Sub btnUserLoginOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        TryLogin()
    End Sub
    Private Sub btnUserLoginCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        AppSettings.IsLoggedIn = False
        SharedWindowRegistry.MainWindow.TrayIcon.Icon = Nothing
        Me.Close()
    End Sub
    Private Sub frmUserAppLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetButtonHoverHandlers(LoginGroup)
        ' AndAlso keeps Len from running on a DBNull value.
        If Not IsDBNull(SharedState.ConversationTable.Rows(0)("LastLoginUserName")) AndAlso Len(SharedState.ConversationTable.Rows(0)("LastLoginUserName")) > 0 Then
            Me.UserNameBox.Text = CStr(SharedState.ConversationTable.Rows(0)("LastLoginUserName"))
        End If
        ActiveControl = Me.PasswordBox
    End Sub
    ''' <summary>
    ''' Only direct children of the given container are scanned, so buttons nested in another panel
    ''' get no hover colours.
    ''' </summary>
    Private Sub SetButtonHoverHandlers(ByVal ctl As Windows.Forms.Control)
        Dim c As Windows.Forms.Control
        For Each c In ctl.Controls
            If TypeOf c Is Windows.Forms.Button Then
                AddHandler c.MouseEnter, AddressOf ApplyControlColors
                AddHandler c.MouseLeave, AddressOf RemoveControlColors
            End If
        Next c
    End Sub
End Class
