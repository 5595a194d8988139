Public Class HelpTest

    <Fact>
    Public Sub StartOpensEmbeddedHelpInBrowser()
        Dim lRoot = System.IO.Path.GetFullPath(System.IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
        Dim lBin = System.IO.Path.Combine(lRoot, "src", "bin", "Debug", "net48")
        Dim lHelp = System.IO.Path.Combine(lBin, "help.html")
        System.IO.File.Delete(lHelp)

        Dim loInfo As New System.Diagnostics.ProcessStartInfo("xvfb-run")
        loInfo.ArgumentList.Add("-a")
        loInfo.ArgumentList.Add("mono")
        loInfo.ArgumentList.Add(System.IO.Path.Combine(lBin, "Embedded.exe"))
        loInfo.Environment("PATH") = System.IO.Path.Combine(lRoot, "stubs") & ":" & Environment.GetEnvironmentVariable("PATH")
        loInfo.RedirectStandardOutput = True

        Using loProcess = System.Diagnostics.Process.Start(loInfo)
            Dim loLine = loProcess.StandardOutput.ReadLineAsync()
            Dim lOpened = loLine.Wait(60000)
            loProcess.Kill(True)
            Assert.True(lOpened, "the browser was not started within a minute")
            Assert.Equal(lHelp, loLine.Result)
        End Using
        Assert.Equal(System.IO.File.ReadAllText(System.IO.Path.Combine(lRoot, "src", "help.html")), System.IO.File.ReadAllText(lHelp))
    End Sub

End Class
