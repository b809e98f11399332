''' <summary>
''' Keeps the full command-line text as the install folder and opens the update form, exiting
''' immediately when it's empty.
''' </summary>
Module MainInit
    Public GlbCommandLineArg As String
    '_____________________________________________________________________________________________
    Public Sub Main()

        GlbCommandLineArg = Command()
        If Len(GlbCommandLineArg) = 0 Then
            MsgBox("Wrong number of parameters")
            End
        End If

        Application.Run(New frmUpdate)

    End Sub
End Module
