' Strips a tackon from the TACKONS table off the end of a word and asks bas_75_Word to parse what
' remains, keeping only parses whose part of speech fits the tackon. Try_Tackons walks the table
' from entry 5 upward and skips entries that do not shorten the word. It filters the returned rows
' by marking rejected ones with the LatinWord sentinel "DELETE". The first entry that yields an
' accepted row ends the search. The result is a TACKON record with D_K "ADDONS" followed by the
' surviving rows, or an empty list when nothing fits.
Option Strict On
Option Explicit On

Module bas_76_Tackons
    Dim bas75WordService As bas_75_Word = New bas_75_Word()

    'Attempts to remove TACKONS from words to find
    Public Function Try_Tackons(ByVal LatinWord As String, ByVal LatinWordNormalised As String) As List(Of PARSE_RECORD)
        Dim strErrSource As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler
        Dim resultParseArray As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)

        ' An empty normalised word returns the empty list at once, without consulting the table.
        If LatinWordNormalised = "" Then
            Return resultParseArray
        End If
        bas_99_Logfile.DebugDump(strErrSource, "... TRY_TACKONS ...")

        '------------------------------------------------------------------------------
        'TACKONS SERVE TO ADD CONJUNCTIONS, PREPOSITIONS, ETC, TO VARIOUS PARTS
        '  OF SPEECH.  IN EFFECT THE TACKONS ARE A TYPE OF SUFFIX.  THE PURPOSE
        '  OF THIS CODE IS TO REMOVE THEM PRIOR TO SEARCHING THE DICTIONARIES
        '------------------------------------------------------------------------------

        Dim pTackons As Integer
        ' Table entries below 5 are never tried here.
        For pTackons = 5 To NUMBER_OF_TACKONS
            Dim newLatinWord_minus_TACKON As String = Subtract_Tackon(LatinWordNormalised, TACKONS(pTackons).TACK_NORMAL)
            bas_99_Logfile.DebugDump(strErrSource, pTackons & " Processing LocalLatinWord=" & LatinWordNormalised & " minus TACKONS(i)=" _
                         & TACKONS(pTackons).TACK & " = " & newLatinWord_minus_TACKON)

            ' Subtract_Tackon gives back the word unchanged when this tackon does not apply, which
            ' is how a non-matching entry is detected.
            If newLatinWord_minus_TACKON = LatinWordNormalised Then
                Continue For ' if the word was not shortened, try again
            End If

            Dim newWorkingArray() As PARSE_RECORD = Nothing
            Dim newWorkingArray_LAST As Integer = 0 ' default to no word found
            bas_99_Logfile.DebugDump(strErrSource, "==>Calling WORD for '" & LatinWord & "'")
            ' The stripped word is passed as both the plain and the normalised form, with True as
            ' the final flag, as in losing_1_letter_ivi.
            bas75WordService.Word(newLatinWord_minus_TACKON,
                                    newLatinWord_minus_TACKON,
                                    newWorkingArray, newWorkingArray_LAST, True)
            If newWorkingArray_LAST = 0 Then
                Continue For ' If the word isn't found, try again
            End If

            Dim CollectParseArray As Boolean = False
            Dim appliedTackonMatchingWord As Boolean = False
            ' A tackon whose base part is "X" or blank accepts every returned row without
            ' filtering.
            If Trim(TACKONS(pTackons).ENTR_BASE.Part) = "X" Or
            Trim(TACKONS(pTackons).ENTR_BASE.Part) = "" Then
                CollectParseArray = True
                appliedTackonMatchingWord = False
            Else
                Dim pRow As Integer
                ' Rows are scanned from last to first, so a matching word row is seen before the
                ' PREFIX or SUFFIX row stored just ahead of it.
                For pRow = newWorkingArray_LAST To 1 Step -1
                    Dim localLatinResultParseArray As Integer
                    ' A PREFIX or SUFFIX row is kept only when it comes right after an accepted
                    ' row in scan order. The flag is then cleared, so a second such row falls
                    ' through to the tests below and is marked DELETE unless its part equals the
                    ' tackon's.
                    If newWorkingArray(pRow).IR.Qual.PART = "PREFIX" AndAlso
                                appliedTackonMatchingWord Then
                        localLatinResultParseArray = 1
                    Else
                        localLatinResultParseArray = 0
                    End If
                    If localLatinResultParseArray <> 0 Then
                        appliedTackonMatchingWord = False
                        Continue For
                    End If

                    If newWorkingArray(pRow).IR.Qual.PART = "SUFFIX" AndAlso
                                appliedTackonMatchingWord Then
                        localLatinResultParseArray = 1
                    Else
                        localLatinResultParseArray = 0
                    End If
                    If localLatinResultParseArray <> 0 Then
                        appliedTackonMatchingWord = False
                        Continue For
                    End If

                    ' Pronoun tackons also accept a positive ablative adjective row whose stem is
                    ' me, se, su or tu.
                    If TACKONS(pTackons).ENTR_BASE.Part.Trim() = "PRON" And
                                newWorkingArray(pRow).IR.Qual.PART = "ADJ" And
                                newWorkingArray(pRow).IR.Qual.ADJ.CO = "POS" And
                                newWorkingArray(pRow).IR.Qual.ADJ.CS = "ABL" And
                                (newWorkingArray(pRow).Stem = "me" Or
                                    newWorkingArray(pRow).Stem = "se" Or
                                    newWorkingArray(pRow).Stem = "su" Or
                                    newWorkingArray(pRow).Stem = "tu") Then
                        CollectParseArray = True
                        appliedTackonMatchingWord = True
                    ElseIf newWorkingArray(pRow).IR.Qual.PART = TACKONS(pTackons).ENTR_BASE.Part.Trim() Then
                        Select Case TACKONS(pTackons).ENTR_BASE.Part.Trim()
                            Case "N"
                                If LTE_DR(newWorkingArray(pRow).IR.Qual.NOUN.DECL, TACKONS(pTackons).ENTR_BASE.Decl) Then
                                    CollectParseArray = True
                                    appliedTackonMatchingWord = True
                                Else
                                    ' "DELETE" in LatinWord is a sentinel read by the copy loop
                                    ' below; the row stays in the array but is not returned.
                                    newWorkingArray(pRow).LatinWord = "DELETE"
                                End If
                            Case "PRON"

                                bas_99_Logfile.DebugDump(strErrSource, "-----" & newWorkingArray(pRow).IR.Qual.PRON.ToString & " - " & TACKONS(pTackons).ENTR_BASE.ToString)
                                If LTE_DR(newWorkingArray(pRow).IR.Qual.PRON.DECL, TACKONS(pTackons).ENTR_BASE.Decl) Then
                                    CollectParseArray = True
                                    appliedTackonMatchingWord = True
                                Else
                                    newWorkingArray(pRow).LatinWord = "DELETE"
                                End If
                            Case "ADJ"
                                CollectParseArray = True
                                appliedTackonMatchingWord = True
                            Case Else
                                newWorkingArray(pRow).LatinWord = "DELETE"
                        End Select
                    Else
                        newWorkingArray(pRow).LatinWord = "DELETE"
                    End If
                Next pRow
            End If

            ' The TACKON record goes in before the word rows, producing the leading D_K
            ' "ADDONS"/part "TACKON" rows that AddSyncopeMessagesToParseArray keeps ahead of its
            ' messages.
            If CollectParseArray Then
                Dim tackonParseRecord As New PARSE_RECORD()
                tackonParseRecord.Stem = TACKONS(pTackons).TACK
                tackonParseRecord.IR = New INFLECTION_RECORD()
                tackonParseRecord.IR.Qual.PART = "TACKON"
                tackonParseRecord.IR.Key = "0"
                tackonParseRecord.IR.Age = "X"
                tackonParseRecord.IR.Freq = "X"
                tackonParseRecord.D_K = "ADDONS"
                tackonParseRecord.MNPC = TACKONS(pTackons).MNPC
                resultParseArray.Add(tackonParseRecord)
            End If
            ' When filtering found no match, every row has already been marked DELETE, so nothing
            ' is copied and the next tackon is tried with resultParseArray still empty.
            For iWorkingResult As Integer = 1 To newWorkingArray_LAST
                If newWorkingArray(iWorkingResult).LatinWord = "DELETE" Then
                    Continue For
                End If
                ' Copy the working result to merge with what's already been found
                Dim wa As PARSE_RECORD = New PARSE_RECORD(newWorkingArray(iWorkingResult))
                resultParseArray.Add(wa)
            Next iWorkingResult
            ' The first tackon that yields an accepted row ends the search, and later entries are
            ' not tried.
            If CollectParseArray Then

                Return resultParseArray
            End If
        Next pTackons
        bas_99_Logfile.DebugDump(strErrSource, "... End of TRY_TACKONS ...")
        ' Reached only when no entry produced an accepted row, so the list is empty here.
        Return resultParseArray

' Same handler as in bas_76_Syncopation: the error is stored in SavedErrno/SavedErrdesc, logged
' with the method name, and re-raised to the caller.
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strErrSource & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strErrSource, SavedErrdesc)
        Exit Function
    End Function
End Module
