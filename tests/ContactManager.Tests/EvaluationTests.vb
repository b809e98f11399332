''' <summary>
''' Checks how an unregistered install tracks its evaluation period. Each test builds an Install
''' seeded with some recorded days, watches dialogs, starts the form, then checks the EvalDates
''' table or what the form shows. With 25 recorded days the About box is expected to report 6 days
''' remaining in red. With 31 recorded days adding a contact is refused and no further row is
''' recorded.
''' </summary>
Public Class EvaluationTests

    <Fact>
    Public Sub ANewDayOfAnUnregisteredCopyIsRecordedWithItsNewId()
        Using install As New Install(1, Today.AddDays(-1))
            Dialogs.StartWatching()
            install.Start()
            ' One day seeded before today plus the row added at start gives 2.
            Assert.Equal("2", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM EvalDates"))
            ' The row for today is looked up by its MM/dd/yyyy text, and its id must equal the
            ' tick count captured at start.
            Assert.Equal(CLng(install.Scalar("321-ContactMDX.mdb", "SELECT EvalDate_ID FROM EvalDates WHERE EvalDate = '" & Today.ToString("MM/dd/yyyy") & "'")), SharedState.StartTicks)
        End Using
    End Sub

    <Fact>
    Public Sub OnTheEvaluationsLastDayAddingAContactIsRefused()
        Using install As New Install(31)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dialogs.Shown.Clear()
            form.AddContactMenuItem.PerformClick()
            Assert.Equal({"Add Contact functionality disabled until you register 321-Contact.Net."}, Dialogs.Shown)
            Assert.Equal("31", install.Scalar("321-ContactMDX.mdb", "SELECT COUNT(*) FROM EvalDates"))
        End Using
    End Sub

    <Fact>
    Public Sub TheAboutBoxCountsTheEvaluationDaysLeft()
        Using install As New Install(25)
            Dialogs.StartWatching()
            Dim form As ContactForm = install.Start()
            Dim evaluation As String = ""
            Dim colour As Color
            Dialogs.Answer(Sub(f)
                               evaluation = CType(f, AboutForm).EvaluationLabel.Text
                               colour = CType(f, AboutForm).EvaluationLabel.ForeColor
                               f.Close()
                           End Sub)
            form.mnuMainMenuHelpAbout.PerformClick()
            Assert.Equal("6 days remaining for the evaluation period", evaluation)
            Assert.Equal(Color.Red, colour)
        End Using
    End Sub

End Class
