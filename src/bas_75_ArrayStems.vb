''' <summary>
''' Removes duplicate parse records from a parse array and returns the survivors as a list in their
''' original order. Array_Stems marks each later record whose MNPC matches an earlier unmarked one
''' and that DuplicatePR judges equal, then collects every unmarked record. DuplicatePR compares
''' part of speech and, for nouns, adjectives, pronouns and participles, case, gender, number and
''' declension. It compares gender through AreEqual, where "X" or "C" matches anything and
''' slash-separated alternatives match when any one of them is shared. Each function logs an error
''' and re-raises it with its own name as the source.
''' </summary>
Public Module bas_75_ArrayStems

    ''' <summary>
    ''' Records are read from index 1 to myParseArray_LAST, and index 0 is never touched. A LAST
    ''' below 1 returns an empty list.
    ''' </summary>
    Function Array_Stems(ByRef myParseArray() As PARSE_RECORD,
                         ByRef myParseArray_LAST As Integer) As List(Of PARSE_RECORD)

        Const THIS_PROC As String = "Array_Stems"

        On Error GoTo ErrorHandler

        Dim myAnswer As New List(Of PARSE_RECORD)
        Dim I As Integer
        Dim IX As Integer
        Dim IY As Integer

        '' ASSignment: Given an array of PARSE_RECORD values, an array of all the stems and stemtypes

        If myParseArray_LAST < 1 Then Return myAnswer

        '' loop A, mark the duplicate has delind=D
        For IX = 1 To myParseArray_LAST
            ' A record already marked is never used as a reference, so each group of duplicates
            ' keeps only its lowest index. For example, if records 1, 2 and 3 match, the pass with
            ' IX=1 marks 2 and 3, and the passes for IX=2 and IX=3 are skipped.
            If myParseArray(IX).DelInd <> "D" Then
                For IY = IX + 1 To myParseArray_LAST
                    If myParseArray(IY).DelInd <> "D" Then
                        ' Because of this test, DuplicatePR is reached from here only with equal
                        ' MNPC values.
                        If myParseArray(IY).MNPC = myParseArray(IX).MNPC Then
                            If DuplicatePR(myParseArray(IX), myParseArray(IY)) Then
                                ' The mark is written into the caller's array and stays there
                                ' after return.
                                myParseArray(IY).DelInd = "D"
                            Else
                            End If
                        End If
                    End If
                Next
            End If
        Next IX

        '' loop B, do remove those marked has delind = D
        For I = 1 To myParseArray_LAST
            If myParseArray(I).DelInd <> "D" Then
                myAnswer.Add(myParseArray(I))
            End If
        Next I

        Return myAnswer

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        ' Re-raising with the saved number and description passes the original error on to the
        ' caller, with this procedure named as the source.
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Function

    ''' <summary>
    ''' The result is set to False first, and any failed check exits with that value. Only a pair
    ''' that passes every check reaches the final True.
    ''' </summary>
    Private Function DuplicatePR(ByRef PR1 As PARSE_RECORD, ByRef PR2 As PARSE_RECORD) As Boolean

        Const THIS_PROC As String = "DuplicatePR"

        On Error GoTo ErrorHandler

        ''DuplicatePR 1=42204 & 2=10320 & 15021 & DT1208 & P & om -i
        ''DuplicatePR 1=42201 & 2=10307 & 15010 & DT1217 & P &  -i

        Dim DEP1 As DICTIONARY_ENTRY
        Dim DEP2 As DICTIONARY_ENTRY
        Dim AK As String


        DuplicatePR = False
        If PR1.IR.Qual.PART <> PR2.IR.Qual.PART Then Exit Function

        '' if same part of speech,'N' , then if different kind, return false
        If PR1.MNPC <> PR2.MNPC Then
            DEP1 = bas_77_DE.getDE(PR1.MNPC)
            DEP2 = bas_77_DE.getDE(PR2.MNPC)
            If DEP1.Kind <> DEP2.Kind Then
                Exit Function
            End If
        End If

        ' Trimming lets part codes padded with spaces still hit the Case labels.
        AK = Trim(PR1.IR.Qual.PART)
        Select Case AK
            Case "N"
                With PR1.IR.Qual.NOUN
                    If .CS <> PR2.IR.Qual.NOUN.CS Then
                        Exit Function
                    End If
                    ' Blank genders are not treated as wildcards here. So "M" against "C" counts
                    ' as equal, but "M" against "F" does not.
                    If Not AreEqual(.Gender, PR2.IR.Qual.NOUN.Gender, False) Then
                        Exit Function
                    End If
                    If .Number <> PR2.IR.Qual.NOUN.Number Then
                        Exit Function
                    End If
                    ' Only DECL.Which is compared, so two records that differ only in declension
                    ' variant still count as duplicates.
                    If .DECL.Which <> PR2.IR.Qual.NOUN.DECL.Which Then
                        Exit Function
                    End If
                End With
            Case "ADJ"
                With PR1.IR.Qual.Adj
                    If .CS <> PR2.IR.Qual.ADJ.CS Then
                        Exit Function
                    End If
                    If Not AreEqual(.Gender, PR2.IR.Qual.ADJ.Gender, False) Then
                        Exit Function
                    End If
                    If .Number <> PR2.IR.Qual.ADJ.Number Then
                        Exit Function
                    End If
                    If .DECL.Which <> PR2.IR.Qual.ADJ.DECL.Which Then
                        Exit Function
                    End If
                End With
            Case "PRON"
                With PR1.IR.Qual.Pron
                    If .CS <> PR2.IR.Qual.PRON.CS Then
                        Exit Function
                    End If
                    If Not AreEqual(.Gender, PR2.IR.Qual.PRON.Gender, False) Then
                        Exit Function
                    End If
                    If .Number <> PR2.IR.Qual.PRON.Number Then
                        Exit Function
                    End If
                    If .DECL.Which <> PR2.IR.Qual.PRON.DECL.Which Then
                        Exit Function
                    End If
                End With
            Case "VPAR"
                With PR1.IR.Qual.VPAR
                    If .CS <> PR2.IR.Qual.VPAR.CS Then
                        Exit Function
                    End If
                    If Not AreEqual(.Gender, PR2.IR.Qual.VPAR.Gender, False) Then
                        Exit Function
                    End If
                    If .Number <> PR2.IR.Qual.VPAR.Number Then
                        Exit Function
                    End If
                    If .DECL.Which <> PR2.IR.Qual.VPAR.DECL.Which Then
                        Exit Function
                    End If
                End With
            Case Else
                ' Any other part of speech needs the whole qualifier string to match exactly.
                If PR1.IR.Qual.StringRecord <> PR2.IR.Qual.StringRecord Then
                    Exit Function
                End If
        End Select

        DuplicatePR = True

        Exit Function
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Function

    Function AreEqual(Str1 As String,
                      Str2 As String,
                      BlankEqualsTrue As Boolean) As Boolean

        Const THIS_PROC As String = "AreEqual"
        On Error GoTo ErrorHandler

        Dim I As Integer
        Dim J As Integer
        Dim Str1List() As String = Nothing
        Dim Str2List() As String = Nothing


        AreEqual = False
        ' "X" or "C" on either side matches anything, and this check runs before exact equality or
        ' blank handling.
        If Str1 = "X" Or Str1 = "C" Then Return True
        If Str2 = "X" Or Str2 = "C" Then Return True

        If Str1 = Str2 Then Return True
        ' Without BlankEqualsTrue, "" against "M" falls through to the split, where the lists {""}
        ' and {"M"} share nothing, giving False.
        If BlankEqualsTrue = True Then
            If Str1 = "" Or Str2 = "" Then Return True
            '' blank = blank
        End If

        ' Splitting on "/" lets alternatives overlap. For example, "M/F" against "F" gives {M,F}
        ' and {F}, which share F, so the result is True.
        Str1List = Split(Str1, "/", Compare:=CompareMethod.Binary)
        Str2List = Split(Str2, "/", Compare:=CompareMethod.Binary)

        For I = 0 To UBound(Str1List)
            For J = 0 To UBound(Str2List)
                If Str1List(I) = Str2List(J) Then
                    Return True
                End If
            Next J
        Next I

        ' If no parts are shared, the False set at the start is returned.
        Exit Function
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Function
End Module
