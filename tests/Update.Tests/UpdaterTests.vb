Public Class UpdaterTests

    Private Shared Function Tool(ByVal name As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(name, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output.Trim()
    End Function

    <Fact>
    Public Sub WithoutAnInstallFolderTheUpdaterShowsItsMessageAndEnds()
        Dim updater As Process = Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Update.exe")) With {.UseShellExecute = False})
        ' The message box is titled with the program's name; OK closes it.
        Dim window As String = Tool("timeout", "20 xdotool search --sync --onlyvisible --name ^Update$").Split(ChrW(10))(0)
        Assert.NotEqual("", window)
        Tool("xdotool", "windowfocus --sync " & window & " key Return")
        Assert.True(updater.WaitForExit(20000))
        Assert.Equal(0, updater.ExitCode)
        Assert.Equal("", Tool("xdotool", "search --name ""Product Update"""))
    End Sub

End Class
