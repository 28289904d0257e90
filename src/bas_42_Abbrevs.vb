' Scans the token array for abbreviations and narrows the parse records of the word before a dot.
' When a word "M" is followed by "'.", the M's records are cut down to the "Manius" abbreviation
' nouns. When a "." is already typed EOS and its Rownum is above 1, AbbreviationFound checks the
' preceding word, and if it has an abbreviation noun its records are cut down to the non-"Manius"
' ones. In both cases the dot is retyped PUNCT, so it no longer ends a sentence. ForceAbbreviation
' rewrites the caller's parse array through ByRef.
Imports System.Runtime.CompilerServices

Public Module bas_42_Abbrevs

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub ProcessSomeAbbrevs()

        ' The name is captured once so the handler can prefix the log line and the re-raised
        ' error's source with it.
        Dim sMethod_FQN As String = System.Reflection.MethodBase.GetCurrentMethod().Name

On Error GoTo error_handler

        ' Starts at 2 so jj - 1 is at least 1; slot 0 is never read, matching the 1-based parse
        ' arrays used below.
        For jj = 2 To bas_40_LatinWordArray_Types.LatinWordArray.Length - 1
            ' 1. If M . then set WORD to be Abbreviation
            If bas_40_LatinWordArray_Types.LatinWordArray(jj - 1).LatinWord = "M" And _
               bas_40_LatinWordArray_Types.LatinWordArray(jj).LatinWord = "'." Then

                ' We have a manus
                ForceAbbreviation(bas_40_LatinWordArray_Types.LatinWordArray(jj - 1).WordParseArray, True)
                bas_40_LatinWordArray_Types.LatinWordArray(jj).Type = LatinWordType.TOKEN_TYPE.PUNCT


                ' 2. If . and isEOS . then confirm WORD is Abbreviation
            ElseIf bas_40_LatinWordArray_Types.LatinWordArray(jj).LatinWord = "." And _
               bas_40_LatinWordArray_Types.LatinWordArray(jj).Type = LatinWordType.TOKEN_TYPE.EOS And _
               bas_40_LatinWordArray_Types.LatinWordArray(jj).Rownum > 1 Then
                If AbbreviationFound(bas_40_LatinWordArray_Types.LatinWordArray(jj - 1).WordParseArray) Then
                    ForceAbbreviation(bas_40_LatinWordArray_Types.LatinWordArray(jj - 1).WordParseArray, False)
                    bas_40_LatinWordArray_Types.LatinWordArray(jj).Type = LatinWordType.TOKEN_TYPE.PUNCT
                End If
            End If
        Next


        Exit Sub

error_handler:
        ' The error is logged and then raised again with the same number and description, so the
        ' caller still sees the failure.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(sMethod_FQN & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, sMethod_FQN, SavedErrdesc)

    End Sub

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Function AbbreviationFound(ByRef WordParseArray() As PARSE_RECORD) As Boolean

        Dim sMethod_FQN As String = System.Reflection.MethodBase.GetCurrentMethod().Name

On Error GoTo error_handler

        ' A Nothing array leaves the function with the Boolean default, False.
        If WordParseArray Is Nothing Then
            Exit Function
        End If

        For oj = 1 To WordParseArray.Length - 1
            ' Slot 0 is skipped, and a record marked deleted (DelInd "D") never counts.
            If WordParseArray(oj).IR.Qual.PART = "N" And Not (WordParseArray(oj).DelInd = "D") Then ' We have an PARSE Noun
                ' Declension Which 9 with Var 8 is the pattern this module treats as an
                ' abbreviation; the first matching record returns True.
                If WordParseArray(oj).IR.Qual.NOUN.DECL.Which = 9 And WordParseArray(oj).IR.Qual.NOUN.DECL.Var = 8 Then
                    Return True
                End If	' We have found an Abbreviation
            End If
        Next

        Return False

error_handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(sMethod_FQN & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, sMethod_FQN, SavedErrdesc)

    End Function

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub ForceAbbreviation(ByRef WordParseArray() As PARSE_RECORD, Optional isManius As Boolean = False)

        Dim sMethod_FQN As String = System.Reflection.MethodBase.GetCurrentMethod().Name

On Error GoTo error_handler

        ' Keep only the abbreviation Nouns
        If (WordParseArray Is Nothing OrElse WordParseArray.Count = 0) Then Exit Sub


        Dim NewWordParseArray() As PARSE_RECORD = Nothing
        Dim NewWordCount As Integer = 0
        ' DelInd is not checked here, so a record's deleted mark does not affect whether it is
        ' kept.
        For oj = 1 To WordParseArray.Length - 1
            If WordParseArray(oj).IR.Qual.PART = "N" Then
                If WordParseArray(oj).IR.Qual.NOUN.DECL.Which = 9 And WordParseArray(oj).IR.Qual.NOUN.DECL.Var = 8 Then
                    ' With isManius True, only records whose ShowGrammar_Meaning starts with
                    ' "Manius" are kept; with False, exactly those records are dropped.
                    If isManius AndAlso Not WordParseArray(oj).ShowGrammar_Meaning.StartsWith("Manius") Then
                        ' We cannot be "Manius"
                    ElseIf Not isManius AndAlso WordParseArray(oj).ShowGrammar_Meaning.StartsWith("Manius") Then
                        ' Skip if we are "Manius"
                    Else
                        NewWordCount += 1
                        ' The array grows by one for each kept record, so the result stays 1-based
                        ' with slot 0 at its default; for example, three kept records give indexes
                        ' 1 to 3 in an array of length 4.
                        ReDim Preserve NewWordParseArray(NewWordCount)
                        NewWordParseArray(NewWordCount) = WordParseArray(oj)
                    End If
                End If
            End If
        Next

        ' If nothing qualified, NewWordParseArray is still Nothing, and that Nothing replaces the
        ' caller's array.
        WordParseArray = NewWordParseArray

        Exit Sub

error_handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(sMethod_FQN & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, sMethod_FQN, SavedErrdesc)

    End Sub

End Module
