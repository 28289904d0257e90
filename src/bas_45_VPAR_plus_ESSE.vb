''' <summary>
''' Recognises two-word Latin verb phrases in which a participle or supine is followed by a form of
''' the verb to be (sum, esse, fuisse, iri, fore), plus the pairs eo quod and eo magis, and builds
''' extra parse records for the combined form. The constructor fills a lookup table from each
''' written form of sum to its mood, tense, number and person. compounds is the entry point: it
''' tries the to-be checks through compounds_with_sum first, then the eo pairs. Each check has a
''' process_ method that scans the first word's parse array for one usable reading and, if it finds
''' one, hands the whole array to a clear method that builds the new records. IS_SUM must succeed
''' for the same word before the sum path runs, because it loads SUM_INFO, which process_sum and
''' clearPassNomPPL read. Parse arrays leave slot 0 unused and hold records from index 1, and every
''' method except the constructor and buildPPP logs and re-raises any runtime error.
''' </summary>
Public Class bas_45_VPAR_plus_ESSE
    ''' <summary>
    ''' Readings of the sum form last matched by IS_SUM. It is replaced on each successful match and
    ''' left as it was on a miss. process_sum filters participles by the numbers it holds, and
    ''' clearPassNomPPL takes person, tense and mood from its first entry, so IS_SUM must load it
    ''' for the same nextWord before either of those runs.
    ''' </summary>
    Public SUM_INFO As New List(Of VERB_RECORD)
    ''' <summary>
    ''' Maps each written form of sum to every reading of that form. Each key holds a list because
    ''' some forms, such as fuerit, are both future perfect indicative and perfect subjunctive. The
    ''' constructor fills it once, and the other methods only read it.
    ''' </summary>
    Private SA As New Dictionary(Of String, List(Of VERB_RECORD))

    ''' <summary>
    ''' Fills SA with the indicative forms and then the subjunctive forms. Dictionary.Add throws on
    ''' a repeated key, so a form shared by two paradigms is added once and its second reading is
    ''' appended to the existing list.
    ''' </summary>
    Public Sub New()
        ' Each group of six runs singular persons 1 to 3, then plural persons 1 to 3; the tense
        ' codes used here (PRES, FUT, IMPF, PERF, FUTP, PLUP) are the only ones clearPassNomPPL
        ' maps to a compound tense.
        SA.Add("sum", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "S", "1")})
        SA.Add("es", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "S", "2")})
        SA.Add("est", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "S", "3")})
        SA.Add("sumus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "P", "1")})
        SA.Add("estis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "P", "2")})
        SA.Add("sunt", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PRES", "ACTIVE", "P", "3")})

        SA.Add("ero", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "S", "1")})
        SA.Add("eris", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "S", "2")})
        SA.Add("erit", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "S", "3")})
        SA.Add("erimus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "P", "1")})
        SA.Add("eritis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "P", "2")})
        SA.Add("erunt", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUT", "ACTIVE", "P", "3")})

        SA.Add("eram", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "S", "1")})
        SA.Add("eras", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "S", "2")})
        SA.Add("erat", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "S", "3")})
        SA.Add("eramus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "P", "1")})
        SA.Add("eratis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "P", "2")})
        SA.Add("erant", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "IMPF", "ACTIVE", "P", "3")})

        SA.Add("fui", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "S", "1")})
        SA.Add("fuisti", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "S", "2")})
        SA.Add("fuit", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "S", "3")})
        SA.Add("fuimus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "P", "1")})
        SA.Add("fuistis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "P", "2")})
        SA.Add("fuerunt", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PERF", "ACTIVE", "P", "3")})

        ' Future perfect indicative. The keys fueris to fuerint must be created here with Add,
        ' because the perfect subjunctive further down appends to these same lists and would fail
        ' on a missing key.
        SA.Add("fuero", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "S", "1")})
        SA.Add("fueris", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "S", "2")})
        SA.Add("fuerit", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "S", "3")})
        SA.Add("fuerimus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "P", "1")})
        SA.Add("fueritis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "P", "2")})
        SA.Add("fuerint", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "FUTP", "ACTIVE", "P", "3")})

        SA.Add("fueram", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "S", "1")})
        SA.Add("fueras", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "S", "2")})
        SA.Add("fuerat", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "S", "3")})
        SA.Add("fueramus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "P", "1")})
        SA.Add("fueratis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "P", "2")})
        SA.Add("fuerant", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "IND", "PLUP", "ACTIVE", "P", "3")})

        ' SUBJUNCTIVE

        SA.Add("sim", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "S", "1")})
        SA.Add("sis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "S", "2")})
        SA.Add("sit", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "S", "3")})
        SA.Add("simus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "P", "1")})
        SA.Add("sitis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "P", "2")})
        SA.Add("sint", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PRES", "ACTIVE", "P", "3")})

        ' The essem and forem sets below carry identical imperfect subjunctive records, so either
        ' spelling after a participle gives the same compound.
        SA.Add("essem", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "1")})
        SA.Add("esses", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "2")})
        SA.Add("esset", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "3")})
        SA.Add("essemus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "1")})
        SA.Add("essetis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "2")})
        SA.Add("essent", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "3")})

        SA.Add("forem", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "1")})
        SA.Add("fores", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "2")})
        SA.Add("foret", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "S", "3")})
        SA.Add("foremus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "1")})
        SA.Add("foretis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "2")})
        SA.Add("forent", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "IMPF", "ACTIVE", "P", "3")})

        ' fuerim differs from the future perfect fuero and needs its own key; the other five
        ' perfect subjunctive forms coincide with existing future perfect indicative keys.
        SA.Add("fuerim", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "S", "1")})
        ' Appending leaves the indicative record first, so for fueris SUM_INFO(0) is the future
        ' perfect indicative reading when clearPassNomPPL takes person and tense from it.
        SA("fueris").Add(New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "S", "2"))
        SA("fuerit").Add(New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "S", "3"))
        SA("fuerimus").Add(New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "P", "1"))
        SA("fueritis").Add(New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "P", "2"))
        SA("fuerint").Add(New VERB_RECORD(5, 1, "SUB", "PERF", "ACTIVE", "P", "3"))

        SA.Add("fuissem", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "S", "1")})
        SA.Add("fuisses", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "S", "2")})
        SA.Add("fuisset", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "S", "3")})
        SA.Add("fuissemus", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "P", "1")})
        SA.Add("fuissetis", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "P", "2")})
        SA.Add("fuissent", New List(Of VERB_RECORD) From {New VERB_RECORD(5, 1, "SUB", "PLUP", "ACTIVE", "P", "3")})

    End Sub
    ''' <summary>
    ''' Entry point for a pair of adjacent words. It returns the first non-empty result from the
    ''' to-be family, then from eo quod, then from eo magis, or Nothing when none apply. Returned
    ''' arrays follow the parseListToArray layout, with index 0 empty.
    ''' </summary>
    Public Function compounds(thisWord As String, thisWordParseArray() As PARSE_RECORD, nextWord As String, nextWordParseArray() As PARSE_RECORD) As PARSE_RECORD()
        ' THIS_SUB only names this method in the log line and in the re-raised error.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim r As PARSE_RECORD()
        ' parseListToArray turns an empty list into Nothing, so Nothing here means either no to-be
        ' word or no matching participle; the length test also covers an empty array.
        r = compounds_with_sum(thisWordParseArray, nextWord)

        If r Is Nothing OrElse r.Length = 0 Then
            'no work done.  now try other compounds such as eo quod.
        Else
            Return r
        End If

        Dim eoQuodList As List(Of PARSE_RECORD)
        ' thisWord must normalise to eo and nextWord to quod. Only the parse records of quod are
        ' passed on, and eo itself gets no new records.
        If IS_EO_QUOD(thisWord, nextWord) Then
            'this is the first word of the two words in eo quod
            eoQuodList = process_eo_quod(nextWordParseArray)
            ' Returns here even when quod had no conjunction reading, giving Nothing instead of
            ' going on to eo magis, which cannot match the same pair anyway.
            Return parseListToArray(eoQuodList)
        End If
        Dim eoMagisList As List(Of PARSE_RECORD)
        ' Same pattern for eo magis: only the parse array of magis is examined.
        If IS_ANY_TWO_WORDS_NORMALISED(thisWord, nextWord, "eo", "magis") Then
            eoMagisList = process_eo_magis(nextWordParseArray)
            Return parseListToArray(eoMagisList)
        End If
        ' Reached only when the second word is none of the recognised partners.
        Return Nothing
' Copies the error number and text into the shared SavedErrno and SavedErrdesc, logs them with the
' method name, then raises the same error number again with this method as source, so a failure
' still reaches the caller. The later handlers work the same way.
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Picks the handler from the second word alone, in this order: a finite form of sum, then esse
    ''' or fuisse, then iri, then fore. The first word class that matches decides the outcome, so if
    ''' its handler finds nothing the method returns Nothing without trying the rest.
    ''' </summary>
    Public Function compounds_with_sum(thisWordParseArray() As PARSE_RECORD, nextWord As String) As PARSE_RECORD()
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK

        Dim result As New List(Of PARSE_RECORD)
        ' IS_SUM loads SUM_INFO for nextWord as a side effect, and process_sum depends on that, so
        ' this test must come before process_sum.
        If IS_SUM(nextWord) Then
            result = process_sum(thisWordParseArray, nextWord)
            Return parseListToArray(result)
        End If
        ' Or evaluates both tests. esse and fuisse share one handler, and clearPassPPL later uses
        ' IS_ESSE to tell them apart.
        If IS_ESSE(nextWord) Or IS_FUISSE(nextWord) Then
            result = process_esse_fuisse(thisWordParseArray, nextWord)
            Return parseListToArray(result)
        End If
        If IS_IRI(nextWord) Then
            result = process_iri(thisWordParseArray, nextWord)
            Return parseListToArray(result)
        End If
        If IS_FORE(nextWord) Then
            result = process_fore(thisWordParseArray, nextWord)
            Return parseListToArray(result)
        End If
        Return Nothing
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Copies the list into a new array that keeps index 0 empty, matching the parse arrays the
    ''' scanning loops read from index 1. Example: a list of 3 records gives an array of length 4,
    ''' with slot 0 Nothing and the copies at 1 to 3. An empty or Nothing list gives Nothing, not an
    ''' empty array.
    ''' </summary>
    Public Function parseListToArray(pList As List(Of PARSE_RECORD)) As PARSE_RECORD()
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim r As PARSE_RECORD() = Nothing
        If pList Is Nothing OrElse pList.Count = 0 Then Return r
        ' ReDim takes an upper bound, so Count as the bound yields Count + 1 slots.
        ReDim r(pList.Count)
        Dim cnt As Integer = 0
        For Each p As PARSE_RECORD In pList
            cnt = cnt + 1
            ' cnt is raised before use, so the first entry lands at index 1.
            r(cnt) = New PARSE_RECORD(p)
        Next
        Return r
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Gate for the sum path. It looks for one nominative participle whose number matches a reading
    ''' in SUM_INFO and which is a perfect passive, future active or future passive participle. Only
    ''' then is the whole array passed to clearPassNomPPL; otherwise an empty list comes back, which
    ''' parseListToArray turns into Nothing.
    ''' </summary>
    Public Function process_sum(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim v As VPAR_RECORD
        ' Starts at 1 because index 0 of a parse array holds no record.
        For ndx = 1 To wordParseArray.Length() - 1
            If wordParseArray(ndx).IR.Qual.PART <> "VPAR" Then Continue For
            v = wordParseArray(ndx).IR.Qual.VPAR
            If v.CS <> "NOM" Then Continue For
            ' Example: a participle parsed as plural nominative before est fails here, since est
            ' loads only a singular reading.
            If isNumberInSumInfo(v.Number) = False Then Continue For

            If v.TVM.isMatch("PERF", "PASSIVE", "PPL") _
                Or v.TVM.isMatch("FUT", "ACTIVE", "PPL") _
                Or v.TVM.isMatch("FUT", "PASSIVE", "PPL") Then
                foundOne = True
                Exit For
            End If
            v = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        ' The full array is passed, not just the hit, so every qualifying reading of the first
        ' word gets its own compound.
        Return clearPassNomPPL(wordParseArray, nextWord)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' For each qualifying nominative participle reading, builds a triple: the original record, a
    ''' new finite verb record and an explanation record from buildPPP. Number comes from the
    ''' participle and person from SUM_INFO(0), and the tense depends on the kind of participle.
    ''' Records that do not qualify are left out of the result.
    ''' </summary>
    Public Function clearPassNomPPL(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)

        'Passive NOM PPL + verb "to be".  Such as "amatum"+est
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        ' Length 1 means only the empty slot 0, so there is nothing to scan.
        If wordParseArray Is Nothing OrElse wordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD) '<--exit if nothing
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        Dim foundPPL As Boolean = False
        ' Scans from the end and inserts at index 0, so the output keeps array order. Example:
        ' qualifying records at 1 and 2 give rec1, verb1, note1, rec2, verb2, note2.
        For ndx = wordParseArray.Length() - 1 To 1 Step -1
            Dim q As QUALITY_RECORD = wordParseArray(ndx).IR.Qual
            Dim p As PARSE_RECORD
            Dim v1 As VERB_RECORD
            Dim v2 As VERB_RECORD
            Dim v3 As VERB_RECORD
            Dim extraMeaning As String = ""
            ' While foundPPL is set, prefix, suffix and tackon records are passed over without
            ' clearing it; none of them is added to the result in either case.
            If (q.PART = "PREFIX" Or q.PART = "SUFFIX" Or q.PART = "TACKON") And (foundPPL = True) Then
                Continue For ' <--- need to skip over these usually
            End If
            ' Repeats the checks from process_sum because this loop reads the whole array.
            ' isNumberInSumInfo being true also guarantees SUM_INFO is non-empty before
            ' SUM_INFO(0) is read below.
            If q.PART = "VPAR" AndAlso q.VPAR.CS = "NOM" AndAlso isNumberInSumInfo(q.VPAR.Number) Then
                If q.VPAR.TVM.isMatch("PERF", "PASSIVE", "PPL") Then
                    foundPPL = True
                    v1 = New VERB_RECORD()
                    v1.DECL = q.VPAR.DECL
                    v1.NUMBER = q.VPAR.Number
                    ' Person always comes from the first reading of the sum form; for a form with
                    ' two readings, such as fuerit, that is the indicative one added first.
                    v1.PERSON = SUM_INFO(0).PERSON
                    ' The combined tense comes from the tense of sum: "amatus est" (PRES) gives
                    ' PERF PASSIVE, "amatus erat" (IMPF) gives PLUP PASSIVE, "amatus erit" (FUT)
                    ' and "amatus fuerit" (FUTP) give FUTP PASSIVE. Mood is kept from sum.
                    If SUM_INFO(0).TVM.Tense = "PRES" Or SUM_INFO(0).TVM.Tense = "PERF" Then
                        v1.TVM = New TENSE_VOICE_MOOD_RECORD("PERF", "PASSIVE", SUM_INFO(0).TVM.Mood)
                    ElseIf SUM_INFO(0).TVM.Tense = "IMPF" Or SUM_INFO(0).TVM.Tense = "PLUP" Then
                        v1.TVM = New TENSE_VOICE_MOOD_RECORD("PLUP", "PASSIVE", SUM_INFO(0).TVM.Mood)
                    ElseIf SUM_INFO(0).TVM.Tense = "FUT" Or SUM_INFO(0).TVM.Tense = "FUTP" Then
                        v1.TVM = New TENSE_VOICE_MOOD_RECORD("FUTP", "PASSIVE", SUM_INFO(0).TVM.Mood)
                    Else
                        ' No record in SA carries another tense, so X appears only if SUM_INFO was
                        ' filled some other way; voice and mood are still set.
                        v1.TVM = New TENSE_VOICE_MOOD_RECORD("X", "PASSIVE", SUM_INFO(0).TVM.Mood)
                    End If
                    ' The compound starts from the participle's record and is recast as a verb
                    ' with stem PPL+ joined to nextWord and no ending. Example: with est the stem
                    ' becomes PPL+est.
                    p = New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    extraMeaning = "PERF PASSIVE PPL + verb TO_BE => PASSIVE perfect system"
                    p.IR.Qual.VERB = New VERB_RECORD(v1)
                    p.IR.Qual.StringRecord = v1.ToString()
                    ' Inserting the note, then the verb, then the original at index 0 leaves them
                    ' in the order original, verb, note.
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))
                ElseIf q.VPAR.TVM.isMatch("FUT", "ACTIVE", "PPL") Then
                    foundPPL = True
                    v2 = New VERB_RECORD()
                    v2.DECL = q.VPAR.DECL
                    v2.NUMBER = q.VPAR.Number
                    v2.PERSON = SUM_INFO(0).PERSON
                    ' The future active periphrastic keeps sum's own tense and mood and forces
                    ' only the voice. Example: a future active participle before erat gives IND
                    ' IMPF ACTIVE, third person, number from the participle.
                    v2.TVM = New TENSE_VOICE_MOOD_RECORD(SUM_INFO(0).TVM)
                    v2.TVM.Voice = "ACTIVE"
                    p = New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    p.isPeriphrasticVerb = True
                    extraMeaning = "FUT ACTIVE PPL + verb TO_BE => ACTIVE Periphrastic - about to, going to"
                    p.IR.Qual.VERB = New VERB_RECORD(v2)
                    p.IR.Qual.StringRecord = v2.ToString()
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))
                ElseIf q.VPAR.TVM.isMatch("FUT", "PASSIVE", "PPL") Then
                    foundPPL = True
                    v3 = New VERB_RECORD()
                    v3.DECL = q.VPAR.DECL
                    v3.NUMBER = q.VPAR.Number
                    v3.PERSON = SUM_INFO(0).PERSON
                    ' Same as the active periphrastic but with voice PASSIVE. Example: a future
                    ' passive participle before sit gives SUB PRES PASSIVE.
                    v3.TVM = New TENSE_VOICE_MOOD_RECORD(SUM_INFO(0).TVM)
                    v3.TVM.Voice = "PASSIVE"
                    p = New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    p.isPeriphrasticVerb = True
                    extraMeaning = "FUT PASSIVE PPL + verb TO_BE => PASSIVE Periphrastic - should/ought/had to"
                    p.IR.Qual.VERB = New VERB_RECORD(v3)
                    p.IR.Qual.StringRecord = v3.ToString
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))
                End If
            Else
                ' Any other record, including a participle of another case or a mismatched number,
                ' clears foundPPL.
                foundPPL = False
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function

    ''' <summary>
    ''' True when any reading in SUM_INFO has the given number. An empty SUM_INFO gives False, so
    ''' the sum path builds nothing until IS_SUM has loaded a form.
    ''' </summary>
    Public Function isNumberInSumInfo(VPAR_Number As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        For Each v As VERB_RECORD In SUM_INFO
            If v.NUMBER = VPAR_Number Then Return True
        Next
        Return False
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Gate for a participle followed by esse or fuisse. It succeeds when any participle reading is
    ''' perfect passive, future active or future passive, with no case or number test, because the
    ''' result is an infinitive. Otherwise it returns an empty list.
    ''' </summary>
    Public Function process_esse_fuisse(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim v As VPAR_RECORD
        For ndx = 1 To wordParseArray.Length() - 1
            If wordParseArray(ndx).IR.Qual.PART <> "VPAR" Then Continue For
            v = wordParseArray(ndx).IR.Qual.VPAR
            ' And binds tighter than Or, so the esse/fuisse test applies only to the perfect
            ' passive check; on the path from compounds_with_sum it always holds.
            If v.TVM.isMatch("PERF", "PASSIVE", "PPL") And (IS_ESSE(nextWord) Or IS_FUISSE(nextWord)) _
                Or v.TVM.isMatch("FUT", "ACTIVE", "PPL") _
                Or v.TVM.isMatch("FUT", "PASSIVE", "PPL") Then
                foundOne = True
                Exit For
            End If
            v = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        Return clearPassPPL(wordParseArray, nextWord)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Turns each qualifying participle reading into an infinitive record. The tense is chosen from
    ''' the kind of participle and from whether nextWord is esse. The new records get only DECL and
    ''' TVM, with no number or person. Output triples keep array order, as in clearPassNomPPL.
    ''' </summary>
    Public Function clearPassPPL(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        'for sequence of words PPL + esse/fuisse => INF.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        If wordParseArray Is Nothing OrElse wordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD)
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        Dim foundPPL As Boolean = False
        For ndx = wordParseArray.Length() - 1 To 1 Step -1
            Dim extraMeaning As String = ""
            Dim q As QUALITY_RECORD = wordParseArray(ndx).IR.Qual
            If (q.PART = "PREFIX" Or q.PART = "SUFFIX" Or q.PART = "TACKON") And (foundPPL = True) Then
                Continue For ' <--- need to skip over these usually
            End If

            If q.PART = "VPAR" Then
                ' A perfect passive participle gives PERF PASSIVE INF whether the next word is
                ' esse or fuisse.
                If q.VPAR.TVM.isMatch("PERF", "PASSIVE", "PPL") Then
                    foundPPL = True
                    Dim v1 As New VERB_RECORD()
                    v1.DECL = q.VPAR.DECL
                    v1.TVM = New TENSE_VOICE_MOOD_RECORD("PERF", "PASSIVE", "INF")
                    Dim p As New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    extraMeaning = "PERF PASSIVE PPL + esse => PERF PASSIVE INF"
                    p.IR.Qual.VERB = New VERB_RECORD(v1)
                    p.IR.Qual.StringRecord = v1.ToString()
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))
                    Continue For
                ElseIf q.VPAR.TVM.isMatch("FUT", "ACTIVE", "PPL") Then
                    foundPPL = True
                    Dim v2 As New VERB_RECORD()
                    v2.DECL = q.VPAR.DECL
                    Dim p As New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    p.isPeriphrasticVerb = True
                    ' Any word other than esse takes the fuisse branch; on the path from
                    ' compounds_with_sum that word is always fuisse.
                    If IS_ESSE(nextWord) Then
                        v2.TVM = New TENSE_VOICE_MOOD_RECORD("FUT", "ACTIVE", "INF")
                        extraMeaning = "FUT ACTIVE PPL + esse => PRES Periphastic/FUT ACTIVE INF - be about/going to"
                    Else
                        ' Example: a future active participle followed by fuisse gives PERF ACTIVE
                        ' INF and is flagged periphrastic.
                        v2.TVM = New TENSE_VOICE_MOOD_RECORD("PERF", "ACTIVE", "INF")
                        extraMeaning = "FUT ACT PPL+fuisse => PERF ACT INF Periphrastic - to have been about/going to"
                    End If
                    p.IR.Qual.VERB = New VERB_RECORD(v2)
                    p.IR.Qual.StringRecord = v2.ToString()
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))
                    Continue For
                ElseIf q.VPAR.TVM.isMatch("FUT", "PASSIVE", "PPL") Then
                    foundPPL = True
                    Dim v3 As New VERB_RECORD()
                    v3.DECL = q.VPAR.DECL
                    Dim p As New PARSE_RECORD(wordParseArray(ndx))
                    p.IR.Qual.PART = "V"
                    p.Stem = "PPL+" & nextWord
                    p.IR.Ending = ""
                    ' Only the fuisse case is flagged periphrastic; esse gives a plain present
                    ' passive infinitive.
                    If IS_ESSE(nextWord) Then
                        v3.TVM = New TENSE_VOICE_MOOD_RECORD("PRES", "PASSIVE", "INF")
                        extraMeaning = "FUT PASSIVE PPL + esse => PRES PASSIVE INF"
                    Else
                        v3.TVM = New TENSE_VOICE_MOOD_RECORD("PERF", "PASSIVE", "INF")
                        extraMeaning = "FUT PASSIVE PPL + fuisse => PERF PASSIVE INF Periphrastic - about to, going to"
                        p.isPeriphrasticVerb = True
                    End If
                    p.IR.Qual.VERB = New VERB_RECORD(v3)
                    p.IR.Qual.StringRecord = v3.ToString()
                    result.Insert(0, buildPPP(p, extraMeaning))
                    result.Insert(0, p)
                    result.Insert(0, wordParseArray(ndx))

                Else
                    ' A participle of any other kind is skipped, and foundPPL keeps its value.
                    Continue For
                End If
            Else
                ' Any record that is not a participle and not a skipped affix resets foundPPL.
                foundPPL = False
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Makes a new record that holds the explanation text in Stem, marks it with D_K PPP and copies
    ''' MNPC from the compound record it explains. Unlike its callers it has no error handler, and
    ''' it reads nothing from PR except MNPC.
    ''' </summary>
    Public Function buildPPP(PR As PARSE_RECORD, PPP_MEANING As String) As PARSE_RECORD
        Dim p As New PARSE_RECORD()
        p.Stem = PPP_MEANING
        p.D_K = "PPP"
        p.MNPC = PR.MNPC
        Return p
    End Function

    ''' <summary>
    ''' Gate for a supine followed by iri: it succeeds when any reading is an accusative supine, and
    ''' otherwise returns an empty list.
    ''' </summary>
    Public Function process_iri(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim q As QUALITY_RECORD
        For ndx = 1 To wordParseArray.Length() - 1
            q = wordParseArray(ndx).IR.Qual
            If q.PART = "SUPINE" AndAlso q.SUPINE.CS = "ACC" Then
                foundOne = True
                Exit For
            End If
            q = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        Return clearPassSUPINE(wordParseArray, nextWord)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Each accusative supine reading becomes a future passive infinitive record, placed after the
    ''' original and followed by its note, in array order. The stem is the fixed text SUPINE + iri,
    ''' so nextWord is not read here.
    ''' </summary>
    Public Function clearPassSUPINE(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        'for sequence of words SUPINE + iri => FUT PASSIVE INF
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        If wordParseArray Is Nothing OrElse wordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD)
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        Dim foundPPL As Boolean = False
        For ndx = wordParseArray.Length() - 1 To 1 Step -1
            Dim extraMeaning As String = ""
            Dim q As QUALITY_RECORD = wordParseArray(ndx).IR.Qual
            If (q.PART = "PREFIX" Or q.PART = "SUFFIX" Or q.PART = "TACKON") And (foundPPL = True) Then
                Continue For ' <--- need to skip over these usually
            End If

            If q.PART = "SUPINE" AndAlso q.SUPINE.CS = "ACC" Then
                foundPPL = True
                Dim v As New VERB_RECORD()
                ' The supine's CON value fills the verb record's DECL.
                v.DECL = q.SUPINE.CON
                v.TVM = New TENSE_VOICE_MOOD_RECORD("FUT", "PASSIVE", "INF")
                Dim p As New PARSE_RECORD(wordParseArray(ndx))
                p.IR.Qual.PART = "V"
                p.Stem = "SUPINE + iri"
                p.IR.Ending = ""
                p.IR.Qual.VERB = New VERB_RECORD(v)
                p.IR.Qual.StringRecord = v.ToString()
                extraMeaning = "SUPINE + iri => FUT PASSIVE INF - to be about/going/ready to be ~"
                result.Insert(0, buildPPP(p, extraMeaning))
                result.Insert(0, p)
                result.Insert(0, wordParseArray(ndx))
            Else
                foundPPL = False
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Gate for a participle followed by fore: only a perfect passive participle counts, with no
    ''' case or number test.
    ''' </summary>
    Public Function process_fore(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim v As VPAR_RECORD
        For ndx = 1 To wordParseArray.Length() - 1
            If wordParseArray(ndx).IR.Qual.PART <> "VPAR" Then Continue For
            v = wordParseArray(ndx).IR.Qual.VPAR
            If v.TVM.isMatch("PERF", "PASSIVE", "PPL") Then
                foundOne = True
                Exit For
            End If
            v = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        Return clearPassVPARPlusFore(wordParseArray, nextWord)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Works like clearPassSUPINE but for perfect passive participles: each becomes a FUT PASSIVE
    ''' INF record with the fixed stem PPL+fore, between the original and its note.
    ''' </summary>
    Public Function clearPassVPARPlusFore(wordParseArray() As PARSE_RECORD, nextWord As String) As List(Of PARSE_RECORD)

        'for sequence of words PPL + fore => FUT PASSIVE INF.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        If wordParseArray Is Nothing OrElse wordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD)
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        Dim foundPPL As Boolean = False
        For ndx = wordParseArray.Length() - 1 To 1 Step -1
            Dim extraMeaning As String = ""
            Dim q As QUALITY_RECORD = wordParseArray(ndx).IR.Qual
            If (q.PART = "PREFIX" Or q.PART = "SUFFIX" Or q.PART = "TACKON") And (foundPPL = True) Then
                Continue For ' <--- need to skip over these usually
            End If

            If q.PART = "VPAR" AndAlso q.VPAR.TVM.isMatch("PERF", "PASSIVE", "PPL") Then
                foundPPL = True
                Dim v As New VERB_RECORD()
                v.DECL = q.VPAR.DECL
                v.TVM = New TENSE_VOICE_MOOD_RECORD("FUT", "PASSIVE", "INF")
                Dim p As New PARSE_RECORD(wordParseArray(ndx))
                p.IR.Qual.PART = "V"
                p.Stem = "PPL+fore"
                p.IR.Ending = ""
                p.IR.Qual.VERB = New VERB_RECORD(v)
                p.IR.Qual.StringRecord = v.ToString()
                extraMeaning = "PPL+fore => FUT PASSIVE INF - to be about/going/ready to be ~.  Medieval."
                result.Insert(0, buildPPP(p, extraMeaning))
                result.Insert(0, p)
                result.Insert(0, wordParseArray(ndx))
            Else
                foundPPL = False
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Trims and normalises s, then looks it up in SA. On a hit it replaces SUM_INFO with every
    ''' reading of that form and returns True. An empty word or a miss returns False and leaves
    ''' SUM_INFO unchanged. SA uses the default comparer, so the match is exact and case-sensitive
    ''' on the normalised text.
    ''' </summary>
    Public Function IS_SUM(s As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim SUM As String = s.Trim()
        SUM = normaliseWord(SUM)
        If SUM = "" Then Return False
        If SA.ContainsKey(SUM) = False Then Return False
        ' Clearing first keeps readings from an earlier word from mixing with this one.
        SUM_INFO.Clear()
        SUM_INFO.AddRange(SA.Item(SUM))
        Return True

ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function

    ''' <summary>
    ''' Compares for an exact match after normalising and trimming. IS_FUISSE, IS_IRI and IS_FORE
    ''' below follow the same pattern, each with its own word.
    ''' </summary>
    Public Function IS_ESSE(s As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(s).Trim() = "esse"
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    Public Function IS_FUISSE(s As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(s).Trim() = "fuisse"
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    Public Function IS_IRI(s As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(s).Trim() = "iri"
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    Public Function IS_FORE(s As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(s).Trim() = "fore"
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function

    ''' <summary>
    ''' And evaluates both sides, so both words are always normalised. The result equals
    ''' IS_ANY_TWO_WORDS_NORMALISED called with eo and quod.
    ''' </summary>
    Public Function IS_EO_QUOD(eo As String, quod As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(eo).Trim() = "eo" And normaliseWord(quod).Trim() = "quod"
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' True only when first normalises to expected and second to expected2, in that order; swapping
    ''' the words gives False.
    ''' </summary>
    Public Function IS_ANY_TWO_WORDS_NORMALISED(first As String, second As String, expected As String, expected2 As String) As Boolean
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Return normaliseWord(first).Trim() = expected And normaliseWord(second).Trim() = expected2
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function

    ''' <summary>
    ''' Receives the parse array of quod, not of eo. It succeeds when any reading is a conjunction;
    ''' otherwise it returns an empty list, which compounds turns into Nothing.
    ''' </summary>
    Public Function process_eo_quod(quodWordParseArray() As PARSE_RECORD) As List(Of PARSE_RECORD)
        'Medieval word eo + quod => because + SUBJ.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim q As QUALITY_RECORD
        For ndx = 1 To quodWordParseArray.Length() - 1
            q = quodWordParseArray(ndx).IR.Qual
            If q.PART = "CONJ" Then
                foundOne = True
                Exit For
            End If
            q = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        Return clearQUOD(quodWordParseArray)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' For each conjunction reading, in array order, adds a pair: a copy relabelled with stem
    ''' eo+quod and no ending, then its note. Unlike the participle builders it leaves out the
    ''' original record, and readings that are not conjunctions are dropped.
    ''' </summary>
    Public Function clearQUOD(quodWordParseArray() As PARSE_RECORD) As List(Of PARSE_RECORD)
        'Medieval word eo + quod => because + SUBJ.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        If quodWordParseArray Is Nothing OrElse quodWordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD)
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        For ndx = quodWordParseArray.Length() - 1 To 1 Step -1
            Dim extraMeaning As String = ""
            Dim q As QUALITY_RECORD = quodWordParseArray(ndx).IR.Qual
            If q.PART = "CONJ" Then
                Dim p As New PARSE_RECORD(quodWordParseArray(ndx))
                ' PART is already CONJ from the test above, so this assignment leaves the part as
                ' it was.
                p.IR.Qual.PART = "CONJ"
                p.Stem = "eo+quod"
                p.IR.Ending = ""
                extraMeaning = "eo + quod => because + SUBJ. eo is not translated.  Medieval"
                result.Insert(0, buildPPP(p, extraMeaning))
                result.Insert(0, p)
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Receives the parse array of magis. It succeeds when any reading is an adverb; otherwise it
    ''' returns an empty list.
    ''' </summary>
    Public Function process_eo_magis(magisWordParseArray() As PARSE_RECORD) As List(Of PARSE_RECORD)
        'Medieval word eo + magis => all the more so.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        Dim foundOne As Boolean = False
        Dim result As New List(Of PARSE_RECORD)
        Dim q As QUALITY_RECORD
        For ndx = 1 To magisWordParseArray.Length() - 1
            q = magisWordParseArray(ndx).IR.Qual
            If q.PART = "ADV" Then
                foundOne = True
                Exit For
            End If
            q = Nothing
        Next
        If foundOne = False Then Return result '<---exit if no work done
        Return clearEOMAGIS(magisWordParseArray)
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Each adverb reading of magis becomes a conjunction record with stem eo+magis, no ending and
    ''' the fixed base meaning all the more so, followed by its note. Order follows the array, and
    ''' the original records are not included.
    ''' </summary>
    Public Function clearEOMAGIS(magisWordParseArray() As PARSE_RECORD) As List(Of PARSE_RECORD)
        'Medieval word eo + magis => all the more so.
        Dim THIS_SUB As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ERROR_HANDLER_BLOCK
        If magisWordParseArray Is Nothing OrElse magisWordParseArray.Length <= 1 Then Return New List(Of PARSE_RECORD)
        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)
        For ndx = magisWordParseArray.Length() - 1 To 1 Step -1
            Dim extraMeaning As String = ""
            Dim q As QUALITY_RECORD = magisWordParseArray(ndx).IR.Qual
            If q.PART = "ADV" Then
                Dim p As New PARSE_RECORD(magisWordParseArray(ndx))
                p.IR.Qual.PART = "CONJ"
                p.Stem = "eo+magis"
                p.IR.Ending = ""
                p.MEAN_BASE = "all the more so"
                extraMeaning = "eo + magis => all the more so. eo is not translated.  Medieval"
                result.Insert(0, buildPPP(p, extraMeaning))
                result.Insert(0, p)
            End If
        Next
        Return result
ERROR_HANDLER_BLOCK:
        SavedErrno = Err.Number()
        SavedErrdesc = Err.Description
        LogMessage(THIS_SUB & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_SUB, SavedErrdesc)
    End Function
End Class
