Option Explicit On 
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Shows progress for a long task, with buttons that change colour on hover and a cancel button
''' that either closes the form or, after a Yes/No confirmation, sets the public cancel flag.
''' </summary>
Public Class ProgressDialog
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region
    ''' <summary>
    ''' Only a confirmed cancel sets this, and nothing here clears it; the click itself stops no
    ''' work, so the code running the task must read it.
    ''' </summary>
    Public _cancelRequested As Boolean
    Private Sub frmProgress_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetButtonHoverHandlers(ProgressGroup)
        ActiveControl = ProgressGroup
    End Sub
    Private Sub SetButtonHoverHandlers(ByVal ctl As Windows.Forms.Control)
        Dim c As Windows.Forms.Control
        For Each c In ctl.Controls
            If TypeOf c Is Windows.Forms.Button Then
                AddHandler c.MouseEnter, AddressOf MouseEnterControl
                AddHandler c.MouseLeave, AddressOf MouseLeaveControl
            End If
        Next c
    End Sub
    Private Sub MouseEnterControl(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Windows.Forms.Control)
            .ForeColor = Color.Black
            .BackColor = Color.LightSeaGreen
        End With
    End Sub
    Private Sub MouseLeaveControl(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, Windows.Forms.Control)
            .ForeColor = Color.Black
            .BackColor = Color.Silver
        End With
    End Sub
    Private Sub btnProgressCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' A button text of "Close" marks a finished task, so the form closes without asking.
        If CancelButton.Text = "Close" Then
            Me.Close()
            Exit Sub
        End If

        Dim StrMsg As String
        Dim Result As System.Windows.Forms.DialogResult
        StrMsg = "Are you sure you want to Cancel the current process?"

        Result = MessageBox.Show(StrMsg, "Cancel process", MessageBoxButtons.YesNo)
        ' Answering No leaves the flag unchanged and the task running.
        If Result = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        _cancelRequested = True
    End Sub
End Class
