Public Class StartTests
    <Fact>
    Public Sub StartShowsSplashThenMainWindowWithPlaceholder()
        Gui.Run(Sub()
                    Global.QuickLatin.form.main.basStartup.basStartupMain()
                    Assert.True(Gui.Forms.frmSplashForm.Visible)
                    Assert.True(Gui.WaitFor(Function() Gui.Forms.frmMain.Visible))
                    Assert.False(Gui.Forms.frmSplashForm.Visible)
                    Assert.Equal("Type Latin Text Here", Gui.Forms.frmMain.LatinBox.Text)
                End Sub)
    End Sub
End Class
