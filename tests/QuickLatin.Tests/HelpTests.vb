''' <summary>
''' Checks the help shown while hovering over the output box. The status bar names the grammar token
''' under the pointer, and resting on a syntax note opens the help form with that note's page. Each
''' step translates, then points at a character found by searching the output text. It then waits on
''' a status-bar or form condition, because the text changes only after mouse-move events have been
''' handled.
''' </summary>
Public Class HelpTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub HoverOverAGrammarLineExplainsTheToken()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    ' One word translated shows its grammar at once, as hovering over it does.
                    Gui.Translate("puella")
                    ' Searching for NOM makes the pointer land on the case token whatever the
                    ' column widths; the line and column readout is checked as well.
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("NOM"), Function() f.StatusBarLabel.Text.StartsWith("Case"))
                    Assert.Equal("Case:Nominative", f.StatusBarLabel.Text)
                    Assert.StartsWith("Ln: 0 Col: 3", f.LineCol.Text)
                    Gui.Translate("amaverunt")
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("PERF"), Function() f.StatusBarLabel.Text.StartsWith("Tense"))
                    Assert.Equal("Tense:Perfect", f.StatusBarLabel.Text)
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("amo, amare"), Function() f.StatusBarLabel.Text.StartsWith("This is"))
                    Assert.Equal("This is the grammatical form", f.StatusBarLabel.Text)
                    ' A participle line has voice before mood, as a verb line does.
                    Gui.Translate("amatus")
                    ' An offset of 5 puts the pointer on the sixth letter of PASSIVE, well inside
                    ' the token.
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("PASSIVE") + 5, Function() f.StatusBarLabel.Text.StartsWith("Voice"))
                    Assert.Equal("Voice:PASSIVE", f.StatusBarLabel.Text)
                    Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("PPL"), Function() f.StatusBarLabel.Text.StartsWith("Mood"))
                    Assert.Equal("Mood:Participle", f.StatusBarLabel.Text)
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
                    ' The help form opens only after the pointer has rested on the note, so its
                    ' visibility is polled for up to 3 s.
                    Assert.True(Gui.WaitFor(Function() Gui.Forms.frmHelpForm.Visible, 3000))
                    Assert.StartsWith("licet" & vbLf & "'It is allowed'", Gui.Forms.frmHelpForm.HelpTextBox.Text)
                    ' Moving back over the Latin box must close the help form that the note
                    ' opened.
                    Gui.PointAt(f.LatinBox, 1, Function() Not Gui.Forms.frmHelpForm.Visible)
                    Assert.False(Gui.Forms.frmHelpForm.Visible)
                End Sub)
    End Sub
End Class
