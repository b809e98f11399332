''' <summary>
''' Runs the real updater end to end under Mono. Packages are built as gzip tar archives; one is
''' installed by the MsiExec in the stubs folder into a folder under Root, and another is placed in
''' that folder's Updates subfolder. Update.exe then runs on a private X display with a window
''' manager, and the test checks which files are left. Run, Package and Update all share Root, a
''' per-run temp folder that XDG_DATA_HOME also points at, so the installer's records stay inside
''' it, and each test deletes Root when it finishes.
''' </summary>
Public Class UpdateInstallTests

    ''' <summary>
    ''' The stubs folder lies five levels above the test binaries; Run puts it first on the PATH.
    ''' </summary>
    Private Shared ReadOnly Stubs As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))
    Private Shared ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "upd-" & Guid.NewGuid().ToString("N"))

    ' Runs a program with the updater's surroundings: the stand-ins on the PATH, the installer's
    ' records under Root and the given display.
    Private Shared Function Run(ByVal folder As String, ByVal display As String, ByVal name As String, ByVal args As String) As Process
        Dim info As New ProcessStartInfo(name, args) With {.UseShellExecute = False, .WorkingDirectory = folder, .RedirectStandardOutput = True}
        ' Prepended with the Unix separator, so programs in Stubs win over same-named ones later
        ' on the PATH.
        info.EnvironmentVariables("PATH") = Stubs & ":" & info.EnvironmentVariables("PATH")
        info.EnvironmentVariables("XDG_DATA_HOME") = Root
        ' MONO_IOMAP=all makes Mono match file paths without regard to case and accept
        ' backslashes, so Windows-style paths resolve here.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("DISPLAY") = display
        Return Process.Start(info)
    End Function

    ' A package of a build whose program writes the folder it was started in.
    Private Shared Function Package(ByVal build As String) As String
        Dim files As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, build)).FullName
        IO.File.WriteAllText(IO.Path.Combine(files, build & ".txt"), build)
        ' A shell script that writes its working directory to started.txt, which is how the test
        ' later learns where it was started.
        IO.File.WriteAllText(IO.Path.Combine(files, "321-Contact.Net.exe"), "#!/bin/sh" & vbLf & "pwd > started.txt" & vbLf)
        Run(files, "", "chmod", "+x 321-Contact.Net.exe").WaitForExit()
        ' -C makes the archive's entries relative to the files folder, so unpacking puts them
        ' straight into the install folder; -V gives the archive a volume label.
        Run(Root, "", "tar", "-czf " & build & ".msi -V {E7DCD869-BD89-4CC1-A164-F678203A4BE0} -C " & files & " .").WaitForExit()
        Return IO.Path.Combine(Root, build & ".msi")
    End Function

    ' Runs the updater on the folder until it ends, on a display of its own with a window manager
    ' (it starts its work when its window is activated), and gives what it printed.
    Private Shared Function Update(ByVal folder As String) As String
        Dim xvfb As Process = Run(Root, "", "Xvfb", "-displayfd 1 -nolisten tcp")
        ' With -displayfd 1, Xvfb picks a free display number and writes it to standard output, so
        ' this read waits until the server is up.
        Dim display As String = ":" & xvfb.StandardOutput.ReadLine()
        Dim wm As Process = Run(Root, display, "openbox", "")
        Dim updater As Process = Nothing
        Try
            Dim ready As Process
            Do
                ready = Run(Root, display, "xdotool", "get_num_desktops")
                ready.WaitForExit()
            Loop Until ready.ExitCode = 0 OrElse wm.HasExited
            updater = Run(folder, display, "mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Update.exe") & " " & folder)
            ' Reading to the end before waiting keeps a full output pipe from blocking the
            ' updater; the wait itself is capped at 30 seconds.
            Dim output As String = updater.StandardOutput.ReadToEnd()
            Assert.True(updater.WaitForExit(30000))
            Return output
        Finally
            ' Kills whatever is still running, so a failed assertion leaves no X server or window
            ' manager behind.
            If updater IsNot Nothing AndAlso Not updater.HasExited Then updater.Kill()
            wm.Kill()
            xvfb.Kill()
        End Try
    End Function

    <Fact>
    Public Sub TheUpdaterReplacesTheInstalledProgramWithThePackageAndRestartsIt()
        Dim folder As String = IO.Path.Combine(Root, "app")
        Run(Root, "", IO.Path.Combine(Stubs, "MsiExec.exe"), "/I " & Package("old") & " /Q INSTALLDIR=" & folder).WaitForExit()
        ' A file the packages never had; the update must leave it in place.
        IO.File.WriteAllText(IO.Path.Combine(folder, "mine.txt"), "")
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "Updates"))
        ' The new package goes where the updater looks, and the update must remove it.
        IO.File.Move(Package("new"), IO.Path.Combine(folder, "Updates", "321Setup.msi"))
        Try
            Update(folder)
            Assert.False(IO.File.Exists(IO.Path.Combine(folder, "old.txt")))
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, "new.txt")))
            Assert.True(IO.File.Exists(IO.Path.Combine(folder, "mine.txt")))
            Assert.False(IO.File.Exists(IO.Path.Combine(folder, "Updates", "321Setup.msi")))
            ' The program is started, not waited for.
            Dim started As String = IO.Path.Combine(folder, "started.txt")
            For i As Integer = 1 To 100
                If IO.File.Exists(started) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The restarted program must run in the install folder itself.
            Assert.Equal(folder, IO.File.ReadAllText(started).Trim())
        Finally
            IO.Directory.Delete(Root, True)
        End Try
    End Sub

    <Fact>
    Public Sub AMissingPackageEndsTheUpdaterWithoutAnError()
        ' Only the empty Updates folder exists, with no package in it.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "app", "Updates")).Parent.FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "321-Contact.Net.exe"), "#!/bin/sh" & vbLf & "pwd > started.txt" & vbLf)
        Run(folder, "", "chmod", "+x 321-Contact.Net.exe").WaitForExit()
        Try
            ' Mono prints an exception that leaves the updater's handler; Windows would show it.
            Assert.DoesNotContain("Exception", Update(folder))
        Finally
            IO.Directory.Delete(Root, True)
        End Try
    End Sub

End Class
