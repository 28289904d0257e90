''' <summary>
''' Fixed-width formatters for the record ToString methods, and the words for each grammar code
''' that the Grammar box hints show. The widths are the ones basOutbox_WhatType decodes.
''' </summary>
Public Module bas_79_TYPES

    ''' <summary>Left-aligns s in exactly width columns, padding or cutting it.</summary>
    Private Function FixedPut(s As String, width As Integer) As String
        ' Nothing is treated as an empty string, so a missing field still takes its full width in
        ' spaces; e.g. FixedPut("VPAR", 6) gives "VPAR  " and FixedPut("ABCDEFGH", 6) gives
        ' "ABCDEF".
        Return LSet(If(s, ""), width)
    End Function

    ''' <summary>
    ''' Six columns fit the longest part codes PartText knows (INTERJ, SUPINE, PREFIX, SUFFIX,
    ''' TACKON); shorter ones such as N are padded.
    ''' </summary>
    Public Function PartPut(s As String) As String
        Return FixedPut(s, 6)
    End Function
    ''' <summary>
    ''' A stem longer than 18 letters is cut to its first 18, so the columns after it stay in place.
    ''' </summary>
    Public Function StemPut(s As String) As String
        Return FixedPut(s, 18)
    End Function
    ''' <summary>
    ''' Seven columns for an ending, the same limit generateStemEndingPairs puts on ending length.
    ''' </summary>
    Public Function EndingPut(s As String) As String
        Return FixedPut(s, 7)
    End Function
    ''' <summary>
    ''' Three columns hold each case code CaseText names (NOM, GEN, ABL); X is padded with two
    ''' spaces.
    ''' </summary>
    Public Function CasePut(s As String) As String
        Return FixedPut(s, 3)
    End Function
    ''' <summary>
    ''' One column: only the first letter of a longer code survives, so number, gender and person
    ''' codes must be single letters like S, P or X.
    ''' </summary>
    Public Function NumberPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function GenderPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function PersonPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    ''' <summary>
    ''' SUPER fills all five columns; POS and COMP are padded.
    ''' </summary>
    Public Function ComparisonPut(s As String) As String
        Return FixedPut(s, 5)
    End Function
    ''' <summary>
    ''' ADVERB fills all six columns; CARD, ORD and DIST are padded.
    ''' </summary>
    Public Function NumeralSortPut(s As String) As String
        Return FixedPut(s, 6)
    End Function
    ''' <summary>
    ''' Four columns fit PRES, IMPF, PERF, PLUP and FUTP exactly; FUT gets one trailing space.
    ''' </summary>
    Public Function TensePut(s As String) As String
        Return FixedPut(s, 4)
    End Function
    ''' <summary>
    ''' Seven columns, the same width as EndingPut.
    ''' </summary>
    Public Function VoicePut(s As String) As String
        Return FixedPut(s, 7)
    End Function
    ''' <summary>
    ''' IND, SUB, IMP, INF and PPL each fill the three columns exactly.
    ''' </summary>
    Public Function MoodPut(s As String) As String
        Return FixedPut(s, 3)
    End Function
    ''' <summary>
    ''' AgePut through SourcePut each give one column, so any longer code keeps only its first
    ''' letter.
    ''' </summary>
    Public Function AgePut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function AreaPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function GeoPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function FrequencyPut(s As String) As String
        Return FixedPut(s, 1)
    End Function
    Public Function SourcePut(s As String) As String
        Return FixedPut(s, 1)
    End Function

    ''' <summary>An unknown code is returned as it is.</summary>
    Public Function PartText(code As String) As String
        ' The same letter means different things across these tables: N is Noun here, Neuter in
        ' GenderText and Proper name in NounKindText, so the caller must choose the table by the
        ' field the code came from.
        Select Case code
            Case "N" : Return "Noun"
            Case "V" : Return "Verb"
            Case "VPAR" : Return "Verb participle"
            Case "SUPINE" : Return "Supine"
            Case "ADJ" : Return "Adjective"
            Case "ADV" : Return "Adverb"
            Case "PRON" : Return "Pronoun"
            Case "PACK" : Return "Packed pronoun (with a tackon)"
            Case "NUM" : Return "Numeral"
            Case "PREP" : Return "Preposition"
            Case "CONJ" : Return "Conjunction"
            Case "INTERJ" : Return "Interjection"
            Case "PREFIX" : Return "Prefix"
            Case "SUFFIX" : Return "Suffix"
            Case "TACKON" : Return "Tackon (joined to the end of a word)"
            Case Else : Return code
        End Select
    End Function

    ''' <summary>
    ''' As in PartText, a code not listed comes back unchanged, so a hint can show the raw code
    ''' instead of failing.
    ''' </summary>
    Public Function CaseText(code As String) As String
        Select Case code
            Case "NOM" : Return "Nominative"
            Case "VOC" : Return "Vocative"
            Case "ACC" : Return "Accusative"
            Case "GEN" : Return "Genitive"
            Case "LOC" : Return "Locative"
            Case "DAT" : Return "Dative"
            Case "ABL" : Return "Ablative"
            ' X is the wildcard code for "any"; NumberText, GenderText, ComparisonText and
            ' NumeralSortText read it the same way.
            Case "X" : Return "Any case"
            Case Else : Return code
        End Select
    End Function

    Public Function NumberText(code As String) As String
        Select Case code
            ' P means Plural here but Person in NounKindText.
            Case "S" : Return "Singular"
            Case "P" : Return "Plural"
            Case "X" : Return "Singular or plural"
            Case Else : Return code
        End Select
    End Function

    Public Function GenderText(code As String) As String
        Select Case code
            Case "M" : Return "Masculine"
            Case "F" : Return "Feminine"
            Case "N" : Return "Neuter"
            Case "C" : Return "Common (masculine or feminine)"
            Case "X" : Return "Any gender"
            Case Else : Return code
        End Select
    End Function

    Public Function NounKindText(code As String) As String
        Select Case code
            Case "A" : Return "Abstract"
            Case "N" : Return "Proper name"
            Case "L" : Return "Place"
            Case "P" : Return "Person"
            Case Else : Return code
        End Select
    End Function

    Public Function PronounKindText(code As String) As String
        Select Case code
            Case "PERS" : Return "Personal"
            Case "REL" : Return "Relative"
            Case "REFLEX" : Return "Reflexive"
            Case "DEMONS" : Return "Demonstrative"
            Case "INTERR" : Return "Interrogative"
            Case "INDEF" : Return "Indefinite"
            Case "ADJECT" : Return "Adjectival"
            Case Else : Return code
        End Select
    End Function

    Public Function ComparisonText(code As String) As String
        Select Case code
            Case "POS" : Return "Positive"
            Case "COMP" : Return "Comparative"
            Case "SUPER" : Return "Superlative"
            Case "X" : Return "Any degree"
            Case Else : Return code
        End Select
    End Function

    Public Function NumeralSortText(code As String) As String
        Select Case code
            Case "CARD" : Return "Cardinal (one, two)"
            Case "ORD" : Return "Ordinal (first, second)"
            Case "DIST" : Return "Distributive (one each, two each)"
            Case "ADVERB" : Return "Numeral adverb (once, twice)"
            Case "X" : Return "Any sort"
            Case Else : Return code
        End Select
    End Function

    ''' <summary>
    ''' TenseText, MoodText, NounKindText, PronounKindText and VerbKindText have no X case, so an X
    ''' code is shown as X.
    ''' </summary>
    Public Function TenseText(code As String) As String
        Select Case code
            Case "PRES" : Return "Present"
            Case "IMPF" : Return "Imperfect"
            Case "FUT" : Return "Future"
            Case "PERF" : Return "Perfect"
            Case "PLUP" : Return "Pluperfect"
            Case "FUTP" : Return "Future perfect"
            Case Else : Return code
        End Select
    End Function

    Public Function MoodText(code As String) As String
        Select Case code
            Case "IND" : Return "Indicative"
            Case "SUB" : Return "Subjunctive"
            Case "IMP" : Return "Imperative"
            Case "INF" : Return "Infinitive"
            Case "PPL" : Return "Participle"
            Case Else : Return code
        End Select
    End Function

    Public Function VerbKindText(code As String) As String
        Select Case code
            Case "DEP" : Return "Deponent (passive forms, active meaning)"
            Case "SEMIDEP" : Return "Semi-deponent (passive forms in the perfect)"
            Case "PERFDEF" : Return "Perfect forms with present meaning"
            Case "IMPERS" : Return "Impersonal (it ...)"
            Case "TO_BE" : Return "The verb to be"
            Case "TO_BEING" : Return "Compound of to be"
            Case Else : Return code
        End Select
    End Function

End Module
