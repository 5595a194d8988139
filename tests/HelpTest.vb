''' <summary>
''' Checks that the built program, run under mono on a virtual X display, writes its embedded help
''' page beside itself and passes that page's path on. The first line the process prints must equal
''' the help path, and the file must end up matching src/help.html.
''' </summary>
Public Class HelpTest

    <Fact>
    Public Sub StartOpensEmbeddedHelpInBrowser()
        ' Four levels above the test output folder is the repository root, which the src and stubs
        ' paths are built from.
        Dim lRoot = System.IO.Path.GetFullPath(System.IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        Dim lBin = System.IO.Path.Combine(AppContext.BaseDirectory, "program folder")
        System.IO.Directory.CreateDirectory(lBin)
        System.IO.File.Copy(System.IO.Path.Combine(lRoot, "src", "bin", "Debug", "net48", "Embedded.exe"), System.IO.Path.Combine(lBin, "Embedded.exe"), True)
        Dim lHelp = System.IO.Path.Combine(lBin, "help.html")
        ' A thousand 'x' characters differ from the real page, so the final check fails unless the
        ' program overwrote this file.
        System.IO.File.WriteAllText(lHelp, New String("x"c, 1000))

        Dim loInfo As New System.Diagnostics.ProcessStartInfo("xvfb-run")
        loInfo.ArgumentList.Add("-a")
        loInfo.ArgumentList.Add("-e")
        loInfo.ArgumentList.Add("/dev/stderr")
        loInfo.ArgumentList.Add("-s")
        loInfo.ArgumentList.Add("-noreset")
        loInfo.ArgumentList.Add("mono")
        loInfo.ArgumentList.Add(System.IO.Path.Combine(lBin, "Embedded.exe"))
        ' Putting the stubs folder first in PATH means programs in it are found before system
        ' ones.
        loInfo.Environment("PATH") = System.IO.Path.Combine(lRoot, "stubs") & ":" & Environment.GetEnvironmentVariable("PATH")
        loInfo.RedirectStandardOutput = True
        loInfo.RedirectStandardError = True

        Using loProcess = System.Diagnostics.Process.Start(loInfo)
            ' Reading stderr starts before the wait so a full error pipe cannot stall the child,
            ' and its text explains a failure.
            Dim loErrors = loProcess.StandardError.ReadToEndAsync()
            Dim loLine = loProcess.StandardOutput.ReadLineAsync()
            Dim lOpened = loLine.Wait(60000)
            ' Killing the whole tree stops xvfb-run and everything it started, whether or not a
            ' line arrived.
            loProcess.Kill(True)
            Assert.True(lOpened, "the browser was not started within a minute")
            Assert.True(lHelp = loLine.Result, "the browser was handed " & loLine.Result & vbLf & loErrors.Result)
        End Using
        Assert.Equal(System.IO.File.ReadAllText(System.IO.Path.Combine(lRoot, "src", "help.html")), System.IO.File.ReadAllText(lHelp))
    End Sub

End Class
