''' <summary>
''' Starts the program, checks that the splash appeared and that the Latin box began with its
''' placeholder, then inside Gui.Run checks that the main window has replaced the splash.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartShowsSplashThenMainWindowWithPlaceholder()
        Gui.StartProgram()
        Assert.True(Gui.SplashShown)
        Assert.Equal("Type Latin Text Here", Gui.LatinTextAtStart)
        Gui.Run(Sub()
                    Assert.True(Gui.Forms.frmMain.Visible)
                    Assert.False(Gui.Forms.frmSplashForm.Visible)
                End Sub)
    End Sub
End Class
