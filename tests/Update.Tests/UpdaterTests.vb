' Mono's runtime crashed now and then when two of these tests started processes at once, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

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
        ' The message box is titled with the program's name; OK closes it. xdotool's search fails
        ' now and then while windows come and go, and a key that comes before the window takes
        ' input is lost, as it would be for the user, who presses it again.
        Dim window As String = Tool("timeout", "20 sh -c ""until xdotool search --onlyvisible --name ^Update$; do sleep 0.2; done""").Split(ChrW(10))(0)
        Assert.NotEqual("", window)
        Dim until As Date = Now.AddSeconds(20)
        Do
            Tool("xdotool", "windowfocus --sync " & window & " key Return")
        Loop Until updater.WaitForExit(1000) OrElse Now > until
        Assert.True(updater.HasExited)
        Assert.Equal(0, updater.ExitCode)
        Assert.Equal("", Tool("xdotool", "search --name ""Product Update"""))
    End Sub

End Class
