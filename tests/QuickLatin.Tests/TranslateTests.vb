Imports QuickLatin.bas71_EnglishWordForms

Public Class TranslateTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so the program is started again before every
    ''' Fact.
    ''' </summary>
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub ReadmeExampleFillsEnglishBoxAndCounts()
        Gui.Run(Sub()
                    ' The expected text shows each noun gaining "the", each third-person verb
                    ' gaining "he/she/it", and the final period kept in place.
                    Gui.Translate("Puella rosam amat et rex servos mittit.")
                    Assert.Equal("the girl the rose he/she/it loves and the king the slaves he/she/it sends.", Gui.Forms.frmMain.EnglishBox.Text)
                    ' The status label reading "Done." shows that the run finished and was not
                    ' stopped.
                    Assert.Equal("Done.", Gui.Forms.frmMain.StatusBarLabel.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub PlaceholderOrEmptyTextDoesNothing()
        Gui.Run(Sub()
                    Gui.Forms.frmMain.EnglishBox.Text = "old"
                    ' The placeholder text leaves the earlier English untouched, while empty input
                    ' ends with an empty English box.
                    Gui.Translate("Type Latin Text Here")
                    Assert.Equal("old", Gui.Forms.frmMain.EnglishBox.Text)
                    Gui.Translate("")
                    Assert.Equal("", Gui.Forms.frmMain.EnglishBox.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub UnknownsOnlyListsTheWordsNotFound()
        Gui.Run(Sub()
                    ' The setting is shared by every test, so the Finally block turns it off again
                    ' whether or not the asserts pass.
                    Gui.Settings.UnknownsOnly = True
                    Try
                        Gui.Messages.Clear()
                        Gui.Translate("puella xyzzy rosam xyzzy plugh")
                        ' Only the two unknown words are listed, each after its count, with xyzzy
                        ' (seen twice) ahead of plugh (seen once); the known words puella and
                        ' rosam are left out.
                        Assert.Equal("2 xyzzy" & vbCrLf & "1 plugh", Gui.Forms.frmMain.EnglishBox.Text.Trim())
                        Assert.Contains(Gui.Messages, Function(m) m.Contains("Unknowns done"))
                    Finally
                        Gui.Settings.UnknownsOnly = False
                    End Try
                End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsALongTranslationEarly()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Dim panel = f.ToolStripContainer1.TopToolStripPanel
                    ' The toolbar must be shown and lie fully inside its panel; otherwise clicking
                    ' Stop would prove nothing.
                    Assert.True(panel.Visible AndAlso panel.ClientRectangle.Contains(f.ToolStrip1.Bounds), "toolbar hidden")
                    Dim words As Integer = 3000
                    ' The DuringWork hook clicks Stop while the translation is still running.
                    Gui.DuringWork = Sub() f.StopButton1.PerformClick()
                    Gui.Translate(String.Join(" ", Enumerable.Repeat("puella", words)))
                    Dim english As Integer = f.EnglishBox.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Length
                    ' Each "puella" becomes two English words, "the girl", so a full run gives
                    ' 6000 words; any count from 1 to 5999 shows that output began but stopped
                    ' early.
                    Assert.InRange(english, 1, 2 * words - 1)
                End Sub)
    End Sub

    <Fact>
    Public Sub CompoundTensesAndLongerEndingsGiveTheirEnglish()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    ' Each compound form is the participle followed by a form of esse, and the
                    ' whole phrase must come out as one English verb.
                    Gui.Translate("amatus fuisset")
                    Assert.Equal("he/she/it would have been loved", f.EnglishBox.Text)
                    Gui.Translate("amatus fuerit")
                    Assert.Equal("he/she/it will have been loved", f.EnglishBox.Text)
                    Gui.Translate("amatis")
                    Assert.Equal("you love", f.EnglishBox.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub OneLetterWordsBetweenPunctuationTranslate()
        Gui.Run(Sub()
                    ' The one-letter numerals V and X become 5 and 10, and the comma and period
                    ' stay next to them.
                    Gui.Translate("V, X.")
                    Assert.Equal("5, 10.", Gui.Forms.frmMain.EnglishBox.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub AlternateLatinAndEnglishInterleavesLines()
        Gui.Run(Sub()
                    Gui.Settings.AlternateLatinAndEnglish = True
                    Try
                        Gui.Translate("puella rosam amat" & vbLf & "rex servos mittit")
                        ' Each Latin line is followed by its English line; the lines are trimmed
                        ' so that padding or line-end characters do not affect the comparison.
                        Assert.Equal({"puella rosam amat", "the girl the rose he/she/it loves", "rex servos mittit", "the king the slaves he/she/it sends"},
                                     Gui.Forms.frmMain.EnglishBox.Lines.Select(Function(l) l.Trim()).ToArray())
                    Finally
                        Gui.Settings.AlternateLatinAndEnglish = False
                    End Try
                End Sub)
    End Sub

    <Fact>
    Public Sub VerbTableGivesPersonTenseAndIrregularForms()
        Gui.Run(Sub() Gui.Translate("puella"))
        ' The same mood, voice, tense, number and person with the last flag True gives Nothing,
        ' but the future participle with True gives "about to".
        Dim perfect = bas_71_utils.findTVerbRecord("IND", "ACTIVE", "PERF", "S", "3", False)
        Assert.Equal("he/she/it", perfect.Word_Person_Prefix)
        Assert.Equal("has", perfect.Word_Tense_Prefix)
        Assert.Equal(TVerbEnum.EndingTypeEnum.PAST_PARTICIPLE, perfect.Word_Suffix)
        Assert.Equal("about to", bas_71_utils.findTVerbRecord("PPL", "ACTIVE", "FUT", "X", "0", True).Word_Tense_Prefix)
        Assert.Null(bas_71_utils.findTVerbRecord("IND", "ACTIVE", "PERF", "S", "3", True))

        Dim stem As String = "go", suffix As String = "ed"
        ' The call rewrites stem and suffix in place: the irregular "go" yields "went", while the
        ' regular "walk" keeps its stem plus "ed".
        bas_71_utils.lookupStemInAllEnglishVerbForms(stem, TVerbEnum.EndingTypeEnum.PAST_SIMPLE, suffix)
        Assert.Equal("went", stem & suffix)
        stem = "walk" : suffix = "ed"
        bas_71_utils.lookupStemInAllEnglishVerbForms(stem, TVerbEnum.EndingTypeEnum.PAST_SIMPLE, suffix)
        Assert.Equal("walked", stem & suffix)
    End Sub

    <Fact>
    Public Sub AdjectiveComparisonFollowsTheEnglishRules()
        Dim english As New bas71_EnglishWordFormsService
        ' The expected forms cover a doubled final consonant, y turning into i, no doubled e,
        ' "more" for a long word, an irregular form, and POS returning the word unchanged.
        Assert.Equal("bigger", english.AdjectiveDMeaning("COMP", "big"))
        Assert.Equal("happiest", english.AdjectiveDMeaning("SUPER", "happy"))
        Assert.Equal("larger", english.AdjectiveDMeaning("COMP", "large"))
        Assert.Equal("more beautiful", english.AdjectiveDMeaning("COMP", "beautiful"))
        Assert.Equal("best", english.AdjectiveDMeaning("SUPER", "good"))
        Assert.Equal("high", english.AdjectiveDMeaning("POS", "high"))
    End Sub
End Class
