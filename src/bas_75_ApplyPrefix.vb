''' <summary>
''' Removes a prefix, after any suffix, from each candidate stem and looks the remainder up in the
''' dictionary.
''' </summary>
Public Class bas_75_ApplyPrefix

    Dim searchDictionariesService As bas_75_SearchDictionaries = New bas_75_SearchDictionaries

    Public Sub New()
    End Sub


    '================================================================================
    ' APPLY PREFIX
    '================================================================================ 
    Public Function Apply_Prefix(latinWord As String, stemEndlistList As List(Of STEM_INFLECTIONLIST), SUFFIX As SUFFIX_ITEM) As List(Of PARSE_RECORD)

        ' Returns records in pairs: the prefix record, then one dictionary hit. Only the first
        ' prefix and stem that give any hit are used. Returns an empty list when no prefix fits.
        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        ' Any runtime error is logged and raised again with this method as the source, keeping the
        ' original number and description.
        On Error GoTo Err_Handler

        DebugDump(strMETHODNAME, "Entering APPLY_PREFIX")

        Dim ParseRecordList = New List(Of PARSE_RECORD)


        ' Prefixes are read from index 1 through NUMBER_OF_PREFIXES. The first-letter test below
        ' needs a non-empty latinWord and non-empty prefixes, or Substring throws and the handler
        ' re-raises. It reads the word normalised, as the stems are, so "Realte" is tried like "realte".
        Dim latinWordNormal As String = normaliseWord(latinWord)
        For prefixIndex As Integer = 1 To NUMBER_OF_PREFIXES

            'Do we have a prefix starting with a particular letter
            If PREFIXES(prefixIndex).PREFIX.Substring(0, 1) <> latinWordNormal.Substring(0, 1) Then Continue For

            'Does the prefix match the end of one of the word/suffix combinations
            Dim possibleStems = FindPossibleStemsForPrefix(stemEndlistList, SUFFIX.SUFFIX, SUFFIX.CONNECT, PREFIXES(prefixIndex).PREFIX, PREFIXES(prefixIndex).CONNECT)
            If possibleStems.Count = 0 Then Continue For

            For Each possibleStem As STEM_INFLECTIONLIST In possibleStems
                'does removal of the prefix match an entry in the dictionary.
                Dim PR_List As List(Of PARSE_RECORD) = searchDictionariesService.Search_Dictionaries(possibleStem.possibleStem, possibleStem.possibleStemNormalised, possibleStem.endingsList,
                                                                                                     PREFIXES(prefixIndex), SUFFIX, bas_75_SearchDictionaries.DICT_RESTRICTION.REGULAR)
                ' The first stem with any hit ends the whole search, so the order of PREFIXES
                ' decides which reading wins.
                If PR_List.Count > 0 Then
                    DebugDump(strMETHODNAME, "In APPLY_PREFIX - Search_Dictionaries found " & CStr(PR_List.Count) & " rows after prefix PART=" & PREFIXES(prefixIndex).ENTR_ROOT & " Prefix='" & PREFIXES(prefixIndex).PREFIX & "' - " & PREFIXES(prefixIndex).ToString())
                    For Each pr As PARSE_RECORD In PR_List
                        ' Each hit gets its own copy of the prefix record in front of it.
                        ParseRecordList.Add(New PARSE_RECORD(PREFIXES(prefixIndex).PREFIX, PREFIXES(prefixIndex).MNPC))
                        ParseRecordList.Add(pr)
                    Next
                    Return ParseRecordList
                End If
            Next

        Next
        DebugDump(strMETHODNAME, "In APPLY_PREFIX -  no prefix hit")
        Return ParseRecordList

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
    Public Function FindPossibleStemsForPrefix(stemEndlistList As List(Of STEM_INFLECTIONLIST), SUFFIX As String, Suffix_Connect As String, PREFIX As String, CONNECT As String) As List(Of STEM_INFLECTIONLIST)

        ' Unlike the suffix search, no ending is filtered out here. Only the stems are reduced.
        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo Err_Handler

        Dim possibleStems = New List(Of STEM_INFLECTIONLIST)

        For Each stemEndlist As STEM_INFLECTIONLIST In stemEndlistList

            Dim wordWithoutSuffixNormal As String = stemEndlist.possibleStemNormalised
            ' With an empty suffix, the prefix is tried on the whole normalised stem.
            If SUFFIX <> "" Then
                wordWithoutSuffixNormal = Subtract_Suffix(stemEndlist.possibleStemNormalised, SUFFIX, Suffix_Connect)
            End If

            Dim possibleStemNormalisedWithoutPrefix = Subtract_Prefix(wordWithoutSuffixNormal, PREFIX, CONNECT)
            If possibleStemNormalisedWithoutPrefix = wordWithoutSuffixNormal Then Continue For

            Dim newEndList As STEM_INFLECTIONLIST = New STEM_INFLECTIONLIST(stemEndlist)
            ' This gives the unnormalised stem with both the suffix and the prefix removed.
            newEndList.possibleStem = workOutPossibleStem(stemEndlist.possibleStem, stemEndlist.possibleStemNormalised, wordWithoutSuffixNormal, possibleStemNormalisedWithoutPrefix)

            newEndList.possibleStemNormalised = possibleStemNormalisedWithoutPrefix
            newEndList.endingsList = stemEndlist.endingsList
            possibleStems.Add(newEndList)

        Next

        Return possibleStems

Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strMETHODNAME & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strMETHODNAME, SavedErrdesc)
    End Function


    ''' <summary>
    ''' Works on the unnormalised stem using lengths taken from the normalised text. It relies on
    ''' the two texts lining up character by character. Example: stem INFERU, without suffix INFER,
    ''' without prefix or suffix FER. It cuts INFERU to INFER, skips the 2 prefix characters and
    ''' returns FER.
    ''' </summary>
    Public Function workOutPossibleStem(possibleStem As String, possibleStemNormalised As String, possibleStemNormalisedWithoutSuffix As String, possibleStemNormalisedWithoutPrefixOrSuffix As String) As String

        Dim strMETHODNAME As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo Err_Handler

        ' An empty normalised stem returns before any length arithmetic.
        If possibleStemNormalised = "" Then
            Return ""
        End If

        'no prefix or suffix just return possible stem
        If possibleStem.Length = possibleStemNormalisedWithoutPrefixOrSuffix.Length Then
            Return possibleStem
        End If

        Dim modifiedPossibleStem As String = possibleStem
        If modifiedPossibleStem.Length > possibleStemNormalisedWithoutSuffix.Length Then
            modifiedPossibleStem = modifiedPossibleStem.Substring(0, possibleStemNormalisedWithoutSuffix.Length)
        End If
        ' ll is the length of the removed prefix in the normalised text.
        Dim ll As Integer = possibleStemNormalisedWithoutSuffix.Length - possibleStemNormalisedWithoutPrefixOrSuffix.Length

        If ll = 0 Then
            Return modifiedPossibleStem
        End If
        Return modifiedPossibleStem.Substring(0 + ll)

Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strMETHODNAME & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strMETHODNAME, SavedErrdesc)
    End Function


End Class
