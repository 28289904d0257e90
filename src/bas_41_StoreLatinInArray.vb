Public Module bas_41_StoreLatinInArray

    ''' <summary>
    ''' Returns the tokens in slots 1 to N with Rownum equal to the slot; slot 0 is always left
    ''' Nothing. Empty or all-space text gives a one-slot array holding Nothing.
    ''' </summary>
    Public Function SplitLatinIntoWords(ByRef sLatinBoxText As String) As LatinWordType()
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Renamed


        Dim i As Integer 'Loop counter
        Dim NumFound As Integer 'index of last token found
        Dim TokenArray() As LatinWordType
        Dim ReturnArray() As LatinWordType
        Dim NewNumSlots As Integer

        TokenArray = Nothing
        NumFound = 0
        i = 0
        NewNumSlots = 0
        ReDim ReturnArray(1)

        NumFound = Tokenize04(sLatinBoxText, TokenArray, " ")

        ' Tokens are shifted up one slot. For "Gallia est." Tokenize04 returns 2, so the array is
        ' 0 to 3 and rows 1 to 3 hold "Gallia", "est" and ".".
        NewNumSlots = NumFound + 1
        ReDim ReturnArray(NewNumSlots)
        For i = 0 To NumFound
            ' New objects are built, so the returned entries do not share instances with
            ' TokenArray.
            ReturnArray(i + 1) = New LatinWordType
            ReturnArray(i + 1).LatinWord = TokenArray(i).LatinWord
            ReturnArray(i + 1).Rownum = i + 1
            ReturnArray(i + 1).Type = TokenArray(i).Type
        Next

        SplitLatinIntoWords = ReturnArray
        Exit Function

' The error is logged, then raised again with the same number, so the caller still sees it.
Err_Renamed:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call LogMessage(THIS_PROC & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Function

    ''' <summary>
    ''' Returns -1 and leaves ResultTokens as Nothing when no token is found. Otherwise the upper
    ''' bound of ResultTokens equals the value returned.
    ''' </summary>
    Private Function Tokenize04(ByRef Expression As String, ByRef ResultTokens() As LatinWordType, ByRef Delimiters As String, Optional ByRef IncludeEmpty As Boolean = False) As Integer
        'PURPOSE: Tokenize an expression using the specified set of delimiters.
        '         Similar to split().
        'PARAMS:
        '   [IN]
        '       Expression - The expression to tokenize.
        '       Delimiters - The set of delimiter characters.
        '       IncludeEmpty - If false, empty hence contiguous delimiters are treated as one (default).
        '   [IN, OUT]
        '       ResultTokens[] - CAUTION, passed array will be resized as necessary.
        'RETURNS:
        '       The index of the last token.

        '####################################################################
        ' CONSTANTS
        '####################################################################
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Renamed

        '####################################################################
        ' VARIABLES
        '####################################################################
        Dim i As Object
        Dim j As Object
        Dim k As Integer
        ' Start of the pending token. It begins at 0, the default.
        Dim LastPos As Integer

        Dim iDelimList() As Integer
        Dim iExprList() As Object
        Dim sChar As String
        Dim Count As Integer
        Dim bNewToken As Boolean
        Dim ExpressionLen As Integer
        Dim DelimLen As Integer

        'All vars are locals no need to initialise
        iDelimList = Nothing
        Count = 0
        ExpressionLen = Len(Expression)
        DelimLen = Len(Delimiters)

        'Store expression and delimiters as int array to avoid multiple
        'conversion from string to integer
        ReDim iExprList(Len(Expression))
        ' There is one more slot than characters, and the last one stays Nothing. This lets the
        ' final step read iExprList(LastPos) when the text ends in a delimiter and IncludeEmpty is
        ' set.
        For k = 0 To (UBound(iExprList) - 1)
            sChar = Mid(Expression, k + 1, 1)
            iExprList(k) = AscW(sChar)
        Next k
        ReDim iDelimList(Len(Delimiters))
        ' The spare last slot stays 0. The loop bound below stops one short, so code 0 is never
        ' taken as a delimiter.
        For k = 0 To (UBound(iDelimList) - 1)
            sChar = Mid(Delimiters, k + 1, 1)
            iDelimList(k) = AscW(sChar)
        Next k

        'Size result string as numbers of chars in expression
        If IncludeEmpty Then
            ReDim Preserve ResultTokens(ExpressionLen)
        Else
            ' Not half: letters and punctuation can alternate, as in "a,b.", one token a char.
            ReDim Preserve ResultTokens(ExpressionLen)
        End If

        'Index 0 based
        DelimLen = DelimLen - 1

        'For all chars in expression
        For i = 0 To ExpressionLen - 1

            'For all delimiters
            For j = 0 To DelimLen
                ' Case order matters. The delimiter test comes first. Letters and digits must come
                ' before the last Case, whose ranges also cover digits and the extra letter codes
                ' above 122.
                Select Case iExprList(i)
                    Case iDelimList(j)
                        'Delimiter: save the pending token, if any
                        If i > LastPos Then
                            'there is a char since last delim, save it
                            ResultTokens(Count) = New LatinWordType(Mid(Expression, LastPos + 1, i - LastPos))

                            'And determine its type
                            ResultTokens(Count).Type = getWordType(iExprList(LastPos))
                            Count = Count + 1
                        Else
                            'Return empty elements if requested.
                            If IncludeEmpty Then
                                ResultTokens(Count) = New LatinWordType(DirectCast(Nothing, String))
                                Count = Count + 1
                            End If
                        End If

                        ' The token starts after the delimiter, so the delimiter itself is never
                        ' kept.
                        LastPos = i + 1

                        ' Once a delimiter matches, no other delimiter is tested for this char.
                        Exit For

                    Case 65 To 90, 97 To 122, 194, 202, 206, 212, 219, 226, 234, 238, 244, 251
                        'Letter: a new token starts if the previous char was not a letter
                        If i > 0 Then
                            ' The previous char is neither an ASCII letter nor one of the extra
                            ' letter codes, so the pending token ends here.
                            If iExprList(i - 1) < 65 _
                             Or (iExprList(i - 1) > 90 And iExprList(i - 1) < 97) _
                             Or (iExprList(i - 1) > 122 _
                              And iExprList(i - 1) <> 194 _
                              And iExprList(i - 1) <> 202 _
                              And iExprList(i - 1) <> 206 _
                              And iExprList(i - 1) <> 212 _
                              And iExprList(i - 1) <> 219 _
                              And iExprList(i - 1) <> 226 _
                              And iExprList(i - 1) <> 234 _
                              And iExprList(i - 1) <> 238 _
                              And iExprList(i - 1) <> 244 _
                              And iExprList(i - 1) <> 251) Then
                                If i > LastPos Then
                                    ResultTokens(Count) = New LatinWordType(Mid(Expression, LastPos + 1, i - LastPos))
                                    ResultTokens(Count).Type = getWordType(iExprList(LastPos))
                                    Count = Count + 1
                                Else
                                    If IncludeEmpty Then
                                        ResultTokens(Count) = New LatinWordType(DirectCast(Nothing, String))
                                        Count = Count + 1
                                    End If
                                End If
                                ' The letter itself starts the new token.
                                LastPos = i
                            End If
                        End If

                    Case 48 To 57
                        'Digit: a new token starts if the previous char was not a digit
                        If i > 0 Then
                            If iExprList(i - 1) < 48 Or iExprList(i - 1) > 57 Then
                                If i > LastPos Then
                                    ResultTokens(Count) = New LatinWordType(Mid(Expression, LastPos + 1, i - LastPos))
                                    ResultTokens(Count).Type = getWordType(iExprList(LastPos))
                                    Count = Count + 1
                                Else
                                    If IncludeEmpty Then
                                        ResultTokens(Count) = New LatinWordType(DirectCast(Nothing, String))
                                        Count = Count + 1
                                    End If
                                End If
                                LastPos = i
                            End If
                        End If

                    Case 0 To 63, 91 To 96, 123 To 255
                        'Punctuation: a new token starts after a letter or at the start
                        bNewToken = False
                        If i > 0 Then
                            ' Only ASCII letters (and code 64) end a token here. Punctuation after
                            ' a digit, an extra letter code or other punctuation joins that token,
                            ' so "..." stays one token.
                            If (iExprList(i - 1) > 63 And iExprList(i - 1) < 91) _
                             Or (iExprList(i - 1) > 96 And iExprList(i - 1) < 123) Then
                                bNewToken = True
                            End If
                        End If
                        ' At the start LastPos is 0, so nothing is saved unless IncludeEmpty adds
                        ' an empty token.
                        If i = 0 Then
                            bNewToken = True
                        End If
                        If bNewToken Then
                            If i > LastPos Then
                                ResultTokens(Count) = New LatinWordType(Mid(Expression, LastPos + 1, i - LastPos))
                                ResultTokens(Count).Type = getWordType(iExprList(LastPos))
                                Count = Count + 1
                            Else
                                If IncludeEmpty Then
                                    ResultTokens(Count) = New LatinWordType(DirectCast(Nothing, String))
                                    Count = Count + 1
                                End If
                            End If
                            LastPos = i
                        End If
                End Select
            Next j

        Next i

        'Add the last item, if there is text beyond the last delimiter
        If i > LastPos Or IncludeEmpty Then
            ResultTokens(Count) = New LatinWordType(Mid(Expression, LastPos + 1))
            ResultTokens(Count).Type = getWordType(iExprList(LastPos))
            Count = Count + 1
        End If

        'If no tokens found, return no array
        If Count = 0 Then
            Erase ResultTokens
        Else
            ' Trims the slots not used by the estimate.
            ReDim Preserve ResultTokens(Count - 1)
        End If

        'Function returns index of last item
        'Count has already been incremented past last item so -1
        Tokenize04 = Count - 1

        Exit Function


Err_Renamed:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call LogMessage(THIS_PROC & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Function

    Private Function getWordType(ByRef B As Integer) As LatinWordType.TOKEN_TYPE
        'Purpose: Return the type of a token from its first char B

        '####################################################################
        ' CONSTANTS
        '####################################################################
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo Err_Renamed

        ' The type comes from the first char only. A token starting with one of the extra letter
        ' codes that Tokenize04 accepts falls to PUNCT.
        Select Case B
            Case 65 To 90, 97 To 122
                getWordType = LatinWordType.TOKEN_TYPE.WORD
            Case 48 To 57
                getWordType = LatinWordType.TOKEN_TYPE.NUMBER
            ' ";" counts as a sentence end, like ".", "!" and "?".
            Case 46, 33, 63, 59 '46 = "." 33="!" 63="?" 59=";"
                getWordType = LatinWordType.TOKEN_TYPE.EOS
            Case Else
                getWordType = LatinWordType.TOKEN_TYPE.PUNCT
        End Select

        Exit Function

Err_Renamed:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        Call LogMessage(THIS_PROC & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Function


End Module
