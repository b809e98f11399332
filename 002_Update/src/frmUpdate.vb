' Runs a three-step product update when the form is activated: silently remove the installed
' product through MsiExec, silently install the package from the Updates subfolder of the
' command-line folder, then relaunch the application there. Each step waits by pumping Windows
' messages until its process exits, so the status label keeps repainting.
Imports System.ComponentModel
Imports System

Public Class frmUpdate

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public GlbAppName As String = "321-Contact.Net"
    Public GlbAppGUID As String = "{E7DCD869-BD89-4CC1-A164-F678203A4BE0}"
    ''' <summary>
    ''' Activated fires again whenever the window regains focus, and DoEvents in the wait loops
    ''' allows that mid-update, so this flag stops the sequence from restarting.
    ''' </summary>
    Public booUpdateInProgress As Boolean

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.Text = GlbAppName & " Product Update"
        lblStatus.Text = "Un-installing previous version..."
        Application.DoEvents()
    End Sub

    Private Sub frmUpdate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If booUpdateInProgress Then Exit Sub
        booUpdateInProgress = True
        Dim pInfo As New ProcessStartInfo
        Dim p As Process

        pInfo.FileName = "MsiExec.exe"
        ' /I with the product code plus REMOVE="ALL" removes every feature, and /qn suppresses all
        ' installer UI.
        pInfo.Arguments = "/I" & GlbAppGUID & " REMOVE=" & Chr(34) & "ALL" & Chr(34) & " /qn"
        pInfo.UseShellExecute = True
        Try
            'start msiexec.exe passing arguments (if any) and wait for finish
            p = Process.Start(pInfo)
        Catch ex As Exception
            MsgBox("Can't un-install application")
        End Try
        While p IsNot Nothing AndAlso Not p.HasExited
            Application.DoEvents()
        End While

        ' An .msi isn't an executable, so starting it depends on UseShellExecute handing it to its
        ' associated program.
        pInfo.FileName = "321Setup.msi"
        pInfo.Arguments = Trim("/Q INSTALLDIR=" & Chr(34) & MainInit.GlbCommandLineArg & Chr(34))
        lblStatus.Text = "Installing updated Version ..."
        pInfo.WorkingDirectory = MainInit.GlbCommandLineArg & "\Updates"
        pInfo.UseShellExecute = True
        Try
            p = Process.Start(pInfo)
        Catch ex As Exception
            MsgBox("Can't install update")
            p = Nothing
        End Try
        While p IsNot Nothing AndAlso Not p.HasExited
            Application.DoEvents()
        End While

        lblStatus.Text = "Re-starting application..."
        Application.DoEvents()
        pInfo.FileName = "321-Contact.Net.exe"
        pInfo.Arguments = ""
        pInfo.WorkingDirectory = MainInit.GlbCommandLineArg
        pInfo.UseShellExecute = True
        Try
            p = Process.Start(pInfo)
        Catch ex As Exception
            MsgBox("Can't re-start application")
        End Try

        ' Runs right after the relaunch starts, without waiting for it; End then terminates the
        ' updater.
        If IO.File.Exists(MainInit.GlbCommandLineArg & "\Updates\321Setup.msi") Then Kill(MainInit.GlbCommandLineArg & "\Updates\321Setup.msi")
        End

    End Sub
End Class
