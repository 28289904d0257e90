Public Class bas_75_RunQu

    Dim runInflectionsService As New bas_75_RunInflections
    Dim searchDictionariesService As New bas_75_SearchDictionaries

    ''' <summary>
    ''' Each pass strips one TICKONS prefix. The extra last pass, I = NUMBER_OF_TICKONS + 1, uses
    ''' the whole word. myAnswer collects results across all passes.
    ''' </summary>
    Public Function Run_Qu(ByVal LatinWord As String,
                           ByVal LatinWordNormalised As String) As List(Of PARSE_RECORD)

        Const THIS_PROC As String = "Run_Qu"

        On Error GoTo ErrorHandler

        Dim myAnswer As New List(Of PARSE_RECORD)
        Dim Qu_ILoc As Integer = 0
        Dim Q_Word_Normalised As String
        Dim I As Integer
        Dim QTemp1 As List(Of PARSE_RECORD)
        Dim PR As PARSE_RECORD
        Dim QTemp2 As List(Of PARSE_RECORD)
        Dim pr_II As PARSE_RECORD
        Dim QTemp3 As List(Of PARSE_RECORD)
        Dim pr_III As PARSE_RECORD
        Dim QTemp4 As List(Of PARSE_RECORD)
        Dim pr_IV As PARSE_RECORD
        Dim QTemp5 As List(Of PARSE_RECORD)
        Dim pr_V As PARSE_RECORD

        '' apply -que -ve -ne to the LatinWordNormalised and get the Latinword without the suffix
        '' then determine if the word with the suffix removed (Q_Word_Normalised) is one of the listed particles of interest
        '' there will be two cases - the Q_Normalised = the LatinWordNormalised, for enim para equi quin, or
        '' a sustring of LatinWordNormalised, for
        For I = 1 To NUMBER_OF_TICKONS + 1
            Q_Word_Normalised = ""
            If I > NUMBER_OF_TICKONS Then
                Q_Word_Normalised = LatinWordNormalised
            Else
                Q_Word_Normalised = Subtract_Prefix(LatinWordNormalised, TICKONS(I).PREFIX, TICKONS(I).CONNECT)
            End If
            ' On prefix passes the work continues only when the stripped word differs from
            ' LatinWordNormalised. The last pass always continues.
            If I = NUMBER_OF_TICKONS + 1 OrElse Q_Word_Normalised <> LatinWordNormalised Then
                If I <= NUMBER_OF_TICKONS Then
                    ' The PREFIX record is added before any pronoun found after it, so it comes
                    ' ahead of those parses.
                    PR = New PARSE_RECORD
                    With PR
                        .Stem = TICKONS(I).PREFIX
                        .IR.Qual = New QUALITY_RECORD
                        .IR.Qual.PART = "PREFIX"
                        .IR.Qual.StringRecord = ""
                        .IR.Key = "0"
                        .IR.Ending = ""
                        .IR.Age = "X"
                        .IR.Freq = "X"
                        .D_K = "ADDONS"
                        .MNPC = TICKONS(I).MNPC
                    End With
                    myAnswer.Add(PR)
                End If
                Qu_ILoc = 0
                ' The qu/cu forms need at least three letters. Qu_ILoc becomes the stem key passed
                ' on, 1 for qu and 2 for cu.
                If Len(Q_Word_Normalised) >= 3 Then
                    If Mid(Q_Word_Normalised, 1, 2) = "qu" Then
                        Qu_ILoc = 1
                        QTemp1 = Process_Qu_Pronouns(Q_Word_Normalised, Qu_ILoc)
                        For Each pr_II In QTemp1
                            myAnswer.Add(pr_II)
                        Next pr_II
                    End If
                    If Mid(Q_Word_Normalised, 1, 2) = "cu" Then
                        Qu_ILoc = 2
                        QTemp2 = Process_Qu_Pronouns(Q_Word_Normalised, Qu_ILoc)
                        For Each pr_III In QTemp2
                            myAnswer.Add(pr_III)
                        Next pr_III
                    End If
                End If

                ' Count includes records from earlier passes and this pass's PREFIX record, so
                ' packons are tried only while nothing at all has been found.
                If Qu_ILoc > 0 And myAnswer.Count = 0 Then
                    If Mid(Q_Word_Normalised, 1, 2) = "qu" Or Mid(Q_Word_Normalised, 1, 2) = "cu" Then
                        QTemp3 = processPackons(Q_Word_Normalised, Qu_ILoc)
                        For Each pr_IV In QTemp3
                            myAnswer.Add(pr_IV)
                        Next pr_IV
                    End If
                End If

                '' Eg: alique for aliquis, aliqua for aliquis
                '' these words occur in Wordlist 1-6 (of our 50 thousand) so no need to consider 
                '' 'alii que'  (de can be added if you want)

                '' begin consider 'aliqu' 
                '' find ' qu' in LatinWordNormalised
                '' Remove ' qu' from LatinWordNormalised (now we have alisomeWord)
                '' find an endings to change alisomeWord intO a pronoun endings only lookup
                If Len(LatinWordNormalised) >= 6 Then
                    Qu_ILoc = 0
                    If Mid(LatinWordNormalised, 1, 5) = "aliqu" Then
                        Qu_ILoc = 1
                        QTemp4 = Process_Qu_Pronouns(LatinWordNormalised, Qu_ILoc)
                        For Each pr_V In QTemp4
                            myAnswer.Add(pr_V)
                        Next pr_V
                    End If
                    If Mid(LatinWordNormalised, 1, 5) = "alicu" Then
                        Qu_ILoc = 2
                        QTemp5 = Process_Qu_Pronouns(LatinWordNormalised, Qu_ILoc)
                        For Each PR In QTemp5
                            myAnswer.Add(PR)
                        Next PR
                    End If
                End If
                ' A total of exactly one record, such as a lone PREFIX record, is dropped. The
                ' count covers every pass so far, so this applies only while at most one record
                ' has been gathered.
                If myAnswer.Count = 1 Then
                    myAnswer.Clear()
                End If
            End If
        Next I

        Return myAnswer

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Function

    Private Function Process_Qu_Pronouns(ByRef Q_Word_Normalised As String,
                                        ByRef Q_StemKey As Integer) As List(Of PARSE_RECORD)

        Const THIS_PROC As String = "Process_Qu_Pronouns"
        On Error GoTo ErrorHandler

        Dim myAnswer As New List(Of PARSE_RECORD)
        Dim Pron_Record As PARSE_RECORD
        Dim TEMP As List(Of PARSE_RECORD)

        Dim inflectionStemList As List(Of STEM_INFLECTIONLIST)

        inflectionStemList = Me.findQuInflects(Q_Word_Normalised, Q_StemKey)

        For Each inflectionStem As STEM_INFLECTIONLIST In inflectionStemList
            ' only use the searchDictionaryFunction if the inflection eadch has the PRON part of the decl.cs 1
            TEMP = searchDictionariesService.Search_Dictionaries(inflectionStem.possibleStem, inflectionStem.possibleStemNormalised, inflectionStem.endingsList, New PREFIX_ITEM, New SUFFIX_ITEM, bas_75_SearchDictionaries.DICT_RESTRICTION.QU_PRON_ONLY)
            For Each Pron_Record In TEMP
                myAnswer.Add(Pron_Record)
            Next
        Next

        Return myAnswer

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Function

    ''' <summary>
    ''' Splits off endings of 1 to 4 letters and keeps splits that match PRON inflections of
    ''' declension 1 whose Key equals the stem key. Example: "quibus" gives stems "quibu", "quib",
    ''' "qui" and "qu" with endings "s", "us", "bus" and "ibus". A word of four letters or fewer is
    ''' also tried with an empty stem.
    ''' </summary>
    Function findQuInflects(ByVal QWordNormalised As String,
                             ByVal QuStemKey As Integer) As List(Of STEM_INFLECTIONLIST)


        Dim myAnswer As New List(Of STEM_INFLECTIONLIST)
        Dim possibleStem As String
        Dim possibleEnding As String
        Dim IPC As List(Of INFLECTION_RECORD)
        Dim LIMIT_LEN As Integer

        LIMIT_LEN = QWordNormalised.Length
        If LIMIT_LEN > 4 Then LIMIT_LEN = 4

        For I = 1 To LIMIT_LEN
            IPC = New List(Of INFLECTION_RECORD)
            possibleStem = QWordNormalised.Substring(0, QWordNormalised.Length - I)
            possibleEnding = QWordNormalised.Substring(QWordNormalised.Length - I)
            ' needs to have PRON
            For J As Integer = 0 To INFLECTS_LIST.Count - 1
                If normaliseWord(INFLECTS_LIST(J).Ending) = possibleEnding _
                And INFLECTS_LIST(J).Key = CStr(QuStemKey) _
                And INFLECTS_LIST(J).Qual.PART = "PRON" _
                And INFLECTS_LIST(J).Qual.PRON.DECL.Which = 1 Then
                    ' matches the ending and stemKey and rule descriptor
                    IPC.Add(INFLECTS_LIST(J))
                End If
            Next J
            If IPC.Count > 0 Then
                ' The same stem is given as both the raw and the normalised form.
                myAnswer.Add(New STEM_INFLECTIONLIST(possibleStem, possibleStem, IPC))
            End If
        Next I
        Return myAnswer
    End Function


    ''' <summary>
    ''' For each packon found at the end of the word, a TACKON record is added ahead of its parses,
    ''' and only when at least one parse survives.
    ''' </summary>
    Function processPackons(ByVal Q_Word_Normalised As String,
                                 ByVal stemKey As Integer) As List(Of PARSE_RECORD)

        Dim myAnswer As New List(Of PARSE_RECORD)
        For I = 1 To NUMBER_OF_PACKONS
            'for the packon, get the next wordnormalised without the packons
            Dim nextQNormalised As String = Subtract_Tackon(Q_Word_Normalised, PACKONS(I).TACK_NORMAL)
            ' If Subtract_Tackon returns the word unchanged, this packon is not present.
            If Q_Word_Normalised = nextQNormalised Then
                ' if the packon wasn't there, skip loop
                Continue For
            End If

            Dim TEMP = processSinglePackon(Q_Word_Normalised, stemKey, nextQNormalised, PACKONS(I))

            If (TEMP.Count > 0) Then
                ' add the packon
                Dim PR As New PARSE_RECORD
                With PR
                    .Stem = PACKONS(I).TACK
                    .IR = New INFLECTION_RECORD
                    .IR.Qual.PART = "TACKON"
                    .IR.Key = "0"
                    .IR.Age = "X"
                    .IR.Freq = "X"
                    .D_K = "ADDONS"
                    .MNPC = PACKONS(I).MNPC
                End With
                myAnswer.Add(PR)
            End If
            For Each TEMP_RR As PARSE_RECORD In TEMP
                myAnswer.Add(TEMP_RR)
            Next
        Next I
        Return myAnswer
    End Function

    Function processSinglePackon(ByVal Q_Word_Normalised As String,
                           ByVal stemKey As Integer,
                           ByVal Xword_Normalised As String,
                           ByRef packon As TACKON_ITEM) As List(Of PARSE_RECORD)

        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim myAnswer As New List(Of PARSE_RECORD)

        Dim working_xword_normalised As String
        Dim Q_String As String
        working_xword_normalised = Xword_Normalised
        Q_String = Right(working_xword_normalised, 1)

        ' Before "dam" an "n" stands for "m": if stripping leaves "quen", the search uses "quem".
        If packon.TACK = "dam" And Q_String = "n" Then
            working_xword_normalised = ReplaceLastChar(working_xword_normalised, "m")
            Q_String = "m"
        End If

        Dim inflections As List(Of STEM_INFLECTIONLIST) = findPackonInflects(working_xword_normalised, stemKey, packon)

        Dim DED As DICTIONARY_ENTRY
        Dim DEM As String

        '' run the Search_Dictionaries
        '' examine to see if we want these words added!

        For Each inflectionStem As STEM_INFLECTIONLIST In inflections

            Dim tempParseList As List(Of PARSE_RECORD) = searchDictionariesService.Search_Dictionaries(inflectionStem.possibleStem, inflectionStem.possibleStemNormalised, inflectionStem.endingsList, New PREFIX_ITEM, New SUFFIX_ITEM, bas_75_SearchDictionaries.DICT_RESTRICTION.PACK_ONLY)
            For Each parseRecord In tempParseList
                ''then for each parse record, get the dictionaryentryPN
                DED = getDE(parseRecord.MNPC)
                DEM = DED.Mean
                '' if DEM start with (w/ -
                '' 	then if mid(DEM,5,packon.length) = packon return dictionaryKey
                '' if DEM doesnt start with (w/ -
                '' then if dictionary entryP declension fits with the inflection declension and dictionaryentryP variant fits with variant of inflection
                '' return dictionarykey
                If Left(DEM, 4) <> "(w/-" Then
                    Continue For
                Else
                    If Not Mid(DEM, 5, packon.TACK.Length) = packon.TACK Then
                        Continue For
                    End If
                    If Not (DED.PartEntry.Decl.Which = parseRecord.IR.Qual.PRON.DECL.Which And DED.PartEntry.Decl.Var = parseRecord.IR.Qual.PRON.DECL.Var) Then
                        Continue For
                    End If
                    myAnswer.Add(parseRecord)
                End If

            Next
        Next
        Return myAnswer
    End Function

    ''' <summary>
    ''' Splits off endings of up to 6 letters and keeps PRON or PACK inflections whose declension
    ''' passes LTE_DR against the packon's base declension.
    ''' </summary>
    Function findPackonInflects(ByVal AWord_Normalised As String,
                                 ByVal QuStemKey As Integer,
                                 ByRef packon As TACKON_ITEM) As List(Of STEM_INFLECTIONLIST)

        '' compare endings with Word_Normalised
        '' if they match then add to the endingsPrincipleCodeList
        Dim myAnswer As New List(Of STEM_INFLECTIONLIST)
        Dim possibleStem As String
        Dim possibleEnding As String
        Dim IPC As List(Of INFLECTION_RECORD)
        Dim LIMIT_LEN = AWord_Normalised.Length


        If LIMIT_LEN > 6 Then LIMIT_LEN = 6
        For I = 1 To LIMIT_LEN
            IPC = New List(Of INFLECTION_RECORD)
            possibleStem = AWord_Normalised.Substring(0, AWord_Normalised.Length - I)
            possibleEnding = AWord_Normalised.Substring(AWord_Normalised.Length - I)

            If possibleEnding.Trim = "" Then Continue For

            For J As Integer = 0 To INFLECTS_LIST.Count - 1
                If normaliseWord(INFLECTS_LIST(J).Ending) = possibleEnding _
                And LTE_DR(INFLECTS_LIST(J).Qual.PRON.DECL, packon.ENTR_BASE.Decl) _
                And (INFLECTS_LIST(J).Qual.PART = "PRON" Or INFLECTS_LIST(J).Qual.PART = "PACK") Then
                    ' matches the ending and stemKey and rule descriptor
                    IPC.Add(INFLECTS_LIST(J))
                End If
            Next J
            If IPC.Count > 0 Then
                myAnswer.Add(New STEM_INFLECTIONLIST(possibleStem, possibleStem, IPC))
            End If
        Next I

        Return myAnswer

    End Function

End Class
