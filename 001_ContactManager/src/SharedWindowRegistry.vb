Option Strict On
Option Explicit On
Imports System.Drawing.Printing

Public Class SharedWindowRegistry

    Public Shared Property PrimaryBrowser As ContactForm
    Public Shared Property ImageCacheWindow As LoginDialog
    Public Shared Property ContactCacheWindow As ErrorDialog
    Public Shared Property SecondaryBrowser As SecondaryBrowserForm
    Public Shared Property ThirdWindow As AppMessageForm
    Public Shared Property FourthWindow As ProgressDialog
    Public Shared Property ImageZoomWindow As ImageZoomForm
    Public Shared Property FifthWindow As AboutForm
End Class
