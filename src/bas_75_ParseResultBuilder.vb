' Turns one dictionary entry and one candidate stem/ending split into a PARSE_RECORD, or into a
' default PARSE_RECORD when the two do not agree. buildOutputParseRecord picks a builder by the
' entry's part of speech, and for verbs by the ending's own qualifier part. Most builders first
' check the entry's declension, gender, comparison, sort or object against the ending's qualifier.
' They then call buildParseRecord to copy the ending and set the stem, and overwrite the qualifier
' with the entry's values. The key-mapping helpers at the end supply comparison or sort when the
' entry gives X.
Option Explicit On
Option Strict On

Imports QuickLatin.bas_25_QualifierRecords
Imports QuickLatin.bas_75_SearchDictionaries ' for enum DICT_RESTRICTION
Public Class bas_75_ParseResultBuilder

    ' Uses a PART_ENTRY from one of the dictionaries and the STEM_ENDING_PAIR
    ' from the stem parse to build a completed PARSE_RECORD.

    Public Function buildOutputParseRecord(ByRef PDL_PART As PART_ENTRY, _
                                           ByRef PDL_KEY As String, _
                                           ByRef Ending_rec As STEM_INFLECT_RECORD, _
                                           ByVal MNPC As Integer, _
                                           Optional ByVal RESTRICTION As DICT_RESTRICTION = DICT_RESTRICTION.REGULAR) As PARSE_RECORD

        ' Stays a default PARSE_RECORD when the part is unrecognised or a verb ending's part is
        ' not V, VPAR or SUPINE; this is the same value a builder returns when it rejects the
        ' pair.
        Dim result_rec As New PARSE_RECORD

        Select Case PDL_PART.Part

            Case "N"
                result_rec = buildNOUN(Ending_rec, MNPC, PDL_PART.Decl, PDL_PART.Gender)

            ' PACK entries go through the pronoun builder, so their result is marked PRON as well.
            Case "PRON", "PACK"
                result_rec = buildPRON(Ending_rec, MNPC, PDL_PART.Decl, RESTRICTION)

            Case "ADJ"
                result_rec = buildADJ(Ending_rec, MNPC, PDL_PART.Decl, PDL_KEY, PDL_PART.CO)

            Case "NUM"
                result_rec = buildNUM(Ending_rec, MNPC, PDL_PART.Decl, PDL_KEY, PDL_PART.Sort)

            Case "ADV"
                result_rec = buildADV(Ending_rec, MNPC, PDL_PART.CO, PDL_KEY)

            Case "V"
                Dim temp_qual_type As String
                ' For verbs the entry's part alone does not decide the builder; the ending's own
                ' qualifier part, trimmed of padding, chooses between V, VPAR and SUPINE.
                temp_qual_type = Trim(Ending_rec.IR.Qual.PART)
                Select Case temp_qual_type
                    Case "V"
                        result_rec = buildV(Ending_rec, MNPC, PDL_PART.Decl)
                    Case "VPAR"
                        result_rec = buildVPAR(Ending_rec, MNPC, PDL_PART.Decl)
                    Case "SUPINE"
                        result_rec = buildSUPINE(Ending_rec, MNPC, PDL_PART.Decl)
                End Select

            Case "PREP"
                result_rec = buildPREP(Ending_rec, MNPC, PDL_PART.Obj)

            Case "CONJ"
                result_rec = buildCONJ(Ending_rec, MNPC)

            Case "INTERJ"
                result_rec = buildINTERJ(Ending_rec, MNPC)

            Case Else
                ' no such part of speech; this should never happen...

        End Select

        buildOutputParseRecord = result_rec

    End Function

    ''' <summary>
    ''' Accepts the pair only when LTE_DR accepts the stem declension against the ending's and
    ''' LocalLTE_Gender accepts the stem gender against the ending's. The result then carries the
    ''' stem's declension and gender in place of the ending's.
    ''' </summary>
    Private Function buildNOUN(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                  ByVal stem_decl As DECN_RECORD, ByRef stem_gender As String) As PARSE_RECORD
        ' The gender must arrive already trimmed; a padded value such as 'M ' raises an exception
        ' instead of being compared.
        If (stem_gender.Contains(" ")) Then
            Throw New SystemException("stem_gender contains spaces! '" & stem_gender & "'")
        End If

        ' The empty Then branch lets a match fall through to the build below; any failed test
        ' returns a default record.
        If LTE_DR(stem_decl, Ending_rec.IR.Qual.NOUN.DECL) And _
          LocalLTE_Gender(stem_gender, Ending_rec.IR.Qual.NOUN.GENDER) Then
        Else
            Return New PARSE_RECORD
        End If

        Dim noun_rec As PARSE_RECORD
        noun_rec = buildParseRecord(Ending_rec)
        noun_rec.IR.Qual.PART = "N"
        noun_rec.IR.Qual.NOUN.DECL = stem_decl
        noun_rec.IR.Qual.NOUN.GENDER = stem_gender
        ' StringRecord is rebuilt only after DECL and GENDER are replaced, so the text shows the
        ' stem's values; building it earlier would keep the ending's.
        noun_rec.IR.Qual.StringRecord = noun_rec.IR.Qual.NOUN.ToString
        ' Every builder in this class sets D_K to GEN and copies the caller's MNPC into the
        ' record.
        noun_rec.D_K = "GEN"
        noun_rec.MNPC = MNPC

        buildNOUN = noun_rec

    End Function

    ''' <summary>
    ''' Under REGULAR the stem declension is tested with LTE_DR and then written into the result.
    ''' Under any other restriction, Which and Var must both equal the ending's, and the ending's
    ''' own declension is kept.
    ''' </summary>
    Private Function buildPRON(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                  ByVal stem_decl As DECN_RECORD, _
                  Optional ByVal RESTRICTION As DICT_RESTRICTION = DICT_RESTRICTION.REGULAR) As PARSE_RECORD
        Dim pron_ending As New PRONOUN_RECORD(Ending_rec.IR.Qual.PRON)

        If (RESTRICTION = DICT_RESTRICTION.REGULAR) Then
            If Not (LTE_DR(stem_decl, pron_ending.DECL)) Then
                Return New PARSE_RECORD
            End If
        Else
            ' Either part differing rejects the pair; no wildcard applies on this path.
            If (Not stem_decl.Which = pron_ending.DECL.Which) Or (Not stem_decl.Var = pron_ending.DECL.Var) Then
                Return New PARSE_RECORD
            End If
        End If

        Dim pron_rec As PARSE_RECORD
        pron_rec = buildParseRecord(Ending_rec)
        pron_rec.IR.Qual.PART = "PRON"
        ' This first StringRecord reflects the ending's declension. Under REGULAR it is
        ' overwritten once DECL has been replaced below.
        pron_rec.IR.Qual.StringRecord = pron_ending.ToString
        pron_rec.IR.Qual.PRON = pron_ending
        If RESTRICTION = DICT_RESTRICTION.REGULAR Then
            pron_rec.IR.Qual.PRON.DECL = stem_decl
            pron_rec.IR.Qual.StringRecord = pron_rec.IR.Qual.PRON.ToString
        End If
        pron_rec.D_K = "GEN"
        pron_rec.MNPC = MNPC

        buildPRON = pron_rec
    End Function
    ''' <summary>
    ''' Needs LTE_DR to accept the declension and the comparisons to agree, where X on either side
    ''' counts as agreement. The result takes the stem declension and, unless the entry gives X, the
    ''' entry's comparison.
    ''' </summary>
    Private Function buildADJ(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                             ByVal stem_decl As DECN_RECORD, ByRef stem_key As String, ByRef stem_co As String) As PARSE_RECORD
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        ' The comparison must arrive trimmed, because it is compared to X and passed to LTE_X as
        ' it stands.
        If stem_co.Contains(" ") Then Throw New SystemException("STEM CO contains spaces! '" & stem_co & "'")
        Dim adj_ending As New ADJECTIVE_RECORD(Ending_rec.IR.Qual.ADJ)

        If LTE_DR(stem_decl, adj_ending.DECL) And _
         (LTE_X(adj_ending.CO, stem_co) Or _
        stem_co = "X" Or adj_ending.CO = "X") Then
        Else
            Return New PARSE_RECORD
        End If

        Dim adj_rec As PARSE_RECORD
        adj_rec = buildParseRecord(Ending_rec)
        adj_rec.IR.Qual.PART = "ADJ"
        adj_ending.DECL = stem_decl
        ' Example: an entry comparison of X with key 3 gives COMP through ADJ_COMP_FROM_KEY, and a
        ' key outside 0 to 4 leaves X.
        If stem_co = "X" Then
            adj_ending.CO = ADJ_COMP_FROM_KEY(stem_key)
        Else
            adj_ending.CO = stem_co
        End If
        adj_rec.IR.Qual.StringRecord = adj_ending.ToString
        adj_rec.IR.Qual.ADJ = adj_ending
        adj_rec.D_K = "GEN"
        adj_rec.MNPC = MNPC

        buildADJ = adj_rec

    End Function
    ''' <summary>
    ''' Besides the declension test, the entry key must equal the ending's IR.Key exactly, so an
    ''' entry only pairs with endings recorded under the same key.
    ''' </summary>
    Private Function buildNUM(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                ByVal stem_decl As DECN_RECORD, ByRef stem_key As String, ByRef stem_sort As String) As PARSE_RECORD
        If stem_sort.Contains(" ") Then Throw New SystemException("stem_sort contains spaces! '" & stem_sort & "'")
        Dim num_ending As New NUMERAL_RECORD(Ending_rec.IR.Qual.NUM)

        If Not LTE_DR(stem_decl, num_ending.DECL) Or Not stem_key = Ending_rec.IR.Key Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim num_rec As PARSE_RECORD
        num_rec = buildParseRecord(Ending_rec)
        num_rec.IR.Qual.PART = "NUM"
        num_ending.DECL = stem_decl
        ' Example: an entry sort of X with key 2 yields ORD, and a key outside 1 to 4 yields X.
        If stem_sort = "X" Then
            num_ending.SORT = NUM_SORT_FROM_KEY(stem_key)
        Else
            num_ending.SORT = stem_sort
        End If
        num_rec.IR.Qual.StringRecord = num_ending.ToString
        num_rec.IR.Qual.NUM = num_ending
        num_rec.D_K = "GEN"
        num_rec.MNPC = MNPC

        buildNUM = num_rec
    End Function
    ''' <summary>
    ''' stem_obj receives the entry's comparison (PDL_PART.CO). The pair is accepted when LTE_X
    ''' accepts the trimmed value against the ending's comparison, or when either side is X.
    ''' </summary>
    Private Function buildADV(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                             ByRef stem_obj As String, ByRef stem_key As String) As PARSE_RECORD
        If stem_obj.Contains(" ") Then Throw New SystemException("stem_obj contains spaces! '" & stem_obj & "'")
        Dim adv_ending As New ADVERB_RECORD(Ending_rec.IR.Qual.ADV)

        If Not (LTE_X(Trim(stem_obj), adv_ending.CO) Or _
               stem_obj = "X" Or adv_ending.CO = "X") Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim adv_rec As PARSE_RECORD
        adv_rec = buildParseRecord(Ending_rec)
        adv_rec.IR.Qual.PART = "ADV"
        ' Only the exact values POS, COMP and SUPER are taken from the entry. Anything else, X
        ' included, is looked up from the key, so X with key 2 gives COMP.
        If (stem_obj = "POS" Or stem_obj = "COMP" Or stem_obj = "SUPER") Then
            adv_ending.CO = Trim(stem_obj)
        Else
            adv_ending.CO = ADV_COMP_FROM_KEY(stem_key)
        End If
        adv_rec.IR.Qual.StringRecord = adv_ending.ToString
        adv_rec.IR.Qual.ADV = adv_ending
        adv_rec.D_K = "GEN"
        adv_rec.MNPC = MNPC

        buildADV = adv_rec
    End Function
    ''' <summary>
    ''' LTE_DR must accept the stem declension against the ending's, and the stem declension then
    ''' replaces the ending's before StringRecord is rebuilt.
    ''' </summary>
    Private Function buildV(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, ByVal stem_decl As DECN_RECORD) As PARSE_RECORD
        Dim verb_ending As New VERB_RECORD(Ending_rec.IR.Qual.VERB)

        If Not LTE_DR(stem_decl, verb_ending.DECL) Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim v_rec As PARSE_RECORD
        v_rec = buildParseRecord(Ending_rec)
        v_rec.IR.Qual.PART = "V"
        verb_ending.DECL = stem_decl
        v_rec.IR.Qual.StringRecord = verb_ending.ToString
        v_rec.IR.Qual.VERB = verb_ending
        v_rec.D_K = "GEN"
        v_rec.MNPC = MNPC

        buildV = v_rec
    End Function
    ''' <summary>
    ''' Same check-and-overwrite sequence as buildV, applied to the VPAR qualifier.
    ''' </summary>
    Private Function buildVPAR(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                              ByVal stem_decl As DECN_RECORD) As PARSE_RECORD
        Dim vpar_ending As New VPAR_RECORD(Ending_rec.IR.Qual.VPAR)

        If Not LTE_DR(stem_decl, vpar_ending.DECL) Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim vpar_rec As PARSE_RECORD
        vpar_rec = buildParseRecord(Ending_rec)
        vpar_rec.IR.Qual.PART = "VPAR"
        vpar_ending.DECL = stem_decl
        vpar_rec.IR.Qual.StringRecord = vpar_ending.ToString
        vpar_rec.IR.Qual.VPAR = vpar_ending
        vpar_rec.D_K = "GEN"
        vpar_rec.MNPC = MNPC

        buildVPAR = vpar_rec

    End Function
    ''' <summary>
    ''' The supine qualifier holds its declension in CON rather than DECL, so both the test and the
    ''' overwrite use that field.
    ''' </summary>
    Private Function buildSUPINE(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                                ByRef stem_decl As DECN_RECORD) As PARSE_RECORD
        Dim supine_ending As New SUPINE_RECORD(Ending_rec.IR.Qual.SUPINE)

        If Not LTE_DR(stem_decl, supine_ending.CON) Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim supine_rec As PARSE_RECORD
        supine_rec = buildParseRecord(Ending_rec)
        supine_rec.IR.Qual.PART = "SUPINE"
        supine_ending.CON = stem_decl
        supine_rec.IR.Qual.StringRecord = supine_ending.ToString
        supine_rec.IR.Qual.SUPINE = supine_ending
        supine_rec.D_K = "GEN"
        supine_rec.MNPC = MNPC

        buildSUPINE = supine_rec
    End Function
    ''' <summary>
    ''' The object strings must be exactly equal, with no X wildcard and no trimming. Unlike the
    ''' other builders, this one leaves StringRecord as buildParseRecord produced it.
    ''' </summary>
    Private Function buildPREP(ByRef Ending_rec As STEM_INFLECT_RECORD, ByRef MNPC As Integer, _
                    ByRef stem_obj As String) As PARSE_RECORD
        Dim prep_ending As New PREPOSITION_RECORD(Ending_rec.IR.Qual.PREP)

        If stem_obj <> prep_ending.OBJ Then
            ' Not valid; return empty PARSE_RECORD
            Return New PARSE_RECORD
        End If

        Dim prep_rec As PARSE_RECORD
        prep_rec = buildParseRecord(Ending_rec)
        prep_rec.IR.Qual.PART = "PREP"
        prep_rec.IR.Qual.PREP = prep_ending
        prep_rec.D_K = "GEN"
        prep_rec.MNPC = MNPC

        buildPREP = prep_rec
    End Function

    ''' <summary>
    ''' No test is made here: any ending paired with a conjunction entry yields a record.
    ''' </summary>
    Private Function buildCONJ(ByRef Ending_rec As STEM_INFLECT_RECORD, ByVal MNPC As Integer) As PARSE_RECORD
        Dim conj_rec As PARSE_RECORD
        conj_rec = buildParseRecord(Ending_rec)
        conj_rec.IR.Qual.PART = "CONJ"
        conj_rec.D_K = "GEN"
        conj_rec.MNPC = MNPC

        buildCONJ = conj_rec
    End Function
    ''' <summary>
    ''' Like buildCONJ, this never rejects the pair.
    ''' </summary>
    Private Function buildINTERJ(ByRef Ending_rec As STEM_INFLECT_RECORD, ByVal MNPC As Integer) As PARSE_RECORD
        Dim interj_rec As PARSE_RECORD
        interj_rec = buildParseRecord(Ending_rec)
        interj_rec.IR.Qual.PART = "INTERJ"
        interj_rec.D_K = "GEN"
        interj_rec.MNPC = MNPC

        buildINTERJ = interj_rec
    End Function

    ''' <summary>
    ''' Builds the common base of every result: a new INFLECTION_RECORD constructed from the
    ''' ending's record, plus the stem.
    ''' </summary>
    Public Function buildParseRecord(ByVal Ending_rec As STEM_INFLECT_RECORD) As PARSE_RECORD

        Dim rslt_rec As New PARSE_RECORD

        rslt_rec.IR = New INFLECTION_RECORD(Ending_rec.IR)

        ' promote the STEM_INFLE record variables into the PARSE_RECORD

        ' set the Stem properly
        If (Ending_rec.possibleStem.Length > 1 OrElse _
            Ending_rec.IR.Ending <> "") AndAlso _
            IsUCase(Ending_rec.possibleStem) Then
            ' An upper-case stem is lowered when it is longer than one letter or has a non-empty
            ' ending. For example, stem ROM with ending A becomes rom, while a one-letter stem
            ' with an empty ending keeps its case.
            rslt_rec.Stem = Ending_rec.possibleStem.ToLower
        Else
            rslt_rec.Stem = Ending_rec.possibleStem
        End If

        buildParseRecord = rslt_rec
    End Function

    '' local comparison of gender. only implemented for nouns at present.
    Private Function LocalLTE_Gender(ByRef Left_Renamed As String, ByRef Right_Renamed As String) As Boolean
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo Err_Handler

        ' True when the genders are equal, when the ending's gender is X, or when it is C and the
        ' stem's is not N. Example: F against C is True, N against C is False, and X against M is
        ' False, because only the right side acts as a wildcard.
        LocalLTE_Gender = False
        If Right_Renamed = Left_Renamed Then
            LocalLTE_Gender = True
            Exit Function
        ElseIf Right_Renamed = "X" Then
            LocalLTE_Gender = True
            Exit Function
        ElseIf Right_Renamed = "C" Then
            If Left_Renamed <> "N" Then
                LocalLTE_Gender = True
                Exit Function
            End If
        End If

        Exit Function
' Logs the procedure name, error number and description, then raises the same number again so the
' caller still sees the failure.
Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ProcName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, Source:=ProcName, Description:=SavedErrdesc, HelpFile:=Nothing, HelpContext:=Nothing)
        Exit Function
    End Function

    ''' <summary>
    ''' Adjective comparison from a key: 0, 1 and 2 give POS, 3 gives COMP, 4 gives SUPER, and
    ''' anything else gives X.
    ''' </summary>
    Private Function ADJ_COMP_FROM_KEY(ByRef Key As String) As String
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Handler

        Select Case Key
            Case "0", "1", "2"
                ADJ_COMP_FROM_KEY = "POS"
            Case "3"
                ADJ_COMP_FROM_KEY = "COMP"
            Case "4"
                ADJ_COMP_FROM_KEY = "SUPER"
            Case Else
                ADJ_COMP_FROM_KEY = "X"
        End Select

        Exit Function
' Same log-and-rethrow handler as in LocalLTE_Gender.
Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ProcName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, Source:=ProcName, Description:=SavedErrdesc, HelpFile:=Nothing, HelpContext:=Nothing)
        Exit Function
    End Function

    ''' <summary>
    ''' Numeral sort from a key: 1 CARD, 2 ORD, 3 DIST, 4 ADVERB, and anything else X.
    ''' </summary>
    Private Function NUM_SORT_FROM_KEY(ByRef Key As String) As String
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Handler

        Select Case Key
            Case "1"
                NUM_SORT_FROM_KEY = "CARD"
            Case "2"
                NUM_SORT_FROM_KEY = "ORD"
            Case "3"
                NUM_SORT_FROM_KEY = "DIST"
            Case "4"
                NUM_SORT_FROM_KEY = "ADVERB"
            Case Else
                NUM_SORT_FROM_KEY = "X"
        End Select
        Exit Function
Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ProcName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, Source:=ProcName, Description:=SavedErrdesc, HelpFile:=Nothing, HelpContext:=Nothing)
        Exit Function
    End Function

    ''' <summary>
    ''' The adverb scale is shifted from the adjective one: 1 is POS, 2 COMP, 3 SUPER, and 0 falls
    ''' to X.
    ''' </summary>
    Private Function ADV_COMP_FROM_KEY(ByRef Key As String) As String
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Handler

        Select Case Key
            Case "1"
                ADV_COMP_FROM_KEY = "POS"
            Case "2"
                ADV_COMP_FROM_KEY = "COMP"
            Case "3"
                ADV_COMP_FROM_KEY = "SUPER"
            Case Else
                ADV_COMP_FROM_KEY = "X"
        End Select

        Exit Function
Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ProcName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, Source:=ProcName, Description:=SavedErrdesc, HelpFile:=Nothing, HelpContext:=Nothing)
        Exit Function
    End Function
End Class
