''' <summary>
''' Closing the window ends the process (frmMain_FormClosing calls Environment.Exit), so these run
''' the program itself, as a user starts it, and drive it with xdotool.
''' </summary>
Public Class ExitTests
    Private ReadOnly home As String = IO.Path.Combine(IO.Path.GetTempPath(), "ql-home-" & Guid.NewGuid().ToString("N"))

    Private Function Xdotool(args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out.Trim()
    End Function

    Private Function Windows() As String()
        Return Xdotool("search --onlyvisible --name ^QuickLatin$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Starts the program and waits for its main window, the one that was not there before.</summary>
    Private Function StartProgram(ByRef window As String) As Process
        Dim before() As String = Windows()
        Dim start As New ProcessStartInfo("mono", "QuickLatin.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("XDG_CONFIG_HOME") = home & "/.config"
        start.EnvironmentVariables("XDG_DATA_HOME") = home & "/.local/share"
        Dim program As Process = Process.Start(start)
        window = Nothing
        For i As Integer = 1 To 60
            window = Windows().Except(before).LastOrDefault()
            If window IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return program
    End Function

    <Fact>
    Public Sub ExitSavesTheSettingsAndTheyComeBackAtTheNextStart()
        Dim window As String = Nothing
        Dim first As Process = StartProgram(window)
        Try
            ' File -> Exit with the mouse: the File menu, then its last item.
            For attempt As Integer = 1 To 3
                Xdotool("windowraise " & window)
                Xdotool("windowactivate --sync " & window)
                Xdotool("mousemove --window " & window & " 29 13 click 1")
                Threading.Thread.Sleep(500)
                Xdotool("mousemove --window " & window & " 62 190 click 1")
                If first.WaitForExit(5000) Then Exit For
            Next
            Assert.True(first.HasExited)
            Assert.Equal(0, first.ExitCode)
        Finally
            If Not first.HasExited Then first.Kill()
        End Try

        Dim second As Process = StartProgram(window)
        Dim again As Process = Nothing
        Try
            ' The first start had no saved size (0); closing saved the window's size for this one.
            Dim saved As String = IO.File.ReadAllText(IO.Directory.GetFiles(home, "user.config", IO.SearchOption.AllDirectories).Single())
            Assert.Matches("name=""WindowWidth"" serializeAs=""String"">\s*<value>[1-9]", saved)
            Assert.NotNull(window)
            ' A second copy says "Already running - exiting" and ends when the message is answered.
            again = StartProgram(window)
            Xdotool("windowactivate --sync " & window)
            Xdotool("key Return")
            Assert.True(again.WaitForExit(15000))
            Assert.False(second.HasExited)
        Finally
            second.Kill()
            If again IsNot Nothing AndAlso Not again.HasExited Then again.Kill()
        End Try
    End Sub
End Class
