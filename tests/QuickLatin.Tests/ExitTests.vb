''' <summary>
''' Closing the window ends the process (frmMain_FormClosing calls Environment.Exit), so these run
''' the program itself, as a user starts it, and drive it with xdotool.
''' </summary>
Public Class ExitTests
    Private ReadOnly home As String = IO.Path.Combine(IO.Path.GetTempPath(), "ql-home-" & Guid.NewGuid().ToString("N"))

    Private Function StartProgram() As Process
        Dim start As New ProcessStartInfo("mono", "QuickLatin.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("XDG_CONFIG_HOME") = home & "/.config"
        start.EnvironmentVariables("XDG_DATA_HOME") = home & "/.local/share"
        Return Process.Start(start)
    End Function

    Private Function Xdotool(args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out.Trim()
    End Function

    ''' <summary>The id of the program's main window, once it shows.</summary>
    Private Function MainWindow() As String
        For i As Integer = 1 To 60
            Dim found As String = Xdotool("search --onlyvisible --name ^QuickLatin$")
            If found <> "" Then Return found.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last()
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub ExitSavesTheSettingsAndTheyComeBackAtTheNextStart()
        Dim first As Process = StartProgram()
        Dim window As String = MainWindow()
        Xdotool("windowactivate --sync " & window)
        Xdotool("key --clearmodifiers alt+f Up Return")
        Assert.True(first.WaitForExit(15000))
        Assert.Equal(0, first.ExitCode)

        Dim second As Process = StartProgram()
        Try
            ' The first start had no saved size (0); closing saved the window's size for this one.
            Dim saved As String = IO.File.ReadAllText(IO.Directory.GetFiles(home, "user.config", IO.SearchOption.AllDirectories).Single())
            Assert.Matches("name=""WindowWidth"" serializeAs=""String"">\s*<value>[1-9]", saved)
            Assert.NotEmpty(MainWindow())
            ' A second copy says "Already running - exiting" and ends when the message is answered.
            Dim again As Process = StartProgram()
            Threading.Thread.Sleep(5000)
            Xdotool("key Return")
            Assert.True(again.WaitForExit(15000))
            Assert.False(second.HasExited)
        Finally
            second.Kill()
        End Try
    End Sub
End Class
