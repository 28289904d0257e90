''' <summary>
''' Turns the analysed token array into the text shown in the English box. processLWAtoHashMaps
''' fills two shared dictionaries in bas_40_LatinWordArray_Types: one maps a word to its parse
''' records, the other maps a normalised "word next" pair to compound parse records from the
''' VPAR-plus-ESSE service. generateOutputTxtFromLatinWordArray then walks the tokens. For each word
''' it tries a phrase match first, then a stored compound for the word and its neighbour, then the
''' word's own meaning from buildEnglishBoxMeaning. The compound dictionary must be filled before
''' generation for compounds to be used; if it is Nothing, that step is simply passed over.
''' </summary>
Public Class bas_45_PostProcessToEnglishBox

	' This builds the final OutputText term (after the display grids have been built)
	' by applying the preambles, prefix and ending to the core meanings

    Private bas_40_VPAR_plus_EsseService As bas_45_VPAR_plus_ESSE
	Private bas_70_ProcessLatinWordService As bas_70_ProcessLatinWord

	''' <summary>
	''' Each instance creates its own compounds and meaning-field services here and reuses them for
	''' every word pair.
	''' </summary>
	Public Sub New()
		bas_40_VPAR_plus_EsseService = New bas_45_VPAR_plus_ESSE
		bas_70_ProcessLatinWordService = New bas_70_ProcessLatinWord
	End Sub

    Public Sub processLWAtoHashMaps(LatinWordArray() As LatinWordType)

        Dim sMethod_FQN As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo error_handler

        ' Both dictionaries are replaced rather than cleared, so each call discards the entries
        ' from the previous text.
        bas_40_LatinWordArray_Types.LatinWordParseResultsDictionary = New Dictionary(Of String, PARSE_RECORD())
        bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary = New Dictionary(Of String, PARSE_RECORD())
        ' Index 0 is skipped, and only WORD tokens that have parse records are stored; when a
        ' spelling repeats, the first occurrence's records are kept.
        For index = 1 To LatinWordArray.Length - 1
            If LatinWordArray(index).Type <> LatinWordType.TOKEN_TYPE.WORD Then
                Continue For
            End If
            If LatinWordArray(index).WordParseArray Is Nothing Then
                Continue For
            End If
            If Not bas_40_LatinWordArray_Types.LatinWordParseResultsDictionary.ContainsKey(LatinWordArray(index).LatinWord) Then
                bas_40_LatinWordArray_Types.LatinWordParseResultsDictionary.Add(LatinWordArray(index).LatinWord, LatinWordArray(index).WordParseArray)
            End If
        Next

        ' Stops one short of the last token so index + 1 stays in range; tokens 1 to 5 give the
        ' pairs (1,2) through (4,5).
        For index = 1 To LatinWordArray.Length - 1 - 1
            Dim currLatinWordType As LatinWordType
            currLatinWordType = LatinWordArray(index)

            Dim nextLatinWordType As LatinWordType
            nextLatinWordType = LatinWordArray(index + 1)

            ' If this & Next both WORDS.
            If currLatinWordType.Type <> LatinWordType.TOKEN_TYPE.WORD Or nextLatinWordType.Type <> LatinWordType.TOKEN_TYPE.WORD Then
                Continue For
            End If

            ' If Next Is Empty.
            If nextLatinWordType.LatinWord.Trim() = "" Then
                Continue For
            End If

            ' Only the current word must have parse records; the next word's array is passed to
            ' compounds as it is, even if it is Nothing.
            If currLatinWordType.WordParseArray Is Nothing OrElse currLatinWordType.WordParseArray.Length = 0 Then
                Continue For
            End If

            ' Create an array (Combo)
            Dim combo() As PARSE_RECORD
            ReDim combo(currLatinWordType.WordParseArray.Length - 1)
            For ii = 1 To currLatinWordType.WordParseArray.Length - 1
                combo(ii) = New PARSE_RECORD(currLatinWordType.WordParseArray(ii))
            Next

            ' A Nothing or empty result from compounds means the pair forms no compound and
            ' nothing is stored for it.
            combo = bas_40_VPAR_plus_EsseService.compounds(currLatinWordType.LatinWord, currLatinWordType.WordParseArray, nextLatinWordType.LatinWord, nextLatinWordType.WordParseArray)
            If combo Is Nothing OrElse combo.Length = 0 Then
                Continue For
            End If

            For ii = 1 To combo.Length - 1
                ' Only MEAN_DISPLAY is taken from the record setMeaningFields returns; all other
                ' fields of the compound record stay as compounds produced them.
                Dim oPR As PARSE_RECORD = bas_70_ProcessLatinWordService.setMeaningFields(combo(ii))
                combo(ii).MEAN_DISPLAY = oPR.MEAN_DISPLAY
            Next

            ' The key is each word normalised separately and joined by one space; the first
            ' occurrence of a pair wins.
            Dim key As String = normaliseWord(currLatinWordType.LatinWord) + " " + normaliseWord(nextLatinWordType.LatinWord)
            If Not bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary.ContainsKey(key) Then
                bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary.Add(key, combo)
            End If
        Next

        Exit Sub

error_handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(sMethod_FQN & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, sMethod_FQN, SavedErrdesc)
    End Sub

    Public Function generateOutputTxtFromLatinWordArray(ByVal p_LatinWordArray() As LatinWordType) As String
        
        Dim sMethod_FQN As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo error_handler

        ' A Nothing array, or one holding only slot 0, yields an empty string.
        If (p_LatinWordArray Is Nothing OrElse p_LatinWordArray.Length <= 1) Then Return "" ' No words

        Dim lookupWords As String = ""
        Dim lookupSing As Boolean
        Dim index As Integer = 1
        ' The index advances by hand because a phrase or compound can consume more than one token.
        While (index <= p_LatinWordArray.Length - 1)
            Dim thisLatinWord As String
            Dim nextLatinWord As String
            nextLatinWord = ""
            ' For the last token nextLatinWord stays empty, so the compound lookup below uses the
            ' word followed by a space.
            If index < p_LatinWordArray.Length - 1 Then
                nextLatinWord = p_LatinWordArray(index + 1).LatinWord
            End If


            If p_LatinWordArray(index).Type <> LatinWordType.TOKEN_TYPE.WORD Then
                If p_LatinWordArray(index).LatinWord = vbCrLf Or _
                   p_LatinWordArray(index).LatinWord = vbCr Or _
                   p_LatinWordArray(index).LatinWord = vbLf Then
                    ' Line breaks are appended after trimming and with no trailing space, so no
                    ' space sits before or after them.
                    lookupWords = lookupWords.Trim + p_LatinWordArray(index).LatinWord
                Else
                    ' Other punctuation is joined to the trimmed text and followed by a space; for
                    ' example, "amo " plus "," gives "amo, ".
                    lookupWords = lookupWords.Trim + p_LatinWordArray(index).LatinWord + " "
                End If

                index += 1
            Else
                ' Look for Phrase surrounding this word.
                Dim phraseWords As String = ""
                lookupSing = False
                Dim WordOffset As Integer = 0
                bas_45a_PostProcessPhrase.MatchPhrase(p_LatinWordArray, index, WordOffset, phraseWords, lookupSing)
                If lookupSing Then
                    ' When a phrase is matched, WordOffset is taken as the last token the phrase
                    ' covers, and scanning resumes at the token after it.
                    index = WordOffset
                    lookupWords = lookupWords + " " + phraseWords + " "
                    index += +1

                Else
                    thisLatinWord = normaliseWord(p_LatinWordArray(index).LatinWord + " " + nextLatinWord)

                    'REM this next IF catches compound words generated by the Latin word + the next word
                    'REM this section so we avoid display self generated words to the user
                    If (Not bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary Is Nothing) AndAlso bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary.ContainsKey(thisLatinWord) Then
                        Dim zparseArray() As PARSE_RECORD
                        zparseArray = bas_40_LatinWordArray_Types.LatinWordCompoundPRDictionary(thisLatinWord)
                        ' The array must be longer than 1 because slot 0 is unused.
                        If zparseArray IsNot Nothing AndAlso zparseArray.Length > 1 Then
                            Dim bestZ As String
                            ' The first record's meaning is the default; the first record whose
                            ' Stem starts with "PPL+" or "SUPINE +" replaces it.
                            bestZ = zparseArray(1).MEAN_DISPLAY
                            For j = 1 To zparseArray.Length - 1
                                If zparseArray(j).Stem.StartsWith("PPL+") Or zparseArray(j).Stem.StartsWith("SUPINE +") Then
                                    bestZ = zparseArray(j).MEAN_DISPLAY
                                    Exit For
                                End If
                            Next
                            lookupWords = lookupWords + bestZ + " "
                            ' Both tokens of the compound are consumed, so the next word is not
                            ' translated again on its own.
                            index += 2
                            Continue While
                        End If
                    End If

                    ' An error, or a word with no parse records, is shown as a marker instead of a
                    ' meaning, and scanning continues.
                    If p_LatinWordArray(index).threwError Then
                        lookupWords += "ERROR== "
                        index += 1
                    ElseIf p_LatinWordArray(index).WordParseArray Is Nothing Then
                        lookupWords += "UNKNOWN== "
                        index += 1
                    Else
                        'REM First Latin Word with its parse attributes
                        Dim fromD_K As String
                        fromD_K = buildEnglishBoxMeaning(p_LatinWordArray(index).WordParseArray)
                        If fromD_K.Trim() = "" Then
                            ' An empty meaning is replaced by a visible marker so the word still
                            ' holds a place in the output.
                            fromD_K = "UNSET=="
                        End If
                        lookupWords += IgnoreBrackets(fromD_K) + " "

                        ' Cancellation is checked after each word meaning; the text built so far
                        ' is still returned, trimmed.
                        If frmMain.QLCancelPressed = True Then
                            GoTo Quick_Exit

                        End If

                        index += 1

                    End If
                End If
            End If

        End While

' The normal end of the loop also reaches this label, and its Return keeps control from running
' into the error handler.
Quick_Exit:
        Return lookupWords.Trim()


error_handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(sMethod_FQN & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, sMethod_FQN, SavedErrdesc)

    End Function

    Public Function buildEnglishBoxMeaning(ByRef WordParseArray() As PARSE_RECORD) As String

        ' A Nothing array raises NullReferenceException on Length, which is caught and returned as
        ' an empty meaning, the same as an empty array.
        Try
            If WordParseArray.Length = 0 Then
                Return ""
            End If
        Catch ex As NullReferenceException
            Return ""
        End Try
        Dim uniqueTxt As String = ""
        Dim tackOnTxt As String = ""
        Dim preFixTxt As String = ""

        For zzindex As Integer = 1 To WordParseArray.Length - 1
            ' Message records contribute nothing and are passed over.
            If WordParseArray(zzindex).isMessage() Then
            ElseIf WordParseArray(zzindex).D_K = "ADDONS" Then
                ' Only the first TACKON is kept, while each later PREFIX overwrites the one before
                ' it.
                If tackOnTxt = "" And WordParseArray(zzindex).IR.Qual.PART = "TACKON" Then
                    tackOnTxt = WordParseArray(zzindex).MEAN_DISPLAY
                End If
                If WordParseArray(zzindex).IR.Qual.PART = "PREFIX" Then
                    preFixTxt = WordParseArray(zzindex).MEAN_DISPLAY
                End If
            ElseIf WordParseArray(zzindex).D_K = "RRR" Then
                ' An RRR record ends the scan, and its meaning alone is used, so any tack-on or
                ' prefix seen earlier is dropped.
                uniqueTxt = WordParseArray(zzindex).MEAN_DISPLAY
                Exit For
            ElseIf WordParseArray(zzindex).D_K = "UNIQUES" Or WordParseArray(zzindex).D_K = "GEN" Then
                ' A UNIQUES or GEN record ends the scan and is wrapped only by the add-ons seen
                ' before it; for example, a TACKON "and" followed by a GEN "love" gives "and
                ' love".
                uniqueTxt = tackOnTxt + " " + WordParseArray(zzindex).MEAN_DISPLAY + " " + preFixTxt
                Exit For
            End If
        Next

        If uniqueTxt = "" Then
            ' With no main meaning, only the tack-on and prefix remain; if both are empty the
            ' result is "", which the caller turns into "UNSET==".
            buildEnglishBoxMeaning = Trim(tackOnTxt + " " + preFixTxt)
        Else
            buildEnglishBoxMeaning = uniqueTxt.Trim()
        End If

    End Function

End Class
