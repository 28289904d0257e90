''' <summary>
''' Recovers syncopated Latin perfect forms by putting back the letters that syncope drops and
''' asking bas_75_Word to parse the restored spelling. Syncopation tries a fixed list of rewrites in
''' order and stops at the first one that succeeds. losing_1_letter_ivi replaces a matched letter
''' pair, while losing_letters inserts text after the first letter of the match. Both scan candidate
''' positions from right to left and accept a parse only if its last record is a verb with Key "3".
''' They then hand it to AddSyncopeMessagesToParseArray, which appends it to the caller's 1-based
''' ParseArray after two YYY message records.
''' </summary>
Public Class bas_76_Syncopation
    Private bas75WordService As bas_75_Word = New bas_75_Word()
    Public Sub Syncopation(ByVal LatinWord As String, ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer)
        Dim strErrSource As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        bas_99_Logfile.DebugDump(strErrSource, "...Starting SYNCOPE")
        bas_99_Logfile.DebugDump(strErrSource, ".")

        ' The ivi rule runs first, and each later rule runs only when every earlier one returned
        ' False, so at most one rewrite is appended per word; reordering these calls changes which
        ' reading wins when several rewrites would parse.
        If losing_1_letter_ivi(LatinWord, ParseArray, ParseArray_LAST,
                                "ii", "ivi", 1, "Syncope  ii => ivi",
                                "Syncopated perfect ivi can drop 'v' without contracting vowel") Then Exit Sub

        ' Each losing_letters call inserts replaceWith after the first letter of the matched text,
        ' e.g. "amasti" with "as"/"vi" becomes "amavisti"; the stem argument becomes the first
        ' message record shown with the result.
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "as", "vi", 2, "Syncope   s => vis",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "es", "vi", 2, "Syncope   s => vis",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "is", "vi", 2, "Syncope   s => vis",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "os", "vi", 2, "Syncope   s => vis",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "ar", "ve", 2, "Syncope   r => v.r",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "er", "ve", 2, "Syncope   r => v.r",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "or", "ve", 2, "Syncope   r => v.r",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        ' Here the match is three letters long and the scan starts at length minus 3, so
        ' "audierunt" is tried at positions 6, 5 and 4, and at 4 becomes "audi" & "v" & "erunt" =
        ' "audiverunt".
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "ier", "v", 3, "Syncope  ier=>iver",
                                "Syncopated perfect often drops the 'v' and contracts vowel") Then Exit Sub
        ' These two rules insert "is" after a lone s or x, e.g. "dixti" matches "x" at position 3
        ' and becomes "dix" & "is" & "ti" = "dixisti".
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "s", "is", 2, "Syncope s/x => +is",
                                "Syncopated perfect sometimes drops the 'is' after 's' or 'x'") Then Exit Sub
        If losing_letters(LatinWord, ParseArray, ParseArray_LAST,
                                "x", "is", 2, "Syncope s/x => +is",
                                "Syncopated perfect sometimes drops the 'is' after 's' or 'x'") Then Exit Sub

        Exit Sub
' Stores the error in the shared SavedErrno/SavedErrdesc fields, logs it with the method name, and
' re-raises it with that name as the source so the caller still sees the failure.
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strErrSource & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strErrSource, SavedErrdesc)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True only when the rewritten word parses and its last parse record is a verb with
    ''' Key "3"; on True the parse has already been appended to ParseArray, and on False ParseArray
    ''' is left untouched.
    ''' </summary>
    Public Function losing_1_letter_ivi(ByVal LatinWord As String,
                  ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer,
                  ByVal searchingFor As String, ByVal replaceWith As String, ByVal numberOfLettersLost As Integer,
                  ByVal stem As String, ByVal YYY_Meaning As String) As Boolean
        Dim strErrSource As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        ' This is the highest start position tried for the match; with a two-letter search and one
        ' letter lost, the final letter pair is still reachable, e.g. "audiit" (length 6) starts
        ' the scan at 5.
        Dim newStringLength As Integer = Len(LatinWord) - numberOfLettersLost

        Dim workingArray() As PARSE_RECORD = Nothing
        Dim workingArray_LAST As Integer = 0  ' Default to no-words found

        ' Scanning from the right tries the match nearest the word's ending first, and the loop
        ' stops at the first rewrite that Word resolves to at least one record.
        For p As Integer = newStringLength To 1 Step -1
            If Mid(LatinWord, p, searchingFor.Length) = searchingFor Then
                ' Reset before each attempt so that a failed attempt leaves workingArray_LAST at 0
                ' and only the accepted attempt's records survive the loop.
                workingArray = Nothing
                workingArray_LAST = 0  ' default none-found
                ' The two matched letters are skipped (p + 2) and replaced whole, so "audiit" at p
                ' = 4 becomes "aud" & "ivi" & "t" = "audivit".
                Dim tLatinWord As String = Mid(LatinWord, 1, p - 1) & replaceWith & Mid(LatinWord, p + 2)
                bas_99_Logfile.DebugDump(strErrSource, "==>Calling WORD for '" & tLatinWord & "' - " & YYY_Meaning)
                ' The final flag is True here but False in losing_letters, so the two rewrite
                ' styles ask Word for different behaviour.
                bas75WordService.Word(tLatinWord, tLatinWord, workingArray, workingArray_LAST, True)
                If workingArray_LAST > 0 Then
                    Exit For
                End If
            End If
        Next


        ' Only the last record of the parse is checked, so earlier records such as leading tackon
        ' rows do not affect acceptance.
        If workingArray_LAST = 0 Then
            Return False
        ElseIf workingArray(workingArray_LAST).IR.Qual.PART <> "V" Or
          workingArray(workingArray_LAST).IR.Key <> "3" Then
            Return False  ' if it's not a 3rd person word ... try something else
        End If
        AddSyncopeMessagesToParseArray(ParseArray, ParseArray_LAST, workingArray, workingArray_LAST,
                                           stem, YYY_Meaning)
        Return True

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strErrSource & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strErrSource, SavedErrdesc)
        Exit Function
    End Function

    ''' <summary>
    ''' Appends a parse to ParseArray in this order: leading tackon rows, a YYY record holding stem,
    ''' a YYY record holding YYY_Meaning, then the remaining rows. Both message records take the
    ''' MNPC of the first non-tackon row, so they stay tied to the same entry.
    ''' </summary>
    Public Sub AddSyncopeMessagesToParseArray(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer,
            ByRef resultArray() As PARSE_RECORD, ByRef resultArray_LAST As Integer,
            ByRef stem As String, ByRef YYY_Meaning As String)

        If resultArray_LAST = 0 Then
            ' Do nothing
            Exit Sub
        End If

        Dim listArray As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)()
        ' If every row is a tackon, the loop never exits early, LastAddon stays 1, and the final
        ' copy starts again from row 1.
        Dim LastAddon As Integer = 1  ' Assume word, but do not move past tackons
        For ip As Integer = 1 To resultArray_LAST
            ' Leading rows with D_K "ADDONS" and part "TACKON" have the same shape as the records
            ' Try_Tackons creates for a stripped tackon, so such a tackon stays ahead of the
            ' syncope messages.
            If resultArray(ip).D_K = "ADDONS" And
               resultArray(ip).IR.Qual.PART = "TACKON" Then
                listArray.Add(resultArray(ip))
            Else
                LastAddon = ip
                Exit For
            End If
        Next
        Dim TACKON As PARSE_RECORD = New PARSE_RECORD()
        TACKON.D_K = "YYY"  ' Message
        TACKON.MNPC = resultArray(LastAddon).MNPC
        TACKON.Stem = stem  ' insert indicator "SP-1" to display special processing.
        listArray.Add(TACKON)

        Dim Meaning As PARSE_RECORD = New PARSE_RECORD()
        Meaning.D_K = "YYY"  ' Message
        Meaning.Stem = YYY_Meaning  ' insert indicator Meaning.
        Meaning.MNPC = resultArray(LastAddon).MNPC
        listArray.Add(Meaning)

        For p As Integer = LastAddon To resultArray_LAST
            listArray.Add(resultArray(p))
        Next
        ' Each record grows the 1-based array by one with ReDim Preserve and is written at the new
        ' ParseArray_LAST, so entries from earlier calls are kept.
        For Each parseRecord As PARSE_RECORD In listArray
            ParseArray_LAST += 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            ParseArray(ParseArray_LAST) = parseRecord
        Next

    End Sub

    ''' <summary>
    ''' Uses the same scan and acceptance rule as losing_1_letter_ivi, but keeps the matched text,
    ''' inserts replaceWith after its first letter, and also requires the parse to end in a GEN or
    ''' UNIQUES row.
    ''' </summary>
    Public Function losing_letters(ByVal LatinWord As String,
                  ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer,
                  ByVal searchingFor As String, ByVal replaceWith As String, ByVal numberOfLettersLost As Integer,
                  ByVal stem As String, ByVal YYY_Meaning As String) As Boolean
        Dim strErrSource As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        Dim newStringLength As Integer = Len(LatinWord) - numberOfLettersLost

        Dim workingArray() As PARSE_RECORD = Nothing
        Dim workingArray_LAST As Integer = 0  ' Default to no-words found

        For p As Integer = newStringLength To 1 Step -1
            If Mid(LatinWord, p, searchingFor.Length) = searchingFor Then
                workingArray = Nothing
                workingArray_LAST = 0  ' default none-found
                ' Keeps letters 1..p and inserts before the rest: "amarunt" with "ar"/"ve" matches
                ' at p = 3 and becomes "ama" & "ve" & "runt" = "amaverunt".
                Dim tLatinWord As String = Mid(LatinWord, 1, p) & replaceWith & Mid(LatinWord, p + 1)
                bas_99_Logfile.DebugDump(strErrSource, ": Syncopation==>Calling WORD for '" & tLatinWord & "' - " & YYY_Meaning)
                bas75WordService.Word(tLatinWord, tLatinWord, workingArray, workingArray_LAST, False)
                If workingArray_LAST > 0 Then
                    Exit For
                End If
            End If
        Next


        If workingArray_LAST = 0 Then
            Return False
        End If
        Dim rowLast As Integer = workingArray_LAST

        ' A message row, or any other D_K in the last record, is treated as an internal
        ' inconsistency; the thrown exception passes through ErrorHandler, which logs and
        ' re-raises it.
        If workingArray(rowLast).isMessage Or
           (workingArray(rowLast).D_K <> "GEN" And
            workingArray(rowLast).D_K <> "UNIQUES") Then
            Throw New Exception("Programming error: The last row in the parse array should be a GEN or UNIQUES, " +
                               "and it is in fact a '" + workingArray(workingArray_LAST).D_K + "'")
        End If

        ' Only a verb parse with Key "3" is accepted; anything else returns False so Syncopation
        ' moves on to its next rule.
        If workingArray(rowLast).IR.Qual.PART <> "V" Or
          workingArray(rowLast).IR.Key <> "3" Then
            Return False  ' if it's not a 3rd person word ... try something else
        End If

        AddSyncopeMessagesToParseArray(ParseArray, ParseArray_LAST, workingArray, workingArray_LAST,
                                           stem, YYY_Meaning)
        Return True

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strErrSource & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strErrSource, SavedErrdesc)
        Exit Function
    End Function
End Class
