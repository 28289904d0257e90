''' <summary>
''' Checks how words are analysed: the grammar shown on hover, dictionary forms built from stems,
''' the order of grammar lines, qu-pronouns, the age sweep, Roman numerals, and a prefix combined
''' with syncope. The GUI tests move the real pointer with Gui.PointAt and wait for the output box
''' to change. The other tests call the analysis classes directly with hand-built records. Several
''' direct tests first translate a word on the form thread so the dictionary and shared tables are
''' loaded before use.
''' </summary>
Public Class GrammarTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub HoverOverAWordShowsItsGrammar()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Gui.Translate("puella rosam amat xyzzy")
                    ' Character 1 lies inside puella, and the predicate makes PointAt wait until
                    ' the output box shows that word's stem line.
                    Gui.PointAt(f.LatinBox, 1, Function() f.OutBox.Text.Contains("puell.a"))
                    Assert.Contains("puell.a            N      1 1 NOM S F", f.OutBox.Text)
                    Assert.Contains("puella, puellae; F", f.OutBox.Text)
                    Assert.Contains("girl, maiden; young woman", f.OutBox.Text)
                    Gui.PointAt(f.LatinBox, 14, Function() f.OutBox.Text.Contains("am.at"))
                    Assert.Contains("am.at              V      1 1 PRES ACTIVE  IND 3 S", f.OutBox.Text)
                    Assert.Contains("[he/she/it loves]", f.OutBox.Text)
                    Assert.Contains("amo, amare, amavi, amatus", f.OutBox.Text)
                    ' In puella rosam amat xyzzy, the word xyzzy spans characters 18 to 22, so
                    ' index 20 falls in a word with no reading and the box holds only the
                    ' no-results line.
                    Gui.PointAt(f.LatinBox, 20, Function() f.OutBox.Text.Contains("xyzzy"))
                    Assert.Equal("[No results for xyzzy]", f.OutBox.Text)
                    ' The last letter of the text still names its word.
                    Gui.Translate("rosam amat")
                    ' The text rosam amat is ten characters long, so index 9 is the final t.
                    Gui.PointAt(f.LatinBox, 9, Function() f.OutBox.Text.Contains("am.at"))
                    Assert.Contains("am.at", f.OutBox.Text)
                End Sub)
    End Sub

    ''' <summary>
    ''' The stem list must split into at least four comma parts or s(3) fails; empty parts become
    ''' empty stems, as di,di,, does for dies.
    ''' </summary>
    Private Function Entry(part As String, w As Integer, v As Integer, stems As String, Optional gender As String = "X", Optional kind As String = "") As DICTIONARY_ENTRY
        Dim de As New DICTIONARY_ENTRY With {.Kind = kind}
        Dim s() As String = stems.Split(","c)
        de.Stem1 = s(0) : de.Stem2 = s(1) : de.Stem3 = s(2) : de.Stem4 = s(3)
        de.PartEntry.Part = part : de.PartEntry.Decl.Which = w : de.PartEntry.Decl.Var = v : de.PartEntry.Gender = gender
        Return de
    End Function

    <Fact>
    Public Sub DictionaryFormFollowsPartDeclensionAndConjugation()
        Dim svc As New bas_80_CreateDictionaryForm
        ' Each case pairs a part, declension and variant with stems; for example, noun 5/1 with
        ' stems di and di gives dies, diei.
        Assert.Equal("dies, diei; M", svc.CreateDictionaryForm(Entry("N", 5, 1, "di,di,,", "M")))
        Assert.Equal("rex, regis; M", svc.CreateDictionaryForm(Entry("N", 3, 1, "rex,reg,,", "M")))
        Assert.Equal("puer, pueri; M", svc.CreateDictionaryForm(Entry("N", 2, 3, "puer,puer,,", "M")))
        Assert.Equal("sum, esse, fui, futurus", svc.CreateDictionaryForm(Entry("V", 5, 1, "s,,fu,fut")))
        ' A fourth stem of zzz makes the fourth principal part come out as a dash.
        Assert.Equal("timeo, timere, timui,  -", svc.CreateDictionaryForm(Entry("V", 2, 1, "tim,tim,timu,zzz")))
        Assert.Equal("pervenio, pervenire, perveni, perventus", svc.CreateDictionaryForm(Entry("V", 3, 4, "perven,perven,perven,pervent")))
        ' Kind IMPERS gives the impersonal layout, with a semicolon and only three parts.
        Assert.Equal("licet; licere, licuit", svc.CreateDictionaryForm(Entry("V", 2, 1, "lic,lic,licu,licit", kind:="IMPERS")))
        Assert.Equal("talis, talis, tale", svc.CreateDictionaryForm(Entry("ADJ", 3, 2, "tal,tal,,")))
        ' Adjective 1/1 lists the three gender endings, then the comparative, then the superlative
        ' built from the fourth stem altissim.
        Assert.Equal("altus, alta, altum, altior -or -us, altissimus -a -um", svc.CreateDictionaryForm(Entry("ADJ", 1, 1, "alt,alt,alt,altissim")))
        Assert.Equal("qui, quae, quod", svc.CreateDictionaryForm(Entry("PRON", 1, 0, "qu,cu,,")))
        Assert.Equal("hic, haec, hoc", svc.CreateDictionaryForm(Entry("PRON", 3, 1, "h,h,,")))
        Assert.Equal("cum; ADV", svc.CreateDictionaryForm(Entry("ADV", 0, 0, "cum,,,")))
    End Sub

    <Fact>
    Public Sub GrammarLinesSortTheSameEitherWayRound()
        ' Only part, stem, nominative case and display text are set, so the records differ just
        ' where each assertion needs them to.
        Dim line = Function(part As String, stem As String, text As String)
                       Dim pr As New PARSE_RECORD With {.Stem = stem}
                       pr.IR.Qual.PART = part
                       pr.IR.Qual.VPAR.CS = "NOM"
                       Return New bas_40_ShowGrammar.GrammarData(pr) With {.displayGrammarLine = text}
                   End Function
        Dim order As New bas_40_ShowGrammar.GrammarDataComparer
        Dim girl = line("N", "puell", "puell.a            N      1 1 NOM S F                   [the girl]")
        Dim aGirl = line("N", "puell", "puell.a            N      1 1 NOM S F                   [a girl]")
        ' Two lines that differ only in the bracketed meaning must compare as opposites, so a sort
        ' gives the same order whichever comes first.
        Assert.Equal(-order.Compare(girl, aGirl), order.Compare(aGirl, girl))
        Dim participle = line("VPAR", "amat", "amat.us            VPAR   1 1 NOM S M PERF PASSIVE PPL")
        Dim compound = line("V", "PPL+est", "PPL+est.           V      1 1 PERF PASSIVE IND 3 S")
        ' The participle line must sort before the PPL+est compound line, and the reverse
        ' comparison must give 1.
        Assert.Equal(-1, order.Compare(participle, compound))
        Assert.Equal(1, order.Compare(compound, participle))
    End Sub

    <Fact>
    Public Sub QuPronounsAreFoundOnceWhateverTheCapitals()
        Gui.Run(Sub() Gui.Translate("puella"))
        ' TICKONS is global, so the test saves it, puts in a one-entry table holding ali with slot
        ' 0 unused, and restores it in Finally.
        Dim saved() As PREFIX_ITEM = TICKONS, savedCount As Integer = NUMBER_OF_TICKONS
        TICKONS = {Nothing, New PREFIX_ITEM With {.PREFIX = "ali", .CONNECT = "", .MNPC = 1}}
        NUMBER_OF_TICKONS = 1
        Try
            Dim lower = New bas_75_RunQu().Run_Qu("quae", "quae")
            Assert.NotEmpty(lower)
            ' The capitalised Quae must give as many readings as the lower-case form.
            Assert.Equal(lower.Count, New bas_75_RunQu().Run_Qu("Quae", "quae").Count)
        Finally
            TICKONS = saved
            NUMBER_OF_TICKONS = savedCount
        End Try
    End Sub

    <Fact>
    Public Sub AgeSweepKeepsALoneLaterReading()
        Gui.Run(Sub() Gui.Translate("puella"))
        ' A lone reading with age E sits at index 1 with last = 1; the sweep must keep it and
        ' leave last at 1.
        Dim later As New PARSE_RECORD With {.D_K = "GEN", .MNPC = 2}
        later.IR.Qual.PART = "N"
        later.IR.Age = "E"
        later.IR.Freq = "A"
        Dim arr() As PARSE_RECORD = {Nothing, later}, last As Integer = 1
        Call New bas_70_ProcessLatinWord().List_Sweep(arr, last)
        Assert.Equal(1, last)
    End Sub

    <Fact>
    Public Sub RomanNumeralsHaveTheirValueAndOtherWordsNone()
        Dim svc As New bas_76_Numerals
        ' MDCCCLXVI is 1000 + 500 + 300 + 50 + 10 + 5 + 1 = 1866, and it gives exactly one record
        ' marked RRR with part NUM.
        Dim xiv = svc.Roman_Numerals("MDCCCLXVI").Single()
        Assert.Equal("RRR", xiv.D_K)
        Assert.Equal("NUM", xiv.IR.Qual.PART)
        Assert.Equal("1866", xiv.Mean)
        ' VIIII is accepted as an additive 9, while IIX, lower-case vi and ordinary words give no
        ' record.
        Assert.Equal("9", svc.Roman_Numerals("VIIII").Single().Mean)
        Assert.Empty(svc.Roman_Numerals("puella"))
        Assert.Empty(svc.Roman_Numerals("IIX"))
        Assert.Empty(svc.Roman_Numerals("vi"))
    End Sub

    <Fact>
    Public Sub PrefixThenSyncopeParsesWhatNothingElseDid()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Gui.Translate("inamasti")
                    ' The word in is read as a prefix and amasti as syncopated amavisti, so the
                    ' English puts the verb first and the prefix meaning after it.
                    Assert.Equal("you have loved in", f.EnglishBox.Text)
                    Assert.Contains("in.                PREFIX", f.OutBox.Text)
                    Assert.Contains("amav.isti          V      1 1 PERF ACTIVE  IND 2 S", f.OutBox.Text)
                    ' A capital first letter, as at a sentence's start, gets the same prefix reading.
                    Gui.Translate("realte Realte")
                    ' Both spellings give the same two-part reading.
                    Assert.Equal("high back high back", f.EnglishBox.Text)
                    ' After the suffix is taken off, a stem that does not begin with the prefix has none.
                    Dim ralte As New STEM_INFLECTIONLIST("ralte", "ralte", New List(Of INFLECTION_RECORD))
                    Assert.Empty(New bas_75_ApplyPrefix().FindPossibleStemsForPrefix({ralte}.ToList(), "e", "", "re", ""))
                    Dim arr() As PARSE_RECORD = Nothing, last As Integer = 0
                    ' The word rosam has no prefix to take off, so Prefix_Syncope adds no record
                    ' and last stays 0.
                    Call New bas_76_Prefix_Syncope().Prefix_Syncope("rosam", arr, last)
                    Assert.Equal(0, last)
                End Sub)
    End Sub
End Class
