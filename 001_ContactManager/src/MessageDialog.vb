Public Class MessageDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stays False unless Yes is clicked. With no control box, only Yes or No closes the form.
    ''' </summary>
    Public UserConfirmed As Boolean
    Public PreferenceKey As String
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' OnLoad is called before the form becomes visible the first time.
        ' In this procedure, don't do anything that needs a Graphics context
        ' (such as printing) or that requires the form to be visible.
        YesButton.Focus()
    End Sub 'OnLoad

    Private Sub YesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesButton.Click
        UserConfirmed = True
        Me.Close()
    End Sub

    Private Sub NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        UserConfirmed = False
        Me.Close()
    End Sub

    Private Sub DontAskAgainCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DontAskAgainCheckBox.CheckedChanged
        If DontAskAgainCheckBox.Checked Then
            ' The preference is stored as soon as the box is ticked, even if No is chosen
            ' afterwards. Unticking does not undo it.
            DialogPreferences.DontAskAgain(PreferenceKey)
        End If
    End Sub
End Class
