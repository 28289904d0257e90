' Builds a list of grammar hints (SyntaxNote objects) for one parsed Latin word, using the word's
' part of speech, its inflection details (case, tense, voice, mood, person), its KIND, its
' normalised spelling and its dictionary headword. The main builder runs a long series of
' independent tests and appends a note, with a help key and the record's MNPC, for each test that
' passes. Small helper predicates sort verbs and nouns into groups (fearing, indirect statement,
' indirect command, jubeo/veto, gerundive) by matching prefixes of the headword. Nothing is kept
' between calls: each call reads only its argument and returns a new list.
Imports QuickLatin.bas_23_Words
Imports QuickLatin.bas_30_ParseRecord
Imports QuickLatin.bas_22_Dictionary
Imports log4net

Namespace bas_40_ShowGrammar

''' <summary>
''' Holds no fields, and every function works only from its arguments, so one instance can serve any
''' number of rows and notes from one row never carry over into another.
''' </summary>
Public Class SyntaxNoteService

    ''' <summary>
    ''' Runs every test in turn with plain If blocks and never stops at a match, so one row can
    ''' collect many notes, in the order the tests appear. It sees only this one row and never its
    ''' neighbours, so each note is a hint about what may follow. grammarRow.PR, its IR.Qual and
    ''' ShowGrammar_DictionaryForm must be set, because StartsWith and EndsWith are called on them
    ''' directly and throw on Nothing. When no test passes, the result is an empty list.
    ''' </summary>
    Public Function generateNoteFromGrammarRow(ByVal grammarRow As GrammarData) As List(Of SyntaxNote)
        Dim result As New List(Of SyntaxNote)
        ' Passed as the third argument of nearly every note below. The emphasis tackon note passes
        ' -1 and the -que note passes 0 instead.
        Dim MNPC As Integer = grammarRow.PR.MNPC
        ' Word tests below compare against this normalised form, so their literals are spelled to
        ' match it. Tests that need the lemma use ShowGrammar_DictionaryForm instead.
        Dim LatinWord As String = bas_99_String.normaliseWord(grammarRow.PR.LatinWord)

        ' Inside this block a leading dot stands for grammarRow.PR.IR.Qual.
        With grammarRow.PR.IR.Qual
            ' Matches only a TACKON whose stem is exactly "met" or "pte". The Or pair is in
            ' brackets, so both stems depend on the TACKON test.
            If .PART = "TACKON" And (
                (grammarRow.PR.Stem = "met") Or (grammarRow.PR.Stem = "pte")
                ) Then
                result.Add(New SyntaxNote("-met/-apte adds emphasis. ", IntellisenseModule.HelpKeyEnum.MET_TACKON, -1))
            End If
            If (.PART = "ADJ") AndAlso (.ADJ.CO = "COMP") Or (.PART = "ADV" AndAlso .ADV.CO = "COMP") Then
                result.Add(New SyntaxNote("COMP can also mean 'quite ~', 'rather ~', or 'too ~'", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            End If
            ' AndAlso stops at the first false test, so the VPAR sub-fields are read only after
            ' PART is known to be VPAR. A row that passes here also meets the later VPAR PERF
            ' PASSIVE and ablative-absolute perfect tests, so it gets three notes in all.
            If .PART = "VPAR" AndAlso .VPAR.TVM.Tense = "PERF" AndAlso .VPAR.CS = "ABL" AndAlso .VPAR.TVM.Voice = "PASSIVE" AndAlso .VPAR.TVM.Mood = "PPL" Then
                result.Add(New SyntaxNote("ABL plus PERF/PASSIVE/PPL may be part of ablative absolute", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            End If
        End With

        '############################################################################################################
        ' Irregular entries: tam
        '############################################################################################################
        If LatinWord = "tam" Then
            ' "tam" also matches the tam...quam correlative test further down, so it gets two
            ' notes.
            result.Add(New SyntaxNote("tam + ADJ/ADV => so + Result Clause;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        '############################################################################################################
        ' Irregular entries: qui
        '############################################################################################################
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("qui, quae, quod") Then
            ' Any row whose headword starts "qui, quae, quod" gets these two notes and two more
            ' from the result-clause block, four in all. Each note has the row's own inflected
            ' spelling inserted into its text.
            result.Add(New SyntaxNote("Relative clause: " & LatinWord & " agrees with preceding N or PRON in number + gender. Case depends on its role in sub-clause. Does not cause SUB.",
                                           IntellisenseModule.HelpKeyEnum.REL_CLAUSE, MNPC))
            result.Add(New SyntaxNote("Purpose clause: " & LatinWord & " + SUBJ expresses purpose, (""in order that"").", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        '############################################################################################################
        ' Irregular entries
        '############################################################################################################
        If LatinWord = "ut" Then
            ' "ut" also meets the ita/sic...ut and simul...ut tests, and as a CONJ the ut-clause
            ' test. A conjunction "ut" therefore ends with four notes from this method.
            result.Add(New SyntaxNote("Can mean 'like' - noun + ut + noun; ut quid => 'why';", IntellisenseModule.HelpKeyEnum.UT_means_like, MNPC))
        End If

        ' The trailing comma means the headword must be exactly "alius" followed by its next part.
        ' A longer headword that merely begins with those letters does not match.
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("alius,") Then
            result.Add(New SyntaxNote("Correlative:  When 'alius' is repeated in different forms, translate them twice, once with 'some', then again with 'other(s)';", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        If LatinWord = "et" Then
            result.Add(New SyntaxNote("Correlative: et ... et => both ... and; et...necque => both...and not;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        If LatinWord = "neque" Or LatinWord = "nec" Then
            result.Add(New SyntaxNote("Correlative: neque/nec ... neque/nec => neither ... nor; et...necque => both...and not;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' "tum" also matches the cum...tum test below, so it receives both correlative readings.
        If LatinWord = "tum" Then
            result.Add(New SyntaxNote("Correlative: tum ... tum => as often as ... (so often);", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        ' "ac" and "atque" match here and again in the idem...ac and simul...atque tests, so
        ' either word gets three correlative notes.
        If LatinWord = "alius" Or LatinWord = "aliter" Or LatinWord = "atque" Or LatinWord = "ac" Then
            result.Add(New SyntaxNote("Correlative: alius/aliter ... ac/atque => differently/otherwise ... from/than;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        If LatinWord = "cum" Or LatinWord = "tum" Then
            result.Add(New SyntaxNote("Correlative: cum ... tum => both ... and;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        ' All four eo/quo/quod notes are added together whenever any of the three words is parsed
        ' as an adverb. The test does not narrow down which pairing applies.
        If (LatinWord = "eo" Or LatinWord = "quo" Or LatinWord = "quod") And grammarRow.PR.IR.Qual.PART = "ADV" Then
            result.Add(New SyntaxNote("Correlative: eo + COMP ... quod + COMP => the ~er ... the ~er, by this much ... by so much;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            result.Add(New SyntaxNote("Correlative: eo ... quo => (to) there ... (to) where;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            result.Add(New SyntaxNote("Correlative: eo ... quod => (for the reason) ... that/ ... because;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            result.Add(New SyntaxNote("Correlative: quo ... eo => the more ... the more. 'quo plus edo, eo laetior sum' = the more I eat, the more happy I am;", IntellisenseModule.HelpKeyEnum.QUO_EO, MNPC))
        End If

        If LatinWord = "ibi" Or LatinWord = "ubi" And grammarRow.PR.IR.Qual.PART = "ADV" Then
            result.Add(New SyntaxNote("Correlative: ibi ... ubi => there ... where;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        ' The "eadem" prefix has no comma, so any headword beginning with those letters matches.
        ' "ac" and "atque" pass on the word alone, whatever the headword.
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("idem,") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("eadem") Or (LatinWord = "ac" Or LatinWord = "atque") Then
            result.Add(New SyntaxNote("Correlative: idem/eadem/idem...ac/atque => the same...as", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "ita" Or LatinWord = "sic" Or LatinWord = "ut" Then
            result.Add(New SyntaxNote("Correlative: ita/sic...ut => just/in the same way...as;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "simul" Or LatinWord = "ac" Or LatinWord = "atque" Or LatinWord = "ut" Then
            result.Add(New SyntaxNote("Correlative: simul...at/atque/ut => ...as soon as;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' On their headwords, "talis" and "tantus" can also reach the result-clause note when
        ' parsed as ADV or ADJ.
        If LatinWord = "talis" Or LatinWord = "qualis" Then
            result.Add(New SyntaxNote("Correlative: talis...qualis => such(...)as;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "tam" Or LatinWord = "quam" Then
            result.Add(New SyntaxNote("Correlative: tam... quam => as/so...as, both...and;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' Both notes go to either headword. The partitive-genitive note is given even when no
        ' genitive follows, because only this one word is examined.
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("tantus,") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("quantus,") Then
            result.Add(New SyntaxNote("Correlative: tantus,-a,-um...quantus,-a,-um => as much/great...as", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            result.Add(New SyntaxNote("If followed by GEN (partitive genitive), quantum tarditatis => as much delay...as", IntellisenseModule.HelpKeyEnum.QUANTUM_PARTITIVE_GEN, MNPC))
        End If
        If LatinWord = "tanto" Or LatinWord = "quanto" Then
            result.Add(New SyntaxNote("Correlative: tanto + COMP ... quanto + COMP => the ~er ... the ~er;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' "tot" also meets the result-clause test when parsed as ADV or ADJ.
        If LatinWord = "tot" Or LatinWord = "quot" Then
            result.Add(New SyntaxNote("Correlative: tot ... quot => as many ... as;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' Here "totiens" is matched on the word. The result-clause test finds it by headword
        ' prefix instead.
        If LatinWord = "totiens" Or LatinWord = "quotiens" Then
            result.Add(New SyntaxNote("Correlative: totiens ... quotiens => as often as ... (so often);", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "qua" Then
            result.Add(New SyntaxNote("Correlative: qua ... qua => on the one hand ... on the other hand;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "modo" Then
            result.Add(New SyntaxNote("Correlative: modo ... modo => now ... now;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "aut" Or LatinWord = "uel" Then
            result.Add(New SyntaxNote("Correlative: vel...vel/aut...aut => either...or;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        If LatinWord = "siue" Or LatinWord = "seu" Then
            result.Add(New SyntaxNote("Correlative: sive/seu...sive => whether...or;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        '############################################################################################################
        ' Supine
        '############################################################################################################
        If grammarRow.PR.IR.Qual.PART = "SUPINE" And grammarRow.PR.IR.Qual.SUPINE.CS = "ACC" And LatinWord.EndsWith("um") Then
            ' Reached only for an ACC supine whose normalised word ends in "um". For example,
            ' "petitum" passes all three tests and gets both the purpose note and the idiom note.
            result.Add(New SyntaxNote("SUPINE: -um used to express purpose after verbs of motion/implying motion: legatos misit pacem petitum => He sent ambassadors to seek peace;",
                                           IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
            result.Add(New SyntaxNote("SUPINE: nuptum dare/collocare => to give in marriage; venerunt questum iniurias => they came to complain of wrongs;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If
        ' The ABL supine must end in "u", as "dictu" does. An ABL supine row ending otherwise gets
        ' no supine note.
        If grammarRow.PR.IR.Qual.PART = "SUPINE" And grammarRow.PR.IR.Qual.SUPINE.CS = "ABL" And LatinWord.EndsWith("u") Then
            result.Add(New SyntaxNote("SUPINE: -u used after adjectives, and fas, nefas and opus: mirabile dictu => wonderful to tell; rem auditu => a thing to hear of;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        '############################################################################################################
        ' Indirect command
        '############################################################################################################
        If isVerbIntroducingIndirectCommand(grammarRow.PR.IR.Qual.PART, grammarRow.PR.ShowGrammar_DictionaryForm) Then
            ' Given when the helper finds a command or advice verb by headword prefix. The helper
            ' returns False for every non-verb.
            result.Add(New SyntaxNote("Indirect command: command/advise verb +  ut/ne + PRES or IMPF subjunctive;", IntellisenseModule.HelpKeyEnum.INDIRECT_COMMAND, MNPC))
        End If
        If isJubeoOrVetoIntroducingIndirectCommand(grammarRow.PR.IR.Qual.PART, grammarRow.PR.ShowGrammar_DictionaryForm, LatinWord) Then
            ' jubeo and veto are not in the ut/ne list, so they get only this
            ' accusative-plus-infinitive note and not the ut/ne one.
            result.Add(New SyntaxNote("Indirect command: jubeo or veto + accusative + infinitive => ask to, forbid to;", IntellisenseModule.HelpKeyEnum.IUBEO, MNPC))
        End If

        '############################################################################################################
        ' Purpose clause NOTE: INS and IO would be better for showing word variations -ae can be both here as SUBJ & DAT
        '############################################################################################################
        If (grammarRow.PR.IR.Qual.PART = "CONJ") And ((LatinWord = "ut") Or (LatinWord = "uti") Or (LatinWord = "ne")) Then
            ' A CONJ "ne" gets this note and the next one. "uti" gets only this one.
            result.Add(New SyntaxNote("ut + IND usually means 'as' or 'when'. ut + SUBJ => indirect command, purpose, result or fearing clause.", IntellisenseModule.HelpKeyEnum.UT_CLAUSES, MNPC))
        End If

        If (grammarRow.PR.IR.Qual.PART = "CONJ") And (LatinWord = "ne") Then
            result.Add(New SyntaxNote("ne + SUBJ => let it not ~.", IntellisenseModule.HelpKeyEnum.NE_plus_SUBJ, MNPC))
        End If
        If (grammarRow.PR.IR.Qual.PART = "CONJ") And ((LatinWord = "neu") Or (LatinWord = "neue")) Then
            result.Add(New SyntaxNote("neu or neue introduces a second purpose clause.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        ' this is a major judgement call:
        If LatinWord = "quo" And grammarRow.PR.IR.Qual.PART = "CONJ" Then
            ' Needs CONJ, so the adverb "quo" goes to the correlative notes above instead.
            result.Add(New SyntaxNote("Purpose clause: quo+ADJ/ADV+COMP => ut.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "ADV" And (LatinWord = "idcirco" Or LatinWord = "ideo" Or LatinWord = "eo" Or LatinWord = "propterea") Then
            ' An adverb "eo" also meets the earlier eo/quo/quod test, so it collects those four
            ' correlative notes plus this one.
            result.Add(New SyntaxNote("This word signals that a purpose clause may be present.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        If LatinWord = "consilio" Then
            ' These word-only tests fire on any "consilio", "causa" or "re", whether or not
            ' "eo"/"ea" stands next to it.
            result.Add(New SyntaxNote("Purpose clause: eo consilio => with this/that intention.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        If LatinWord = "causa" Then
            result.Add(New SyntaxNote("Purpose clause: eo causa => for this/that reason.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        If LatinWord = "re" Then
            result.Add(New SyntaxNote("Purpose clause: ea re => for this/that reason.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        If LatinWord = "se" Or LatinWord = "suus" Then
            ' When "se" is parsed as a PRON, it also gets the ACC + INF note further down.
            result.Add(New SyntaxNote("se or suus in a purpose clause is likely to refer back to subject of main clause.", IntellisenseModule.HelpKeyEnum.PURPOSE_CLAUSE, MNPC))
        End If

        '############################################################################################################
        ' Result Clause NOTE: INS and IO would be better for showing word variations -que is both here as SUBJ & DAT
        '############################################################################################################

        If (grammarRow.PR.IR.Qual.PART = "ADV" Or grammarRow.PR.IR.Qual.PART = "ADJ") And
                (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("talis, talis, tale") Or
                grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("tantus, tanta, tantum") Or
                LatinWord = "tot" Or
                LatinWord = "ita" Or
                LatinWord = "sic" Or
                LatinWord = "adeo" Or
                grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("totiens,")) Then
            ' Reached only when the part is ADV or ADJ and one of the listed words or headword
            ' prefixes matches. The word is inserted into the text, for example "ita frequently
            ' signals a following result clause."
            result.Add(New SyntaxNote("Result clause: " & LatinWord & " frequently signals a following result clause.  'adeo ut'='to such a degree that'",
                                           IntellisenseModule.HelpKeyEnum.RESULT_CLAUSE, MNPC))
        End If

        If LatinWord = "quam" And grammarRow.PR.IR.Qual.PART = "ADV" Then
            ' An adverb "quam" also matches the tam...quam test, so it gets both notes.
            result.Add(New SyntaxNote("Result clause: COMP + quam qui or quam ut + subjunctive => too ~ to verb.", IntellisenseModule.HelpKeyEnum.QUAM_QUI, MNPC))
        End If

        '############################################################################################################
        ' Result Clause + ===
        '############################################################################################################
        '$$$$$$$$$$$$ WARNING, this is included because it is fairly common, there are adj/pron/N/V versions of this word
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("qui, quae, quod") Then
            ' The relative is caught by headword prefix, so every inflected form passes, and its
            ' own spelling is shown in the note text.
            result.Add(New SyntaxNote("Result clause: " & LatinWord & " plus subjunctive => 'that'.", IntellisenseModule.HelpKeyEnum.RESULT_CLAUSE, MNPC))
            result.Add(New SyntaxNote("Result clause: est/sunt + " & LatinWord & " + subjunctive => there are some who..., generic subjunctive.",
                                           IntellisenseModule.HelpKeyEnum.RESULT_CLAUSE, MNPC))
        End If

        ' "dignus" has no separator, so any headword beginning with it matches. "indignus" needs
        ' its own test because it does not start with "dignus".
        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("dignus") Then
            result.Add(New SyntaxNote("Result clause: " & LatinWord & " plus sum qui => I am worthy to ~ / I deserve to ~.", IntellisenseModule.HelpKeyEnum.DIGNUS_SUM_QUI, MNPC))
        End If

        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("indignus") Then
            result.Add(New SyntaxNote("Result clause: " & LatinWord & " plus sum qui => I am unworthy to ~ / I do not deserve to ~.", IntellisenseModule.HelpKeyEnum.DIGNUS_SUM_QUI, MNPC))
        End If

        ' The VERB sub-fields inside this block are read only after PART is known to be V.
        If grammarRow.PR.IR.Qual.PART = "V" Then
            If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("volo, velle,") Then
                result.Add(New SyntaxNote("Result clause: volo plus subjunctive, => I wish (that) ~.", IntellisenseModule.HelpKeyEnum.VOLO_PLUS_SUBJ, MNPC))
            End If
            ' A licet or oportet row gets this note and also a second note of its own from the
            ' impersonal block below.
            If grammarRow.PR.KIND = "IMPERS" Then
                If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("licet;") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("oportet;") Then
                    result.Add(New SyntaxNote("Result clause: licet/oportet may be followed by implicit 'ut' followed by SUB verb: 'it is allowed that they ~'.", IntellisenseModule.HelpKeyEnum.VOLO_PLUS_SUBJ, MNPC))
                End If
            End If
            ' Only imperative rows whose word is exactly "dic" or "fac" get this note.
            If grammarRow.PR.IR.Qual.VERB.TVM.Mood = "IMP" Then
                If LatinWord = "dic" Or LatinWord = "fac" Then
                    result.Add(New SyntaxNote("Result clause: dic/fac may be followed by implicit 'ut' followed by SUB verb. 'tell N to leave'.", IntellisenseModule.HelpKeyEnum.VOLO_PLUS_SUBJ, MNPC))
                End If
            End If
        End If

        ' Every verb infinitive gets exactly one of these two notes, and "fore" gets the longer
        ' text. Because And evaluates both sides, VERB.TVM.Mood is read for every row here, not
        ' only for verbs.
        If grammarRow.PR.IR.Qual.PART = "V" And grammarRow.PR.IR.Qual.VERB.TVM.Mood = "INF" Then
            If LatinWord = "fore" Then
                result.Add(New SyntaxNote("Indirect statement if ACC + INF.  fore ut + subjunctive: it will come about that.", IntellisenseModule.HelpKeyEnum.INDIRECT_STATEMENT, MNPC))
            Else
                result.Add(New SyntaxNote("Indirect statement if ACC + INF.", IntellisenseModule.HelpKeyEnum.INDIRECT_STATEMENT, MNPC))
            End If
        End If

        ' Matches participle rows of sum whose word starts "futur", for example "futurum" or
        ' "futuros".
        If grammarRow.PR.IR.Qual.PART = "VPAR" And (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("sum")) And (LatinWord.StartsWith("futur")) Then
            result.Add(New SyntaxNote("Indirect statement if ACC + INF.  Future infinitive of sum is 'futurus esse'.", IntellisenseModule.HelpKeyEnum.INDIRECT_STATEMENT, MNPC))
        End If

        If isVerbIntroducingIndirectStatement(grammarRow.PR.IR.Qual.PART, grammarRow.PR.ShowGrammar_DictionaryForm, LatinWord) Then
            ' The helper accepts either the word itself ("ait", "ferunt") or a headword prefix,
            ' and returns False for any non-verb.
            result.Add(New SyntaxNote("Indirect statement. Verb of seeing/thinking/etc + accusative + infinitive.", IntellisenseModule.HelpKeyEnum.INDIRECT_STATEMENT, MNPC))
        End If

        If LatinWord = "quod" Or LatinWord = "quia" Or LatinWord = "quoniam" Then
            ' This test uses the word alone, so a relative "quod" also gets this note on top of
            ' its relative-clause notes.
            result.Add(New SyntaxNote("Indirect statement (medieval). verb of seeing/thinking/etc + quod/quia/quoniam + subjunctive. In bible may not be translated.", IntellisenseModule.HelpKeyEnum.QUOD_PLUS_SUBJ, MNPC))
        End If

        '############################################################################################################
        ' Fearing clause - will be signalled on Perseus by "(lift)"
        '############################################################################################################
        If (isWordIntroducingFearingClause(grammarRow.PR.IR.Qual.PART, grammarRow.PR.ShowGrammar_DictionaryForm)) Then
            ' The helper accepts only verbs or nouns whose headword starts with one of its fearing
            ' prefixes.
            result.Add(New SyntaxNote("May be followed by fearing clause. ~ + infinitive; ~ + ne + subjunctive.", IntellisenseModule.HelpKeyEnum.FEARING, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "VPAR" And grammarRow.PR.IR.Qual.VPAR.TVM.Mood = "PPL" And grammarRow.PR.IR.Qual.VPAR.TVM.Tense = "PERF" And grammarRow.PR.IR.Qual.VPAR.TVM.Voice = "PASSIVE" And grammarRow.PR.KIND = "DEP" Then
            ' Deponent verbs have passive forms with active meaning, so a deponent perfect passive
            ' participle is flagged to be read actively.
            result.Add(New SyntaxNote("Better translated as present participle.", IntellisenseModule.HelpKeyEnum.DEP_VPAR_PAST, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "V" And grammarRow.PR.IR.Qual.VERB.TVM.Voice = "PASSIVE" And grammarRow.PR.IR.Qual.VERB.PERSON = "3" And
            grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("video, videre, ") Then
            ' Only third-person passive forms of "video, videre, ..." match. They also meet the
            ' impersonal-passive test below, so "videtur" gets two notes.
            result.Add(New SyntaxNote("Impersonal verb, plus DAT plus INF; e.g. dicere mihi videtur => it seems good to me to speak.",
                                           IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB_PLUS_DAT_INF, MNPC))
        End If

        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("necesse;") Then
            ' Tested only on the headword, so this applies whatever part the row was parsed as.
            result.Add(New SyntaxNote("Impersonal verb.  necesse est + infinitive or subjunctive = it is necessary", IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB, MNPC))
        End If

        ' The ElseIf chain adds at most one note: the first headword that matches wins. The plain
        ' "Impersonal verb." note is used only when none matched and the person is "3". For
        ' example, a headword "pudet; ..." goes to the feeling note and the chain stops there.
        If (grammarRow.PR.IR.Qual.PART = "V") And (grammarRow.PR.KIND = "IMPERS") Then
            If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("licet;") Then
                result.Add(New SyntaxNote("Impersonal verb w/licet.",
                                               IntellisenseModule.HelpKeyEnum.LICET, MNPC))
            ElseIf (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("miseret;") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("paenitet;") Or
                grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("piget;") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("pudet;") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("taedet;")) Then
                result.Add(New SyntaxNote("Impersonal verb of feeling. The person who feels is ACC, the cause of the feeling is GEN.",
                                               IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB_OF_FEELING, MNPC))
            ElseIf (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("decet;") Or
                    grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("oportet;") Or
                    grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("juvat;")) Then
                result.Add(New SyntaxNote("Impersonal verb, plus ACC plus INF; e.g. dicere me decet; or ACC plus SUB: oportet me faciam, it is necessary for me to do this;", IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB_PLUS_ACC_INF, MNPC))
            ElseIf (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("libet;") Or
                    grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("placet;")) Then
                result.Add(New SyntaxNote("Impersonal verb, plus DAT plus INF; e.g. dicere mihi libet.", IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB_PLUS_DAT_INF, MNPC))
            ElseIf (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("interest;") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("refert;")) Then
                result.Add(New SyntaxNote("Impersonal verb, plus GEN of person, or ACC of PRON.", IntellisenseModule.HelpKeyEnum.INTEREST_REFERT, MNPC))
            ElseIf grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("accidit;") Then
                result.Add(New SyntaxNote("Impersonal verb.  accidit ut + subjunctive = it happens that.", IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB, MNPC))
            ElseIf grammarRow.PR.IR.Qual.VERB.PERSON = "3" Then
                result.Add(New SyntaxNote("Impersonal verb.", IntellisenseModule.HelpKeyEnum.IMPERSONAL_VERB, MNPC))
            End If
        End If

        If grammarRow.PR.IR.Qual.PART = "V" AndAlso grammarRow.PR.IR.Qual.VERB.PERSON = "3" AndAlso grammarRow.PR.IR.Qual.VERB.TVM.Voice = "PASSIVE" Then
            ' This test ignores KIND, so every third-person passive verb gets it, impersonal or
            ' not.
            result.Add(New SyntaxNote("May be an impersonal passive, possibly translated as active.", IntellisenseModule.HelpKeyEnum.IMPERSONAL_PASSIVE, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "VPAR" AndAlso grammarRow.PR.IR.Qual.VPAR.TVM.Voice = "PASSIVE" AndAlso grammarRow.PR.IR.Qual.VPAR.TVM.Tense = "PERF" Then
            ' Perfect passive participles of any case match. An ablative one also gets the
            ' ablative-absolute perfect note further down.
            result.Add(New SyntaxNote("VPAR PERF PASSIVE will agree with subject of the verb.", IntellisenseModule.HelpKeyEnum.VPAR_PERF_PASS, MNPC))
        End If

        If grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("abhinc;") Then
            result.Add(New SyntaxNote("Used with both ACC and ABL: 'abhinc annos tres', 'abhinc annis tribus' both mean 'three years ago'", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        '############################################################################################################
        ' Irregular words
        '############################################################################################################
        If grammarRow.PR.IR.Qual.PART = "ADJ" AndAlso grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("natus, nata, ") Then
            ' Needs ADJ, so only the adjectival use of "natus, nata, ..." gets the age idiom.
            result.Add(New SyntaxNote("Note: 'puella quinque annos nata' = 'a girl five years old', lit. 'a girl born for five years';", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "N" AndAlso grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("dies, diei; ") Then
            ' The prefix includes the semicolon and space after "diei", so the headword must be
            ' laid out exactly that way.
            result.Add(New SyntaxNote("de die in diem => from day to day; in dies => from day to day;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "V" AndAlso grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("pervenio, pervenire, perveni") Then
            result.Add(New SyntaxNote("(Many idioms);", IntellisenseModule.HelpKeyEnum.PERVENIO_IDIOMS, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "VPAR" AndAlso grammarRow.PR.IR.Qual.VPAR.TVM.Voice = "PASSIVE" AndAlso grammarRow.PR.IR.Qual.VPAR.CS = "ABL" AndAlso grammarRow.PR.IR.Qual.VPAR.TVM.Tense = "PERF" Then
            ' Needs PASSIVE. The present-tense test that follows accepts any voice.
            result.Add(New SyntaxNote("VPAR ABL Absolute PERF passive is best translated with English PERF ACT, 'having ~-ed'.", IntellisenseModule.HelpKeyEnum.ABL_ABS_PERF, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "VPAR" AndAlso grammarRow.PR.IR.Qual.VPAR.CS = "ABL" AndAlso grammarRow.PR.IR.Qual.VPAR.TVM.Tense = "PRES" Then
            ' Any present participle in ABL matches, whatever its voice.
            result.Add(New SyntaxNote("VPAR ABL Absolute PRES is best translated with when or while ~ing.", IntellisenseModule.HelpKeyEnum.ABL_ABS_PRES, MNPC))
        End If

        '############################################################################################################
        ' Gerundive
        '############################################################################################################
        If isGerundive(grammarRow.PR.IR.Qual.PART, grammarRow.PR.IR.Qual.VPAR.TVM.Tense, grammarRow.PR.IR.Qual.VPAR.TVM.Voice, grammarRow.PR.IR.Qual.VPAR.TVM.Mood) Then
            ' The VPAR fields are evaluated as arguments before isGerundive checks the part, so
            ' they are read for every row. A gerundive gets two notes, or three when it is in the
            ' genitive.
            result.Add(New SyntaxNote("Gerundive: in effect an ADJ;", IntellisenseModule.HelpKeyEnum.GERUNDIVE, MNPC))
            result.Add(New SyntaxNote("Gerundive: ad + gerundive = gerundive of purpose, => 'in order to ~'.  Also w/ causa.",
                                           IntellisenseModule.HelpKeyEnum.GERUNDIVE_OF_PURPOSE, MNPC))
            If grammarRow.PR.IR.Qual.VPAR.CS = "GEN" Then
                result.Add(New SyntaxNote("Gerundive in genitive is used with N or ADJ as 'subjective or objective genitive' => 'of ~ing';",
                                               IntellisenseModule.HelpKeyEnum.GERUNDIVE_GENITIVE, MNPC))
            End If
        End If

        '############################################################################################################
        ' Conditional sentences
        '############################################################################################################
        If (LatinWord = "si" Or LatinWord = "nisi" Or LatinWord = "quodsi" Or LatinWord = "sin" Or LatinWord = "siue" Or LatinWord = "seu" Or LatinWord = "donec") Then
            ' A word-only test: each listed conjunction gets the note with its own spelling,
            ' whatever part it was parsed as.
            result.Add(New SyntaxNote("Conditional sentence if-clause: " & LatinWord & " introduces the protasis/if-clause, always in SUBJ.",
                                           IntellisenseModule.HelpKeyEnum.CONDITIONAL_CLAUSE, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "PRON" AndAlso LatinWord = "se" Then
            ' Needs PRON. "se" has already received the purpose-clause note above on the word
            ' alone.
            result.Add(New SyntaxNote("se is often the ACC of an ACC + INF.  If no INF, look for VPAR and infer an esse.", IntellisenseModule.HelpKeyEnum.SE, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "ADV" AndAlso grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("cum; ") Then
            ' Needs ADV with headword "cum; ", so the preposition "cum" does not get these two
            ' notes. It still gets the cum...tum correlative note, which is tested on the word
            ' alone.
            result.Add(New SyntaxNote("cum+IND must mean 'when' or 'while'; cum+PRES or PERF SUBJ => since or although", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
            result.Add(New SyntaxNote("cum+IMPF SUBJ = when he was ~ing; cum+PLUP SUBJ = when he ~ed;", IntellisenseModule.HelpKeyEnum.BAD_LINK, MNPC))
        End If

        '############################################################################################################
        If grammarRow.PR.IR.Qual.PART = "ADV" AndAlso (grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("ejusmodi; ") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("cujusmodi; ") Or grammarRow.PR.ShowGrammar_DictionaryForm.StartsWith("hujusmodi; ")) Then
            ' Matches any of the three spellings with j (ejus-, cujus-, hujus-) when parsed as
            ' ADV.
            result.Add(New SyntaxNote("Examples", IntellisenseModule.HelpKeyEnum.HUIUSMODI, MNPC))
        End If

        If grammarRow.PR.IR.Qual.PART = "TACKON" AndAlso grammarRow.PR.MEAN_BASE.StartsWith("-que ") Then
            ' Tested on MEAN_BASE, the meaning text, not on the headword, so any TACKON whose
            ' meaning starts with "-que " matches.
            result.Add(New SyntaxNote("-que doesn't always denote 'and'. When appended to a form of the relative pronoun 'qui, quae, quod', the word is translated as 'each'. Hence, 'tangens cuiusque anguli aequatur' => 'The tangent *of each* angle is equal'", IntellisenseModule.HelpKeyEnum.HUIUSMODI, 0))
        End If

        Return result
    End Function

    '############################################################################################################
    ' Gerundive NOTE: If in relative clause, PPL Fut Pass, without verb, then this is likely to be a Gerundive
    '############################################################################################################
    Public Function isGerundive(ByVal part As String, ByVal tense As String, ByVal voice As String, ByVal mood As String) As Boolean
        ' True only when all four hold together: VPAR, FUT, PASSIVE and PPL. Any other mix, such
        ' as a future active participle, returns False.
        If (part = "VPAR") AndAlso (voice = "PASSIVE") AndAlso (tense = "FUT") AndAlso (mood = "PPL") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Verbs that introduce a fearing clause: = negative purpose
    ''' </summary>
    ''' <returns></returns>
    Public Function isWordIntroducingFearingClause(ByVal part As String, ByVal form As String) As Boolean
        ' Not binds more loosely than =, so this reads "part is neither V nor N", and every other
        ' part is rejected here.
        If Not part = "V" And Not part = "N" Then
            Return False
        End If
        If part = "V" Then
            '############################################################################################################
            ' Verbs of fearing
            '############################################################################################################
            If form.StartsWith("timeo,") Then
                Return True
            End If
            ' Several prefixes include later principal parts, so only a headword laid out exactly
            ' that way matches.
            If form.StartsWith("metuo, metuere,") Then
                Return True
            End If
            If form.StartsWith("paveo, pavere, pavi,") Then
                Return True
            End If
            If form.StartsWith("vereor,") Then
                Return True
            End If
        End If
        If part = "N" Then
            '############################################################################################################
            ' Nouns of fearing
            '############################################################################################################
            If form.StartsWith("veritus,") Then
                ' For nouns the fearing sense comes from the headword alone, so any case or number
                ' of these nouns matches.
                Return True
            End If
            If form.StartsWith("timor, timoris") Then
                Return True
            End If
            If form.StartsWith("metus, metus") Then
                Return True
            End If
            If form.StartsWith("periculum, periculi") Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True at the first match, so the order of the groups below does not change the
    ''' result. Non-verbs are rejected first.
    ''' </summary>
    Public Function isVerbIntroducingIndirectStatement(ByVal part As String, ByVal form As String, ByVal normalisedWord As String) As Boolean
        If Not part = "V" Then
            Return False
        End If
        ' Checked on the word itself, so these forms count even when their headword matches none
        ' of the prefixes below.
        If normalisedWord = "ait" Or normalisedWord = "ferunt" Then
            Return True
        End If
        ' These prefixes have no separator, so any headword starting with these letters counts.
        ' "pronuntio" needs its own entry because it does not start with "nuntio".
        If form.StartsWith("dico") Or form.StartsWith("nego") Or form.StartsWith("ait") Or form.StartsWith("nuntio") Or form.StartsWith("pronuntio") Or form.StartsWith("narro") Or form.StartsWith("scribo") Or form.StartsWith("doceo") Or form.StartsWith("ostendo") Or form.StartsWith("demonstro") Then
            Return True
        End If
        If form.StartsWith("moneo") Or form.StartsWith("peto") Then
            Return True
        End If
        ' "nescio" likewise needs its own entry, since it does not start with "scio".
        If form.StartsWith("scio") Or form.StartsWith("nescio") Or form.StartsWith("intellego") Or form.StartsWith("memoria teneo") Or form.StartsWith("disco") Or form.StartsWith("cerno") Then
            Return True
        End If
        If form.StartsWith("cogito") Or form.StartsWith("credo") Or form.StartsWith("habeo") Or form.StartsWith("puto") Or form.StartsWith("spero") Then
            Return True
        End If
        If form.StartsWith("audio") Or form.StartsWith("video") Or form.StartsWith("sentio") Or form.StartsWith("gaudeo") Then
            Return True
        End If
        If form.StartsWith("arbitror") Or form.StartsWith("cognosco") Or form.StartsWith("existimo") Or form.StartsWith("ignoro") Or form.StartsWith("iuro") Or
            form.StartsWith("memini") Or form.StartsWith("minor") Or form.StartsWith("nosco") Or form.StartsWith("nuntio") Or form.StartsWith("polliceor") Or
            form.StartsWith("promitto") Or form.StartsWith("respondeo") Or form.StartsWith("sentio") Or form.StartsWith("spero") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the prefix list afresh on each call and returns True for the first prefix the
    ''' headword starts with.
    ''' </summary>
    Private Function isVerbIntroducingIndirectCommand(ByVal part As String, ByVal form As String) As Boolean
        If Not part = "V" Then
            Return False
        End If

        Dim wordsIntroducingIndirectCommand As New List(Of String)

        '############################################################################################################
        wordsIntroducingIndirectCommand.Add("edico,")
        wordsIntroducingIndirectCommand.Add("flagito,")
        wordsIntroducingIndirectCommand.Add("hortor,")
        wordsIntroducingIndirectCommand.Add("adhortor,")
        wordsIntroducingIndirectCommand.Add("impero,")
        wordsIntroducingIndirectCommand.Add("moneo,")
        wordsIntroducingIndirectCommand.Add("admoneo,")
        wordsIntroducingIndirectCommand.Add("obsecro,")
        wordsIntroducingIndirectCommand.Add("oro,")
        wordsIntroducingIndirectCommand.Add("peto, petere,")
        '############################################################################################################
        wordsIntroducingIndirectCommand.Add("posco, poscere,")
        wordsIntroducingIndirectCommand.Add("postulo,")
        wordsIntroducingIndirectCommand.Add("praecipio, praecipere,")
        ' An entry that includes a second principal part matches only that verb. For example,
        ' "praedico, praedicere," fits the headword "praedico, praedicere, ..." but not a headword
        ' "praedico, praedicare, ...".
        wordsIntroducingIndirectCommand.Add("praedico, praedicere,")
        '############################################################################################################
        wordsIntroducingIndirectCommand.Add("precor,")
        wordsIntroducingIndirectCommand.Add("rogo,")
        wordsIntroducingIndirectCommand.Add("suadeo,")
        wordsIntroducingIndirectCommand.Add("persuadeo,")

        ' A plain StartsWith is used, with no trimming, so leading spaces or different capitals in
        ' the headword stop a match.
        For Each wordString As String In wordsIntroducingIndirectCommand
            If form.StartsWith(wordString) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same shape as the command-verb helper, but with only the two jubeo/veto headwords, which
    ''' lead to the separate accusative-plus-infinitive note.
    ''' </summary>
    Private Function isJubeoOrVetoIntroducingIndirectCommand(ByVal part As String, ByVal form As String, ByVal normalisedWord As String) As Boolean
        If Not part = "V" Then
            Return False
        End If

        Dim wordsIntroducingIndirectCommand As New List(Of String)

        '############################################################################################################
        wordsIntroducingIndirectCommand.Add("jubeo, jubere,")
        ' The spellings are fixed: a headword written "iubeo, iubere, ..." would not match the
        ' "jubeo, jubere," entry.
        wordsIntroducingIndirectCommand.Add("veto, vetare,")

        For Each wordString As String In wordsIntroducingIndirectCommand
            If form.StartsWith(wordString) Then
                Return True
            End If
        Next

        Return False
    End Function

End Class

End Namespace
