''' <summary>
''' Removes a suffix and keeps only endings whose part fits the suffix's target part, then searches
''' the dictionary. When the bare stem gets no hit, it falls back to prefix removal.
''' </summary>
Public Class bas_75_ApplySuffix

    Dim searchDictionariesService As bas_75_SearchDictionaries
    Dim applyPrefixService As bas_75_ApplyPrefix

    Public Sub New()
        ' The second constructor lets callers supply their own search and prefix services.
        Me.New(New bas_75_SearchDictionaries, New bas_75_ApplyPrefix)
    End Sub
    Public Sub New(p_searchDictionariesService As bas_75_SearchDictionaries, p_applyPrefixService As bas_75_ApplyPrefix)
        searchDictionariesService = p_searchDictionariesService
        applyPrefixService = p_applyPrefixService
    End Sub
    '================================================================================
    ' APPLY SUFFIX
    '================================================================================ 
    Public Function Apply_Suffix(latinWord As String, stemEndlistList As List(Of STEM_INFLECTIONLIST), SUFFIX As SUFFIX_ITEM) As List(Of PARSE_RECORD)

        ' Returns an empty list when no stem carries the suffix with a fitting ending. Otherwise,
        ' for each stem, it adds either the dictionary hits or, once only, the prefix results,
        ' each group headed by a suffix record.
        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo Err_Handler
        Dim suffixPR As New List(Of PARSE_RECORD)

        Dim TARGET_PART As String = SUFFIX.ENTR_TARGET.Part

        Dim possibleStems As List(Of STEM_INFLECTIONLIST) = FindPossibleStemsForSuffix(stemEndlistList, SUFFIX.SUFFIX, SUFFIX.CONNECT, TARGET_PART)

        If possibleStems.Count = 0 Then
            Return suffixPR
        Else

            DebugDump(strMETHODNAME, "APPLY_SUFFIX: Hit on suffix " & SUFFIX.SUFFIX & "     " & SUFFIX.ToString)

            Dim prefixTried As Boolean = False
            For Each wordStemEndlistPair In possibleStems

                DebugDump(strMETHODNAME, "STEM = " & wordStemEndlistPair.possibleStemNormalised)

                '--------------------------------------------------------------------------
                ' Look in the dictionary
                ' possibleStemNormalised (possible stem)+ENTR_TARGET(Part)+connect 
                '--------------------------------------------------------------------------
                Dim PR_List As List(Of PARSE_RECORD)
                ' An empty PREFIX_ITEM makes the search treat the word as having no prefix.
                PR_List = searchDictionariesService.Search_Dictionaries(wordStemEndlistPair.possibleStem, wordStemEndlistPair.possibleStemNormalised, wordStemEndlistPair.endingsList,
                                                                        New PREFIX_ITEM, SUFFIX, bas_75_SearchDictionaries.DICT_RESTRICTION.REGULAR)
                'If the stem with the suffix removed matches a word
                If PR_List.Count > 0 Then
                    DebugDump(strMETHODNAME, "In APPLY_SUFFIX - Search_Dictionaries found rows after suffix: PART=" & SUFFIX.ENTR_ROOT & " Suf='" & SUFFIX.SUFFIX & "' - " & SUFFIX.ToString)

                    suffixPR.Add(buildSuffixPR(SUFFIX.SUFFIX, SUFFIX.MNPC))

                    For Each pr As PARSE_RECORD In PR_List
                        ' The suffix is appended to each hit's stem after a dot, e.g. stem S and
                        ' suffix A give S.A.
                        pr.Stem = pr.Stem & "." & SUFFIX.SUFFIX
                        suffixPR.Add(pr)
                    Next 'foreach PARSE_RECORD
                ElseIf Not prefixTried Then 'Search_Dictionaries found no rows after suffix
                    ' The prefix search receives the original stem list and the suffix item, not
                    ' the filtered stems. It removes the suffix itself and sees every ending, so
                    ' it gives the same result for every stem and runs only once.
                    prefixTried = True
                    DebugDump(strMETHODNAME, "SUFFIX_HIT = " & SUFFIX.SUFFIX & " - Now looking for prefix")
                    'Now find prefixes that match after the suffix is removed

                    Dim lst = applyPrefixService.Apply_Prefix(latinWord, stemEndlistList, SUFFIX)
                    DebugDump(strMETHODNAME, "PREFIXES applied from APPLY_SUFFIXES")
                    If lst.Count <> 0 Then
                        suffixPR.Add(buildSuffixPR(SUFFIX.SUFFIX, SUFFIX.MNPC))
                        For Each pr As PARSE_RECORD In lst
                            ' Only records whose D_K is GEN get the suffix appended. All other
                            ' records keep their stem.
                            If pr.D_K = "GEN" Then
                                pr.Stem = pr.Stem & "." & SUFFIX.SUFFIX
                            End If
                            suffixPR.Add(pr)
                        Next
                    End If 'lst.Count <> 0
                End If 'Search_Dictionaries return PR_List.Count > 0 
            Next 'loop through words with suffix removed

        End If 'possibleStems.Count > 0   

        Return suffixPR

Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strMETHODNAME & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strMETHODNAME, SavedErrdesc)
    End Function

    '================================================================================================================================================
    ' Find a list of all possible STEMS in the wordEndingsList that match the suffix and connect.
    ' Also populate the possible STEM for each item in such list (prefix, VerbIfIrregular, Suffix)
    ' e.g. given word IDIOTA and SUFFIX A it returns a STEM of IDIOT for the first answer.
    ' e.g. IDIOTUS SUFFIX A would return a list of 
    '        IDIOTUS * GEN/PL/M
    '        IDIOTUS * NOM/PL/M
    '        IDIOTUS * VOC/PL/M
    ' and stem of IDIOTU for each of them.
    '================================================================================================================================================
    Public Function FindPossibleStemsForSuffix(stemEndlistList As List(Of STEM_INFLECTIONLIST), SUFFIX As String, CONNECT As String, TARGET_PART As String) As List(Of STEM_INFLECTIONLIST)


        ' Keeps only the stems the suffix can be removed from that still have at least one ending
        ' of the target part. Each kept entry is a copy holding just those endings. There is no
        ' error handler here, so errors reach the caller directly.
        Dim possibleStems As List(Of STEM_INFLECTIONLIST) = New List(Of STEM_INFLECTIONLIST)

        For Each wordEndlist In stemEndlistList

            Dim stemWithoutSuffix As String = Subtract_Suffix(wordEndlist.possibleStemNormalised, SUFFIX, CONNECT)

            ' An unchanged stem is treated as no suffix match.
            If stemWithoutSuffix = wordEndlist.possibleStemNormalised Then
                Continue For
            End If
            'So word minus suffix matches.
            'Now look at the ending part of the list (the same word with a suffix/ending added to it)
            'to work out whether it is a valid entry.

            '--------------------------------------------------------------------------
            'Restrict the ENDING part of the list to those items whose PART matches
            'the target part (E.G. for A these can be noun or adjective)
            '--------------------------------------------------------------------------

            Dim ending As List(Of INFLECTION_RECORD) = New List(Of INFLECTION_RECORD)
            For Each lineOfEnding As INFLECTION_RECORD In wordEndlist.endingsList

                ' A verb target also accepts participle (VPAR) and SUPINE endings.
                If lineOfEnding.Qual.PART = TARGET_PART Or
                 (TARGET_PART = "V" And lineOfEnding.Qual.PART = "VPAR") Or
                 (TARGET_PART = "V" And lineOfEnding.Qual.PART = "SUPINE") Then
                    ending.Add(lineOfEnding)
                End If
            Next

            ' A stem whose endings all belong to other parts is dropped even though the suffix
            ' matched.
            If ending.Count = 0 Then
                Continue For
            End If

            'The target part and the ending part match, so keep the stem with its restricted endings
            'for the dictionary lookup.
            Dim newEndList As STEM_INFLECTIONLIST = New STEM_INFLECTIONLIST(wordEndlist)

            newEndList.possibleStem = workOutPossibleStem(wordEndlist.possibleStem, wordEndlist.possibleStemNormalised, stemWithoutSuffix)

            newEndList.possibleStemNormalised = stemWithoutSuffix
            newEndList.endingsList = ending
            possibleStems.Add(newEndList)

        Next

        Return possibleStems

    End Function

    ''' <summary>
    ''' Cuts the unnormalised stem to the length of the suffix-stripped normalised stem. Example:
    ''' IDIOTU without suffix is IDIOT, so d = 1, z = 5 and the result is IDIOT. An unnormalised
    ''' stem shorter than z makes Substring fail, and the error is re-raised.
    ''' </summary>
    Public Function workOutPossibleStem(possibleStem As String, possibleStemNormalised As String, possibleStemNormalisedWithoutSuffix As String) As String

        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo Err_Handler

        If possibleStemNormalised = "" Then
            Return ""
        End If

        If possibleStemNormalised = possibleStemNormalisedWithoutSuffix Then
            Return possibleStem
        End If

        Dim d As Integer = possibleStemNormalised.Length - possibleStemNormalisedWithoutSuffix.Length
        Dim z As Integer = possibleStemNormalised.Length - d
        Return possibleStem.Substring(0, z)
Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strMETHODNAME & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strMETHODNAME, SavedErrdesc)

    End Function

    ''' <summary>
    ''' Builds the record that heads each group of suffix results. It carries the suffix's own MNPC,
    ''' part SUFFIX and key "0".
    ''' </summary>
    Private Function buildSuffixPR(suffix As String, MNPC As Integer) As PARSE_RECORD
        buildSuffixPR = New PARSE_RECORD
        buildSuffixPR.Stem = suffix
        buildSuffixPR.MNPC = MNPC
        buildSuffixPR.IR.Qual.PART = "SUFFIX"
        buildSuffixPR.IR.Qual.StringRecord = ""
        buildSuffixPR.IR.Key = "0"
        buildSuffixPR.IR.Ending = ""
        buildSuffixPR.D_K = "ADDONS"
    End Function


End Class
