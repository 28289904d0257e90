''' <summary>
''' Provides the matching and ordering predicates used to compare inflection qualities. The LTE_
''' functions test whether a right-hand criterion accepts a left-hand value, treating "X" as a
''' wildcard for strings, "0" for stem keys and zero for declension numbers. They are asymmetric:
''' wildcards and widening rules are honoured only on the right side. LT_QUAL and LT_CASE define a
''' strict sort order over quality records; LT_QUAL orders by part of speech, then walks a fixed
''' field sequence within each part and passes grammatical case to LT_CASE. Every function ends in
''' the same handler: it copies the error into the shared SavedErrno and SavedErrdesc, logs it with
''' the function's own name, and re-raises it.
''' </summary>
Public Module bas_79_Comparisons
    'checks whether the qual criteria in the line data are met - which is always true if the criteria are all wildcards
    Public Function LTE_PART(ByRef Left_PART As String, ByRef Right_PART As String) As Boolean
        ' Returns True when the right part accepts the left part: an exact match, the wildcard
        ' "X", or the one cross-part rule that a left "PACK" is accepted by a right "PRON". The
        ' reverse pairing is not covered, so LTE_PART("PRON", "PACK") is False. PROCNAME is read
        ' by reflection on each call so that the log line and the re-raised error carry this
        ' function's name.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' No trimming is done before these tests, so a padded value such as "X " is not read as
        ' the wildcard. The plain Or evaluates every operand, which is harmless here because each
        ' one is a simple string comparison.
        If (Right_PART = Left_PART) Or
            (Left_PART = "PACK" And Right_PART = "PRON") Or
            (Right_PART = "X") Then LTE_PART = True Else LTE_PART = False

        ' Normal completion leaves here so that execution never falls into the handler below.
        Exit Function

' A runtime error jumps here instead of silently returning the default False. The number and
' description are kept in the shared variables, logged as name:number-description (for example
' "LTE_PART:13-..."), and then re-raised with this function as the source, so the caller's own
' handler sees the same error number.
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function
    'LEFT_QUAL is lookup key from word
    'RIGHT_QUAL is the className for this line of data
    Public Function LTE_X(ByRef Left_CASE As String, ByRef Right_CASE As String) As Boolean
        ' Accepts the left case when the right is identical or is "X". For example, LTE_X("ACC",
        ' "X") is True while LTE_X("X", "ACC") is False, because only the right side is read as a
        ' wildcard.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        If (Right_CASE = Left_CASE) Or (Right_CASE = "X") Then LTE_X = True Else LTE_X = False

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function
    'LEFT_QUAL is lookup key from word
    'RIGHT_QUAL is the className for this line of data
    Public Function LTE_TENSE_MOOD_VOICE(ByRef Left_Tense_Mood_Voice As TENSE_VOICE_MOOD_RECORD, ByRef Right_Tense_Mood_Voice As TENSE_VOICE_MOOD_RECORD) As Boolean
        ' Tense, Voice and Mood are each tested separately against the right record, and all three
        ' must pass; a right field of "X" passes whatever the left holds. For example, left (PRES,
        ' ACTIVE, IND) against right (X, ACTIVE, SUB) passes tense and voice but fails on Mood, so
        ' the result is False.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' And and Or are not short-circuit here, so every field is read even after an earlier one
        ' has failed.
        If ((Right_Tense_Mood_Voice.Tense = Left_Tense_Mood_Voice.Tense) Or
        (Right_Tense_Mood_Voice.Tense = "X")) And
       ((Right_Tense_Mood_Voice.Voice = Left_Tense_Mood_Voice.Voice) Or
       (Right_Tense_Mood_Voice.Voice = "X")) And
       ((Right_Tense_Mood_Voice.Mood = Left_Tense_Mood_Voice.Mood) Or
       (Right_Tense_Mood_Voice.Mood = "X")) Then LTE_TENSE_MOOD_VOICE = True Else LTE_TENSE_MOOD_VOICE = False

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function
    'check stem keys for pron, adj, verb
    Public Function LTE_STEMKEY(ByRef LEFT_KEY As String, ByRef RIGHT_KEY As String) As Boolean
        ' Uses "0" rather than "X" as the right-hand wildcard. LEFT "2" against RIGHT "0" is True;
        ' LEFT "0" against RIGHT "2" is False. OrElse skips the wildcard test once the keys
        ' already match.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        If (RIGHT_KEY = LEFT_KEY) OrElse (RIGHT_KEY = "0") Then LTE_STEMKEY = True Else LTE_STEMKEY = False

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function

    '***common utils
    'checks whether the declension stuff is in the line
    Public Function LTE_DR(ByRef Left_Decn As DECN_RECORD, ByRef Right_Decn As DECN_RECORD) As Boolean
        ' Decides acceptance through three ordered branches on the right record's Which and Var,
        ' where zero acts as a wildcard with one exclusion. A declension that passes none of the
        ' branches is rejected.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' An exact match on both numbers always accepts, including when both sides are zero.
        If (Right_Decn.Var = Left_Decn.Var) And (Right_Decn.Which = Left_Decn.Which) Then
            LTE_DR = True
        ElseIf (Right_Decn.Var = 0) And (Right_Decn.Which = 0) And (Left_Decn.Which <> 9) Then
            LTE_DR = True
        ElseIf (Right_Decn.Var = 0) And (Right_Decn.Which = Left_Decn.Which) Then
            LTE_DR = True
        Else
            LTE_DR = False
        End If

        Exit Function
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function

    ' this function is used during the inital check, so x should be handled
    Public Function LTE_GENDER(ByRef Left_Gender As String, ByRef Right_Gender As String) As Boolean
        ' Asymmetric gender match in which the right value can widen what it accepts; the left
        ' value is never treated as a wildcard.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' And binds tighter than Or in Visual Basic, so this reads as: exact match, or right "X",
        ' or (right "C" and left "M" or "F"). Right "C" therefore accepts "M", "F" and, by the
        ' exact test, "C", but not "N". Right "M" does not accept left "C".
        If (Right_Gender = Left_Gender) Or (Right_Gender = "X") Or (Right_Gender = "C") And (Left_Gender = "M" Or Left_Gender = "F") Then LTE_GENDER = True Else LTE_GENDER = False

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function


    'sort order for words
    'left should always be the quals from the line comp
    'right should always be the other quals, possibly added to
    'true indicates less than in quals
    Public Function LT_QUAL(ByRef Left_Qual As QUALITY_RECORD, ByRef Right_Qual As QUALITY_RECORD) As Boolean
        ' Returns True only when the left record sorts strictly before the right; equal records
        ' give False. Two records are therefore equivalent under this order exactly when neither
        ' LT_QUAL(a,b) nor LT_QUAL(b,a) is True.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        ' Records of different parts are ordered by comparing the PART strings themselves. As a
        ' result, the branches below only ever compare two records whose PART values are equal.
        If Left_Qual.PART <> Right_Qual.PART Then
            LT_QUAL = Left_Qual.PART < Right_Qual.PART
            Exit Function
        End If

        ' Each branch compares fields in a fixed priority and returns at the first field that
        ' differs. A branch that reaches its end with no difference returns False.
        Select Case Trim(Left_Qual.PART)

            ' Noun keys in order are declension Which, Var, NUMBER, case and GENDER. Left (Which
            ' 1, Var 1) against right (Which 1, Var 2) is decided at Var and returns True without
            ' reading NUMBER.
            Case "N"
                If Left_Qual.NOUN.DECL.Which < Right_Qual.NOUN.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NOUN.DECL.Which > Right_Qual.NOUN.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.NOUN.DECL.Var < Right_Qual.NOUN.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NOUN.DECL.Var > Right_Qual.NOUN.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.NOUN.NUMBER < Right_Qual.NOUN.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NOUN.NUMBER > Right_Qual.NOUN.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                ' Cases are ranked by LT_CASE's grammatical order, not alphabetically. LT_CASE
                ' also returns True for equal ranks, so it runs only when the strings differ and
                ' is tried in both directions. Left "ACC" against right "NOM" fails the first call
                ' (3 > 1) and passes the reverse call, so the result is False. Since one of the
                ' two calls always returns True, control reaches GENDER only when the case strings
                ' are equal.
                If Left_Qual.NOUN.CS <> Right_Qual.NOUN.CS Then
                    If LT_CASE(Left_Qual.NOUN.CS, Right_Qual.NOUN.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.NOUN.CS, Left_Qual.NOUN.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.NOUN.GENDER < Right_Qual.NOUN.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NOUN.GENDER > Right_Qual.NOUN.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                ' All five keys are equal, so the left is not strictly less.
                LT_QUAL = False : Exit Function

            ' Pronouns use the same key order as nouns, read from the PRON sub-record.
            Case "PRON"
                If Left_Qual.PRON.DECL.Which < Right_Qual.PRON.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PRON.DECL.Which > Right_Qual.PRON.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PRON.DECL.Var < Right_Qual.PRON.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PRON.DECL.Var > Right_Qual.PRON.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PRON.NUMBER < Right_Qual.PRON.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PRON.NUMBER > Right_Qual.PRON.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PRON.CS <> Right_Qual.PRON.CS Then
                    If LT_CASE(Left_Qual.PRON.CS, Right_Qual.PRON.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.PRON.CS, Left_Qual.PRON.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.PRON.GENDER < Right_Qual.PRON.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PRON.GENDER > Right_Qual.PRON.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            ' PACK records use the same key order as nouns, read from the PACK sub-record.
            Case "PACK"
                If Left_Qual.PACK.DECL.Which < Right_Qual.PACK.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PACK.DECL.Which > Right_Qual.PACK.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PACK.DECL.Var < Right_Qual.PACK.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PACK.DECL.Var > Right_Qual.PACK.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PACK.NUMBER < Right_Qual.PACK.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PACK.NUMBER > Right_Qual.PACK.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.PACK.CS <> Right_Qual.PACK.CS Then
                    If LT_CASE(Left_Qual.PACK.CS, Right_Qual.PACK.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.PACK.CS, Left_Qual.PACK.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.PACK.GENDER < Right_Qual.PACK.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.PACK.GENDER > Right_Qual.PACK.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            ' Adjectives use the noun key order, with CO added as a final tiebreaker.
            Case "ADJ"
                If Left_Qual.ADJ.DECL.Which < Right_Qual.ADJ.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.ADJ.DECL.Which > Right_Qual.ADJ.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.ADJ.DECL.Var < Right_Qual.ADJ.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.ADJ.DECL.Var > Right_Qual.ADJ.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.ADJ.NUMBER < Right_Qual.ADJ.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.ADJ.NUMBER > Right_Qual.ADJ.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.ADJ.CS <> Right_Qual.ADJ.CS Then
                    If LT_CASE(Left_Qual.ADJ.CS, Right_Qual.ADJ.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.ADJ.CS, Left_Qual.ADJ.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.ADJ.GENDER < Right_Qual.ADJ.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.ADJ.GENDER > Right_Qual.ADJ.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                ' The final test uses a plain Else, so equal CO values return False, matching the
                ' fall-through of the other branches.
                If Left_Qual.ADJ.CO < Right_Qual.ADJ.CO Then
                    LT_QUAL = True : Exit Function
                Else
                    LT_QUAL = False : Exit Function
                End If

            Case "ADV"
                If Left_Qual.ADJ.CO < Right_Qual.ADJ.CO Then
                    LT_QUAL = True : Exit Function
                Else
                    LT_QUAL = False : Exit Function
                End If

            ' Verbs carry no case or gender. After Which, Var and NUMBER, the tense, voice and
            ' mood strings are compared as ordinary strings, so they sort alphabetically by code
            ' rather than by any grammatical rank. PERSON is the last key.
            Case "V"
                If Left_Qual.VERB.DECL.Which < Right_Qual.VERB.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.DECL.Which > Right_Qual.VERB.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.DECL.Var < Right_Qual.VERB.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.DECL.Var > Right_Qual.VERB.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.NUMBER < Right_Qual.VERB.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.NUMBER > Right_Qual.VERB.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.TVM.Tense < Right_Qual.VERB.TVM.Tense Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.TVM.Tense > Right_Qual.VERB.TVM.Tense Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.TVM.Voice < Right_Qual.VERB.TVM.Voice Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.TVM.Voice > Right_Qual.VERB.TVM.Voice Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.TVM.Mood < Right_Qual.VERB.TVM.Mood Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.TVM.Mood > Right_Qual.VERB.TVM.Mood Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VERB.PERSON < Right_Qual.VERB.PERSON Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VERB.PERSON > Right_Qual.VERB.PERSON Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            ' Participles follow the noun key order, using the Number member of the VPAR
            ' sub-record.
            Case "VPAR"
                If Left_Qual.VPAR.DECL.Which < Right_Qual.VPAR.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VPAR.DECL.Which > Right_Qual.VPAR.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VPAR.DECL.Var < Right_Qual.VPAR.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VPAR.DECL.Var > Right_Qual.VPAR.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VPAR.Number < Right_Qual.VPAR.Number Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VPAR.Number > Right_Qual.VPAR.Number Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.VPAR.CS <> Right_Qual.VPAR.CS Then
                    If LT_CASE(Left_Qual.VPAR.CS, Right_Qual.VPAR.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.VPAR.CS, Left_Qual.VPAR.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.VPAR.GENDER < Right_Qual.VPAR.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.VPAR.GENDER > Right_Qual.VPAR.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            ' Supines take their first two keys from the CON sub-record instead of DECL, then
            ' continue with NUMBER, case and GENDER as nouns do.
            Case "SUPINE"
                If Left_Qual.SUPINE.CON.Which < Right_Qual.SUPINE.CON.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.SUPINE.CON.Which > Right_Qual.SUPINE.CON.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.SUPINE.CON.Var < Right_Qual.SUPINE.CON.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.SUPINE.CON.Var > Right_Qual.SUPINE.CON.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.SUPINE.NUMBER < Right_Qual.SUPINE.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.SUPINE.NUMBER > Right_Qual.SUPINE.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.SUPINE.CS <> Right_Qual.SUPINE.CS Then
                    If LT_CASE(Left_Qual.SUPINE.CS, Right_Qual.SUPINE.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.SUPINE.CS, Left_Qual.SUPINE.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.SUPINE.GENDER < Right_Qual.SUPINE.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.SUPINE.GENDER > Right_Qual.SUPINE.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            ' Prepositions are ordered by OBJ alone, and the Else makes equal OBJ values return
            ' False.
            Case "PREP"
                If Left_Qual.PREP.OBJ < Right_Qual.PREP.OBJ Then
                    LT_QUAL = True : Exit Function
                Else
                    LT_QUAL = False : Exit Function
                End If

            ' Conjunctions, interjections, tackons, prefixes and suffixes have no ordering within
            ' their part. Every pair returns False, so all records of such a part are treated as
            ' equal.
            Case "CONJ"
                LT_QUAL = False : Exit Function

            Case "INTERJ"
                LT_QUAL = False : Exit Function

            Case "NUM"
                If Left_Qual.NUM.DECL.Which < Right_Qual.NUM.DECL.Which Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NUM.DECL.Which > Right_Qual.NUM.DECL.Which Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.NUM.DECL.Var < Right_Qual.NUM.DECL.Var Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NUM.DECL.Var > Right_Qual.NUM.DECL.Var Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.NUM.NUMBER < Right_Qual.NUM.NUMBER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NUM.NUMBER > Right_Qual.NUM.NUMBER Then
                    LT_QUAL = False : Exit Function
                End If

                If Left_Qual.NUM.CS <> Right_Qual.NUM.CS Then
                    If LT_CASE(Left_Qual.NUM.CS, Right_Qual.NUM.CS) Then
                        LT_QUAL = True : Exit Function
                    ElseIf LT_CASE(Right_Qual.NUM.CS, Left_Qual.NUM.CS) Then
                        LT_QUAL = False : Exit Function
                    End If
                End If

                If Left_Qual.NUM.GENDER < Right_Qual.NUM.GENDER Then
                    LT_QUAL = True : Exit Function
                ElseIf Left_Qual.NUM.GENDER > Right_Qual.NUM.GENDER Then
                    LT_QUAL = False : Exit Function
                End If

                LT_QUAL = False : Exit Function

            Case "TACKON"
                LT_QUAL = False : Exit Function

            Case "PREFIX"
                LT_QUAL = False : Exit Function

            Case "SUFFIX"
                LT_QUAL = False : Exit Function

            ' Part strings that match none of the labels after trimming also compare as equal.
            Case Else
                LT_QUAL = False : Exit Function
        End Select

        Exit Function

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function

    ' Left_CASE comes from the qual line; Right_case comes from the qual list
    Public Function LT_CASE(ByRef Left_Case As String, ByRef Right_Case As String) As Boolean
        ' Ranks the seven case names NOM, VOC, ACC, GEN, DAT, ABL and LOC as 1 to 7, then returns
        ' True when the left rank is less than or equal to the right rank. GEN (4) against DAT (5)
        ' gives True, ABL (6) against ACC (3) gives False, and NOM against NOM gives True.
        Dim PROCNAME As String : PROCNAME = System.Reflection.MethodBase.GetCurrentMethod().Name
        ' Stays at the Integer default of 0 when no case name matches. An unrecognised case
        ' therefore ranks before NOM, and two different unrecognised strings both rank 0 and
        ' compare as True in either order.
        Dim LEFT_ORDER As Integer
        Dim RIGHT_ORDER As Integer

        On Error GoTo ErrorHandler

        Select Case Left_Case
            Case "NOM" : LEFT_ORDER = 1
            Case "VOC" : LEFT_ORDER = 2
            Case "ACC" : LEFT_ORDER = 3
            Case "GEN" : LEFT_ORDER = 4
            Case "DAT" : LEFT_ORDER = 5
            Case "ABL" : LEFT_ORDER = 6
            Case "LOC" : LEFT_ORDER = 7
        End Select

        Select Case Right_Case
            Case "NOM" : RIGHT_ORDER = 1
            Case "VOC" : RIGHT_ORDER = 2
            Case "ACC" : RIGHT_ORDER = 3
            Case "GEN" : RIGHT_ORDER = 4
            Case "DAT" : RIGHT_ORDER = 5
            Case "ABL" : RIGHT_ORDER = 6
            Case "LOC" : RIGHT_ORDER = 7
        End Select

        ' Default result; it is kept only when the left rank exceeds the right.
        LT_CASE = False

        'Note that  list cases must be in shorter order than vocab
        If (LEFT_ORDER = RIGHT_ORDER) Or (LEFT_ORDER < RIGHT_ORDER) Then LT_CASE = True : Exit Function

        ' Reached only when the left rank is greater, returning the False set above.
        Exit Function

' When LT_QUAL is the caller, an error re-raised here is caught again by LT_QUAL's own handler.
' One failure therefore produces two log lines, the first naming LT_CASE and the second naming
' LT_QUAL.
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc, Nothing)
    End Function

End Module
