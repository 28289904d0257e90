Imports System.Reflection

Public Class bas_75_SearchDictionaries

    Public Overridable Function Search_Dictionaries(ByVal possibleStem As String, _
                                        ByVal possibleStemNormalised As String, _
                                        ByVal endingsList As List(Of INFLECTION_RECORD), _
                                        ByVal PREFIX As PREFIX_ITEM, _
                                        ByVal SUFFIX As SUFFIX_ITEM, _
                                        Optional ByVal RESTRICTION As DICT_RESTRICTION = DICT_RESTRICTION.REGULAR) As List(Of PARSE_RECORD)
        ' ----------------------------------------------------------------------
        ' This is the heart of the system. This is where the work is done.
        ' Possibles stems from the possibleStem are sought in the DEFINITION and FEATURE_DEFS
        ' collections. Possible endings and the stems are then reconciled here to see if they agree.
        ' ----------------------------------------------------------------------

        ' Debug message
        Dim thisRoutineName As String
        thisRoutineName = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo ErrorTrap

        ' getStems throws when no stems are loaded, and the error trap below logs and re-raises
        ' that. A stem over 20 characters, or one not in the map, gives an empty list and an early
        ' empty result.
        Dim STEMLIST As List(Of STEMLIST_RECORD) = getStems(possibleStemNormalised)
        If STEMLIST.Count = 0 Then
            Return New List(Of PARSE_RECORD)
        End If

        Dim filteredByRestrictionStemList As New List(Of STEMLIST_RECORD)

        ' STEMLIST is an array of possible stems from the DEFINITION file. 
        For Each STEMLIST_rec As STEMLIST_RECORD In STEMLIST
            Dim y = "---Possible stem: " + STEMLIST_rec.ToString
            DebugDump(thisRoutineName, y)
            ' The three restrictions split the stems with no overlap. REGULAR keeps everything
            ' except PACK stems and PRON stems with Decl_Which "1". Those two groups are reachable
            ' only through PACK_ONLY and QU_PRON_ONLY.
            Select Case RESTRICTION
                Case DICT_RESTRICTION.REGULAR
                    If Not (STEMLIST_rec.PART = "PACK" Or (STEMLIST_rec.PART = "PRON" And STEMLIST_rec.Decl_Which = "1")) Then
                        filteredByRestrictionStemList.Add(STEMLIST_rec)
                    End If
                Case DICT_RESTRICTION.PACK_ONLY
                    If STEMLIST_rec.PART = "PACK" Then
                        filteredByRestrictionStemList.Add(STEMLIST_rec)
                    End If
                Case DICT_RESTRICTION.QU_PRON_ONLY
                    If (STEMLIST_rec.PART = "PRON" And STEMLIST_rec.Decl_Which = "1") Then
                        filteredByRestrictionStemList.Add(STEMLIST_rec)
                    End If
            End Select
        Next

        If filteredByRestrictionStemList.Count = 0 Then
            Return New List(Of PARSE_RECORD)
        End If

        Dim aListOfParseRecords As List(Of PARSE_RECORD)
        aListOfParseRecords = Me.Reduce_Stem_List(possibleStem, possibleStemNormalised, endingsList, SUFFIX, filteredByRestrictionStemList, RESTRICTION)

        Search_Dictionaries = aListOfParseRecords

        Exit Function

' The error is logged, then raised again with the same number and description and this routine's
' name as source, so callers still see it.
ErrorTrap:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage("" + thisRoutineName + ":" + CStr(SavedErrno) + "-" + SavedErrdesc)
        Err.Raise(SavedErrno, thisRoutineName, SavedErrdesc)
    End Function

    Public Function getStems(ByRef stem As String) As List(Of STEMLIST_RECORD)
        ' This is a classification of stem by value.
        ' <value to be classifed> matches <value found in array>
        getStems = New List(Of STEMLIST_RECORD)

        ' This check comes before the length and map checks, so any lookup fails when nothing is
        ' loaded.
        If STEMLIST_LIST.Count = 0 Then
            Throw New Exception("Programming erro: stems not loaded")
        End If

        If Len(stem) > 20 Then
            Return getStems
        End If
        If Not STEMLIST_MAP.ContainsKey(stem) Then
            Return getStems
        End If

        ' This is the map's own list instance, so callers must not change it.
        getStems = STEMLIST_MAP.Item(stem)

    End Function


    ''' <summary>
    ''' RIGHT accepts LEFT when they are equal, when LEFT is PACK under PRON, or when RIGHT is the
    ''' wildcard "X". ("PACK","PRON") is True; ("PRON","PACK") is False.
    ''' </summary>
    Public Function PART_TYPE_LTE(ByVal LEFT As String, ByVal RIGHT As String) As Boolean
        PART_TYPE_LTE = False
        If RIGHT = LEFT Then PART_TYPE_LTE = True : Exit Function
        If LEFT = "PACK" And RIGHT = "PRON" Then PART_TYPE_LTE = True : Exit Function
        If RIGHT = "X" Then PART_TYPE_LTE = True : Exit Function
    End Function

    ''' <summary>
    ''' A RIGHT of 0 accepts any LEFT key.
    ''' </summary>
    Public Function STEM_KEY_TYPE_LTE(ByVal LEFT As Integer, ByVal RIGHT As Integer) As Boolean
        STEM_KEY_TYPE_LTE = False
        If RIGHT = LEFT OrElse RIGHT = 0 Then STEM_KEY_TYPE_LTE = True : Exit Function
    End Function

    ''' <summary>
    ''' Decl is always copied. entry_other goes into Gender, CO, Sort or Obj depending on the part.
    ''' PRON, PACK, V and any other part leave those fields unset.
    ''' </summary>
    Private Function PART_ENTRY_builder(ByRef stemlist_rec As STEMLIST_RECORD) As PART_ENTRY
        PART_ENTRY_builder = New PART_ENTRY
        PART_ENTRY_builder.Part = stemlist_rec.PART

        With PART_ENTRY_builder
            .Decl.Which = stemlist_rec.Decl_Which
            .Decl.Var = stemlist_rec.DECL_VAR
            Select Case .Part
                Case "N"
                    .Gender = stemlist_rec.entry_other
                Case "PRON", "PACK"
                Case "ADJ"
                    .CO = stemlist_rec.entry_other
                Case "ADV"
                    .CO = stemlist_rec.entry_other
                Case "NUM"
                    .Sort = stemlist_rec.entry_other
                Case "V"
                Case "PREP"
                    .Obj = stemlist_rec.entry_other
            End Select
        End With
    End Function

    Public Function Reduce_Stem_List(ByVal possibleStem As String, _
                                     ByVal possibleStemNormalised As String, _
                                     ByVal endingsList As List(Of INFLECTION_RECORD), _
                                     ByRef SUFFIX As SUFFIX_ITEM, _
                                     ByVal stemlistRecordList As List(Of STEMLIST_RECORD), _
                                     Optional ByVal RESTRICTION As DICT_RESTRICTION = DICT_RESTRICTION.REGULAR) As List(Of PARSE_RECORD)
        Dim thisRoutineName As String
        thisRoutineName = System.Reflection.MethodBase.GetCurrentMethod.Name

        On Error GoTo ErrorTrap

        Reduce_Stem_List = New List(Of PARSE_RECORD)

        ' Each stem
        For Each STEMLIST_REC As STEMLIST_RECORD In stemlistRecordList

            Dim aPartEntry As PART_ENTRY = PART_ENTRY_builder(STEMLIST_REC)
            Dim PDL_KEY As Integer = STEMLIST_REC.Key
            Dim PDL_MNPC As Integer = STEMLIST_REC.MNPC
            Dim PDL_P As String = STEMLIST_REC.PART

            ' Without this you'd double up every suffixed word.
            If SUFFIX.PART <> "" Then
                ' N and ADJ stems with Decl_Which "9" and DECL_VAR "8" are never combined with a
                ' suffix.
                If (PDL_P = "N" Or PDL_P = "ADJ") And (STEMLIST_REC.Decl_Which = "9" And STEMLIST_REC.DECL_VAR = "8") Then
                    Continue For
                End If

                ' isSuffixLegal must see the stem's own part and key, before the suffix target
                ' replaces them below.
                If Not Me.isSuffixLegal(PDL_P,
                           SUFFIX.ENTR_ROOT, PDL_KEY,
                           SUFFIX.ENTR_ROOT_KEY) Then
                    DebugDump(thisRoutineName, "--In REDUCE_STEM_LIST   There is no legal suffix. Suffix " + SUFFIX.ToString + " does not match stemlistrec = " + STEMLIST_REC.ToString)
                    Continue For
                End If


                DebugDump(thisRoutineName, "--->HIT HIT HIT HIT HIT HIT HIT HIT HIT     SUFFIX SUFFIX    in REDUCE = " + SUFFIX.ToString + " matches stemlistrec = " + STEMLIST_REC.ToString)

                ' changing to N/ADJ allows suffix entries defined as N/ADJ to extend ADJs.
                ' Without this dissimulor- is not seen as an ADJ.
                Select Case SUFFIX.ENTR_TARGET.Part
                    Case "N"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "N"
                    Case "PRON"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "PRON"
                    Case "ADJ"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "ADJ"
                    Case "NUM"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "NUM"
                    Case "ADV"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "ADV"
                    Case "V"
                        aPartEntry = SUFFIX.ENTR_TARGET
                        aPartEntry.Part = "V"
                    Case Else
                End Select

                ' Two possible parts of speech in the suffix may be ADJ/N. This ensures the correct (suffix) POS.
                ' so longae is an ADJ.
                PDL_KEY = SUFFIX.ENTR_TARGET_KEY
                PDL_P = aPartEntry.Part

            End If

            ' Every stem is tried against every ending. Results come out in stem order, then
            ' ending order.
            For Each inflectrec As INFLECTION_RECORD In endingsList
                Dim result As PARSE_RECORD = processOneStemAndEnding(CStr(PDL_KEY), aPartEntry, PDL_P, STEMLIST_REC, New STEM_INFLECT_RECORD(possibleStem, possibleStemNormalised, inflectrec), SUFFIX, RESTRICTION)
                ' processOneStemAndEnding returns a blank PARSE_RECORD on rejection, so an empty
                ' IR.Qual.PART means "no match".
                If result.IR.Qual.PART <> "" Then
                    DebugDump(thisRoutineName, "-------------- Stem and Ending MATCHED!! Adding " + result.ToString)
                    Reduce_Stem_List.Add(result)
                End If
            Next

            ' The count is the running total over all stems so far, not the rows added for this
            ' stem.
            DebugDump(thisRoutineName, "Added rows " + CStr(Reduce_Stem_List.Count()) + " for stemlistrec = " + STEMLIST_REC.ToString)
        Next

        Exit Function

ErrorTrap:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage("" + thisRoutineName + ":" + CStr(SavedErrno) + "-" + SavedErrdesc)
        Err.Raise(SavedErrno, thisRoutineName, SavedErrdesc)
    End Function

    Public Function isSuffixLegal(ByVal PDL_P As String, _
                                  ByVal SUFFIX_ENTR_ROOT As String, ByVal PDL_KEY As Integer, ByVal SUFFIX_ENTR_ROOT_KEY As String) As Boolean
        Dim thisRoutineName As String
        thisRoutineName = System.Reflection.MethodBase.GetCurrentMethod.Name

        ' The root part must accept the stem part, e.g. a PACK stem under a PRON root.
        If Not PART_TYPE_LTE(PDL_P, SUFFIX_ENTR_ROOT) Then Return False
        ' Equal keys, or a root key of 0, pass. SUFFIX_ENTR_ROOT_KEY is converted to Integer here,
        ' so it must be numeric text.
        If STEM_KEY_TYPE_LTE(PDL_KEY, SUFFIX_ENTR_ROOT_KEY) Then Return True
        ' Past this point only key-0 stems of N, ADJ or V can pass, and only with root key "1" or
        ' "2". isCorrectStem applies the same rule to endings. Example: V stem key 0 with root key
        ' "2" gives True.
        If PDL_KEY <> 0 Then Return False
        If Not (PDL_P = "N" Or PDL_P = "ADJ" Or PDL_P = "V") Then Return False
        If Not (SUFFIX_ENTR_ROOT_KEY = "1" Or SUFFIX_ENTR_ROOT_KEY = "2") Then Return False
        Return True

    End Function

    Private Function processOneStemAndEnding(ByRef PDL_KEY As String, ByRef PDL_PART As PART_ENTRY, ByRef PDL_P As String, ByRef aStemListrec As STEMLIST_RECORD, ByRef Endings_rec As STEM_INFLECT_RECORD, ByRef SUFFIX As SUFFIX_ITEM, Optional ByVal RESTRICTION As DICT_RESTRICTION = DICT_RESTRICTION.REGULAR) As PARSE_RECORD
        Dim aParseResultBuilder As bas_75_ParseResultBuilder
        Dim thisRoutineName As String
        thisRoutineName = System.Reflection.MethodBase.GetCurrentMethod.Name

        ' First up, once the endings record and the dictionary stem are matched
        ' we need to check as to whether the declining forms (N and ADJ) are correct.
        ' They must be of the same class.
        If Not isCorrectStem(PDL_KEY, PDL_P, Endings_rec.IR.Key) Then Return New PARSE_RECORD

        ' Recently found out that within the same Part of Speech, PRON/ADJ are cross-functional
        If Not Me.isCorrectPart(PDL_PART.Part, Endings_rec.IR.Qual.PART) Then Return New PARSE_RECORD

        aParseResultBuilder = New bas_75_ParseResultBuilder
        ' MNPC always comes from the dictionary stem, even when a suffix has changed the part and
        ' key.
        processOneStemAndEnding = aParseResultBuilder.buildOutputParseRecord(PDL_PART, PDL_KEY, Endings_rec, aStemListrec.MNPC, RESTRICTION)

    End Function

    Private Function isCorrectStem(ByRef PDL_KEY As String, ByRef PDL_P As String, ByRef ending_key As String) As Boolean
        Dim st As String
        Dim thisRoutineName As String
        thisRoutineName = System.Reflection.MethodBase.GetCurrentMethod.Name

        ' Packons e.g. que contain no information as to their syntactic value
        ' and typically add queellipsis to the word. e.g uterque.
        ' They come under the part of speech of "ANY".
        If PDL_P = "PACK" Then Return True

        ' 0 and 1, 0 and 9, 0 and 2 excepting 0 and N, and 0 and ADJ
        ' 9 and 9 excepting N/ADJ
        If LTE_STEMKEY(PDL_KEY, ending_key) Then
            Return True
        End If

        ' This checks against stems which have 0 as their key, but
        ' are allowed to be swayed by an endings key of 1 or 2.
        If PDL_KEY = "0" Then
            st = PDL_P
            If (st = "N" OrElse st = "ADJ" OrElse st = "V") Then
                ' Pdl_key and key fail and subject of verb e.g x1
                If ending_key = "1" Or ending_key = "2" Then
                    Return True
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' A V stem also accepts VPAR and SUPINE endings, and a PACK stem accepts PRON endings.
    ''' Otherwise the parts must be equal, so ("PRON","PACK") is False.
    ''' </summary>
    Private Function isCorrectPart(ByRef stem_part As String, ByRef ending_part As String) As Boolean
        ' both verbs no conjugation
        If stem_part = "V" And ending_part = "VPAR" Then Return True

        ' both verbs no conjugation
        If stem_part = "V" And ending_part = "SUPINE" Then Return True

        ' pack
        If stem_part = "PACK" And ending_part = "PRON" Then Return True

        If stem_part = ending_part Then Return True
        Return False

    End Function

    ''' <summary>
    ''' REGULAR is the zero value, so it is also what an unset restriction means.
    ''' </summary>
    Public Enum DICT_RESTRICTION
        REGULAR     ' Get all - default behaviour.
        PACK_ONLY   ' All contained ques e.g. uterque
        QU_PRON_ONLY    ' MASC form only of pronouns "QUI, QUIS"
    End Enum

End Class
