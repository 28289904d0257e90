Public Class HelpTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub HoverOverAGrammarLineExplainsTheToken()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Gui.Translate("puella amaverunt")
                    Gui.PointAt(f.LatinBox, 1)
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("NOM"))
                    Assert.Equal("Case:Nominative", f.StatusBarLabel.Text)
                    Assert.StartsWith("Ln: 0 Col: 3", f.LineCol.Text)
                    Gui.PointAt(f.LatinBox, 8)
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("PERF"))
                    Assert.Equal("Tense:Perfect", f.StatusBarLabel.Text)
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("amo, amare"))
                    Assert.Equal("This is the grammatical form", f.StatusBarLabel.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub RestingOnASyntaxNotePopsUpItsHelpPage()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Gui.Translate("licet")
                    Assert.StartsWith("<html>", IntellisenseMap(HelpKeyEnum.LICET))
                    f.Activate()
                    f.OutBox.Focus()
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("Impersonal verb w/licet"))
                    Assert.True(Gui.WaitFor(Function() Gui.Forms.frmHelpForm.Visible, 3000))
                    Assert.StartsWith("licet" & vbLf & "'It is allowed'", Gui.Forms.frmHelpForm.HelpTextBox.Text)
                    Gui.PointAt(f.LatinBox, 1)
                    Assert.False(Gui.Forms.frmHelpForm.Visible)
                End Sub)
    End Sub
End Class
