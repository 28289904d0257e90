''' <summary>
''' Parses one Latin word by filling a 1-based PARSE_RECORD array from several sources in a fixed
''' order: unique forms, then Run_Qu results, then stem and inflection matches found in the
''' dictionaries. Dictionary hits are gathered first in a separate working array. Prefix and then
''' suffix analyses are tried only when no hit was found and tryPrefixAndSuffix is set. The working
''' array is sorted by Order_Stems, passed through Array_Stems and copied to the output, and tackons
''' are tried if the output is still empty. Finally each output record gets its dictionary form and
''' meaning from the shared grammar service.
''' </summary>
Public Class bas_75_Word
    ''' <summary>
    ''' These services are created once per instance and reused on every call to Word.
    ''' </summary>
    Dim meaningService As New bas_40_ShowGrammar.ShowGrammarMeaningService
    Dim searchDictionariesService As New bas_75_SearchDictionaries
    Dim suffixService As New bas_75_ApplySuffix
    Dim prefixService As New bas_75_ApplyPrefix

    Sub Word(
            ByVal LatinWord As String,
            ByVal LatinWordNormalised As String,
            ByRef ParseArray() As PARSE_RECORD,
            ByRef ParseArray_LAST As Integer,
            Optional ByVal tryPrefixAndSuffix As Boolean = True)
        '
        ' NB: ParseArray and ParseArray_LAST are output variables ...
        ' ... until now they were being treated as if they were input vars
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name

        ' Any runtime error jumps to the handler at the end, which logs it and returns without
        ' re-raising, so the caller keeps whatever records were added before the failure.
        On Error GoTo XM5_ErrorHandler

        ' initialise output variables
        ParseArray = Nothing
        ' Index 0 is never used: each append increments ParseArray_LAST before growing the array
        ' to that size, so the first record lands at index 1 and a count of 0 means no results.
        ParseArray_LAST = 0

        Call bas_99_Logfile.DebugDump(methodName, ".")

        Dim Stem_InflectionList_List As List(Of STEM_INFLECTIONLIST)

        Dim SSXArray() As PARSE_RECORD
        Dim SSXArray_LAST As Integer

        Dim tempList As List(Of PARSE_RECORD)
        Dim sl As STEM_INFLECTIONLIST
        Dim pr As PARSE_RECORD
        Dim pr3 As PARSE_RECORD

        Dim tempList4 As List(Of PARSE_RECORD)
        Dim prefixCount As Integer
        Dim tempList5 As List(Of PARSE_RECORD)
        Dim tempListArrayStems As List(Of PARSE_RECORD)
        Dim pr8 As PARSE_RECORD
        Dim tempListTackons As List(Of PARSE_RECORD)
        Dim pr9 As PARSE_RECORD

        Call bas_99_Logfile.DebugDump(methodName, "******Starting WORD  INPUT = '" & LatinWord & "' (" & LatinWordNormalised & ")    ParseArray_LAST = " & ParseArray_LAST & " (new array so always 0)")

        Dim watch As New Stopwatch
        watch.Reset()
        watch.Start()

        Dim runUniques As New bas_75_RunUniques
        Dim tempList0 As List(Of UNIQUES_ENTRY) = runUniques.Run_Uniques(LatinWord, LatinWordNormalised)
        ' Unique forms are added first, so they appear ahead of every other parse.
        runUniques.AddUniquesToEndOfParseArray(tempList0, ParseArray, ParseArray_LAST)

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, "After RUN_UNIQUES   ParseArray_LAST = " & ParseArray_LAST)

        If (tempList0.Count > 0) Then
            ' When the first unique entry is marked skip = "Y", the unique parses are taken as the
            ' whole answer: meanings are filled in and no other analysis runs. Only the first
            ' entry's flag is checked.
            If (tempList0.Item(0).skip = "Y") Then
                addMeaningAndDictFormToParseArray(ParseArray, ParseArray_LAST)
                Exit Sub  ' if Uniques says only that then I think we can exit
            End If
        End If

        watch.Reset()
        watch.Start()

        Dim runQu As New bas_75_RunQu
        ' Run_Qu results go straight to the output, without the sorting and Array_Stems pass that
        ' dictionary hits get below.
        Dim tempList2 As List(Of PARSE_RECORD) = runQu.Run_Qu(LatinWord, LatinWordNormalised)
        For Each pr In tempList2
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            ParseArray(ParseArray_LAST) = pr
        Next

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, "After RUN_QU (Pronouns)   ParseArray_LAST = " & ParseArray_LAST)

        watch.Reset()
        watch.Start()

        Dim runInflections As New bas_75_RunInflections
        ' Each element pairs a possible stem with the endings that could follow it, and the same
        ' list is passed again to the prefix and suffix analyses.
        Stem_InflectionList_List = runInflections.Run_Inflections(LatinWord)
        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, Stem_InflectionList_List.Count.ToString() & " stems with inflects result(s) found:")

        '============================================================================================

        watch.Reset()
        watch.Start()

        If Not Stem_InflectionList_List.Count > 0 Then
            Call bas_99_Logfile.DebugDump(methodName, "No endings found: there may be tackons tho")
        End If

        SSXArray = Nothing
        SSXArray_LAST = 0

        For Each sl In Stem_InflectionList_List

            ' Empty PREFIX_ITEM and SUFFIX_ITEM objects mean the stem is looked up with no affix,
            ' restricted to regular dictionary entries.
            tempList = searchDictionariesService.Search_Dictionaries(sl.possibleStem, sl.possibleStemNormalised, sl.endingsList, New PREFIX_ITEM, New SUFFIX_ITEM, bas_75_SearchDictionaries.DICT_RESTRICTION.REGULAR)

            For Each pr3 In tempList
                SSXArray_LAST = SSXArray_LAST + 1
                ReDim Preserve SSXArray(SSXArray_LAST)
                SSXArray(SSXArray_LAST) = New PARSE_RECORD(pr3)  ' pr3 seems to be a pointer, not a var, and the copy is deep
            Next

        Next

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, SSXArray_LAST.ToString() & " parse result(s) found from Search_Dictionaries")

        '============================================================================================

        watch.Reset()
        watch.Start()

        ' Affix analysis is a fallback: it runs only when the plain dictionary search found
        ' nothing and the caller allowed it.
        If SSXArray_LAST = 0 And tryPrefixAndSuffix = True Then

            '===========================================================
            If SSXArray_LAST = 0 Then
                ' Prefixes are tried first, and suffixes are tried only if no prefix analysis gave
                ' a result.
                tempList4 = prefixService.Apply_Prefix(LatinWord, Stem_InflectionList_List, New SUFFIX_ITEM)

                For Each pr4 As PARSE_RECORD In tempList4
                    SSXArray_LAST = SSXArray_LAST + 1
                    ReDim Preserve SSXArray(SSXArray_LAST)
                    SSXArray(SSXArray_LAST) = New PARSE_RECORD(pr4)
                Next pr4

            End If
            '===========================================================

            If SSXArray_LAST = 0 Then
                ' Every entry of SUFFIXES from 1 to NUMBER_OF_SUFFIXES is tried and all of their
                ' results accumulate, so the loop does not stop at the first suffix that matches.
                For prefixCount = 1 To NUMBER_OF_SUFFIXES

                    tempList5 = suffixService.Apply_Suffix(LatinWord, Stem_InflectionList_List, SUFFIXES(prefixCount))

                    For Each pr5 As PARSE_RECORD In tempList5
                        SSXArray_LAST = SSXArray_LAST + 1
                        ReDim Preserve SSXArray(SSXArray_LAST)
                        SSXArray(SSXArray_LAST) = New PARSE_RECORD(pr5)
                    Next pr5

                Next


            End If

            watch.Stop()
            Call bas_99_Logfile.DebugDump(methodName, SSXArray_LAST.ToString() & " parse result(s) found after Apply_Suffix")

            watch.Reset()
            watch.Start()

        End If

        If Not SSXArray_LAST = 0 Then
            ' Sorting is done on the working array before Array_Stems, so records reach the output
            ' grouped by MNPC in the order set by isTimeToSwapRows.
            Call Order_Stems(SSXArray, SSXArray_LAST)
        End If

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, SSXArray_LAST.ToString() & " parse result(s) found in SSXArray after Order_Stems")


        '====================================================================================================================================
        watch.Reset()
        watch.Start()

        If SSXArray_LAST > 0 Then

            ' The list returned by Array_Stems, not SSXArray itself, becomes the output, with each
            ' record copied as it is appended.
            tempListArrayStems = bas_75_ArrayStems.Array_Stems(SSXArray, SSXArray_LAST)
            For Each pr8 In tempListArrayStems
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(ParseArray_LAST)
                ParseArray(ParseArray_LAST) = New PARSE_RECORD(pr8)
            Next

        End If

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, "After ARRAY_STEMS (duplicates removed)   ParseArray_LAST = " & ParseArray_LAST)

        watch.Stop()
        watch.Reset()
        watch.Start()

        ' Tackons are tried only when every earlier step left the output empty, except for the
        ' word "secum", whose tackon results are added alongside any others.
        If (ParseArray_LAST = 0 Or LatinWord = "secum") Then

            tempListTackons = Try_Tackons(LatinWord, LatinWordNormalised)
            For Each pr9 In tempListTackons
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(ParseArray_LAST)

                ParseArray(ParseArray_LAST) = New PARSE_RECORD(pr9)
            Next

        End If

        watch.Stop()
        Call bas_99_Logfile.DebugDump(methodName, "After TRY_TACKONS   ParseArray_LAST = " & ParseArray_LAST)

        '============================================================================================

        watch.Stop()
        watch.Reset()
        watch.Start()

        If ParseArray_LAST > 0 Then
            ' Meanings are added last, so every record from every source, including tackons, gets
            ' its dictionary form and meaning.
            addMeaningAndDictFormToParseArray(ParseArray, ParseArray_LAST)
        End If

        watch.Stop()

        '============================================================================================
        Exit Sub

XM5_ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        Call bas_99_Logfile.LogMessage(methodName & ":" & SavedErrno & "-" & SavedErrdesc)

    End Sub

    Private Sub addMeaningAndDictFormToParseArray(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer)
        Dim h As Integer

        ' Walks indices 1 to ParseArray_LAST to match the 1-based layout, and the service updates
        ' each entry in place.
        For h = 1 To ParseArray_LAST
            meaningService.addShowGrammarDictFormAndMeaning(ParseArray(h))
        Next h

    End Sub

    ''' <summary>
    ''' Bubble sort of the 1-based working array, using isTimeToSwapRows as the comparison and
    ''' swapping fresh copies of the records. Errors are logged and re-raised to Word.
    ''' </summary>
    Private Sub Order_Stems(ByRef myParseArray() As PARSE_RECORD, ByRef myParseArray_LAST As Integer)

        Dim i As Integer
        Dim swapped As Integer
        Dim pr As PARSE_RECORD
        Dim methodName As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        ' ****************************************************************
        ' * When there are 2 Parse_Arrays pointing to the same stem,     *
        ' * to which 2 different endings connect, make sure that the     *
        ' *  longer ending is displayed first.                           *
        ' *                                                              *
        ' * Therefore: (1) make sure all stems which begin with the same *
        ' *            MNPC are grouped together, and                    *
        ' *            (within group) in descending key order.           *
        ' *            This sort ensures that the temp_storage list is   *
        ' *            consistent, both within stem or not (and over     *
        ' *            Quals)                                            *
        ' *                                                              *
        ' *            (2) Also, ensure that longer endings precede      *
        ' *            shorter endings with same key and same MNPC       *
        ' *                                                              *
        ' *            (3) if there are 2 or more different pps with     *
        ' *            exactly the same key, then order alphabetically   *
        ' *            on xcode                                          *
        ' ****************************************************************

        On Error GoTo ErrorHandler

        ' Bubble sort in temp_storage, by MNPC:  i.e find all stems with same start (MNPC) ...
        ' ... and if 2 keys are in wrong order, swap them
        If myParseArray_LAST < 2 Then
            ' With fewer than two records there is no adjacent pair to compare.
            Exit Sub
        End If

        ' The bubble sort order finishes (i.e. leave loops ...
        Do

            ' ... when no 2 adjacent StemLists have key swapped during a cycle 'Stem_Inflectionlist_Count'
            swapped = 0
            ' Each pass compares every adjacent pair, and the Do loop repeats passes until one
            ' pass makes no swap, so the array is fully ordered on exit.
            For i = 1 To myParseArray_LAST - 1

                ' Test if needs swapping
                If (isTimeToSwapRows(myParseArray(i + 1), myParseArray(i))) Then

                    ' Put i+1 into storage; put key i in i+1 and put storage in key i
                    pr = New PARSE_RECORD(myParseArray(i))
                    myParseArray(i) = New PARSE_RECORD(myParseArray(i + 1))
                    myParseArray(i + 1) = pr
                    swapped = swapped + 1

                End If

            Next i

            ' The bubble-sort loop is ...
            ' ... Exited only when no swapping took place in an entire loop ...
            If swapped = 0 Then Exit Do

        Loop

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call bas_99_Logfile.LogMessage(methodName & ":" & SavedErrno & "-" & SavedErrdesc)
        ' Re-raising passes the error to Word's own handler, which logs it and stops the parse.
        Err.Raise(SavedErrno, methodName, SavedErrdesc)

    End Sub

    ''' <summary>
    ''' Returns True when the later record should come first. A lower MNPC comes first; for equal
    ''' MNPC, the longer ending; then the Qual that LT_QUAL ranks lower; then, for identical Qual
    ''' text, the smaller D_K. For example, records with MNPC 7 and endings "is" at i and "ibus" at
    ''' i+1 are swapped, since 4 &gt; 2.
    ''' </summary>
    Function isTimeToSwapRows(ByVal SL_I_plus_1 As PARSE_RECORD, ByVal SL_I As PARSE_RECORD) As Boolean
        ' In following conditions the rows are swapped
        If (SL_I_plus_1.MNPC < SL_I.MNPC) Then
        ElseIf (SL_I_plus_1.MNPC = SL_I.MNPC) AndAlso (SL_I_plus_1.IR.Ending.Length > SL_I.IR.Ending.Length) Then
        ElseIf (SL_I_plus_1.MNPC = SL_I.MNPC) AndAlso (SL_I_plus_1.IR.Ending.Length = SL_I.IR.Ending.Length) AndAlso (LT_QUAL(SL_I_plus_1.IR.Qual, SL_I.IR.Qual)) Then
        ElseIf (SL_I_plus_1.MNPC = SL_I.MNPC) AndAlso (SL_I_plus_1.IR.Ending.Length = SL_I.IR.Ending.Length) AndAlso (SL_I_plus_1.IR.Qual.ToString.Equals(SL_I.IR.Qual.ToString)) AndAlso (SL_I_plus_1.D_K < SL_I.D_K) Then

            Return True

        Else
            Return False

        End If
        Return True

    End Function

End Class
