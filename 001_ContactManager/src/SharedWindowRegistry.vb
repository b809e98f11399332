Option Strict On
Option Explicit On
Imports System.Drawing.Printing

Public Class SharedWindowRegistry

    Public Shared Property MainWindow As ContactForm
    Public Shared Property LoginWindow As LoginDialog
    Public Shared Property ErrorWindow As ErrorDialog
    Public Shared Property SecondaryBrowser As SecondaryBrowserForm
    Public Shared Property AppMessageWindow As AppMessageForm
    Public Shared Property UpdateProgressWindow As ProgressDialog
    Public Shared Property ImageZoomWindow As ImageZoomForm
    Public Shared Property AboutWindow As AboutForm

    ''' <summary>
    ''' The progress window of a running update download, or Nothing.
    ''' </summary>
    Public Shared Function GetUpdateWindow() As ProgressDialog
        Return UpdateProgressWindow
    End Function

    ''' <summary>
    ''' The main window is no MDI container, so this is Nothing unless it becomes one.
    ''' </summary>
    Public Shared Function GetActiveMDIChild() As Form
        If MainWindow Is Nothing Then Return Nothing
        Return MainWindow.ActiveMdiChild
    End Function
End Class

''' <summary>
''' The window type of SharedWindowRegistry.SecondaryBrowser, a plain form.
''' </summary>
Public Class SecondaryBrowserForm
    Inherits System.Windows.Forms.Form
End Class
