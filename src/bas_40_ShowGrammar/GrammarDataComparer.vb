Namespace bas_40_ShowGrammar

''' <summary>
''' Orders the grammar lines of one group. Identical display lines compare as equal; all other pairs
''' get -1 or 1, never 0.
''' </summary>
Public Class GrammarDataComparer : Implements IComparer(Of GrammarData)

    Public Const NO_SWAP As Integer = -1
    Public Const SAME As Integer = 0
    Public Const DO_SWAP As Integer = 1

    Public Function Compare(ByVal [one] As GrammarData, ByVal other As GrammarData) As Integer Implements IComparer(Of GrammarData).Compare

        ' This is checked before PART, so two identical lines compare as equal even when PART is
        ' empty.
        If one.displayGrammarLine = other.displayGrammarLine Then Return SAME

        If one.PR.IR.Qual.PART Is Nothing OrElse one.PR.IR.Qual.PART = "" Then Throw New ShowGrammarException("Programming error - GrammarData.PR.IR.QUAL.PART must be set")

        ' A nominative participle line goes before a verb line whose stem starts with "PPL+", in
        ' either argument order. The supine checks below do the same for "SUPINE +" stems.
        If one.PR.IR.Qual.PART = "VPAR" AndAlso one.PR.IR.Qual.VPAR.CS = "NOM" AndAlso other.PR.IR.Qual.PART = "V" AndAlso other.PR.Stem.StartsWith("PPL+") Then Return NO_SWAP
        If other.PR.IR.Qual.PART = "VPAR" AndAlso other.PR.IR.Qual.VPAR.CS = "NOM" AndAlso one.PR.IR.Qual.PART = "V" AndAlso one.PR.Stem.StartsWith("PPL+") Then Return DO_SWAP

        If one.PR.IR.Qual.PART = "SUPINE" AndAlso one.PR.IR.Qual.SUPINE.CS = "ACC" AndAlso other.PR.IR.Qual.PART = "V" AndAlso other.PR.Stem.StartsWith("SUPINE +") Then Return NO_SWAP
        If other.PR.IR.Qual.PART = "SUPINE" AndAlso other.PR.IR.Qual.SUPINE.CS = "ACC" AndAlso one.PR.IR.Qual.PART = "V" AndAlso one.PR.Stem.StartsWith("SUPINE +") Then Return DO_SWAP

        '---------------------------------------------------------------------------
        ' Order of precedence will be :
        ' number, case, gender
        '        The sort order for case is then:
        'nominative
        'vocative
        'accusative
        'genitive
        'dative
        'ablative
        'locative
        '(There are no ADJ's in the locative, but there are some in the vocative)
        '
        'The sort order for number is : SINGULAR, PLURAL
        '---------------------------------------------------------------------------

        Select Case one.PR.IR.Qual.PART.Trim()

            Case "N", "ADJ", "VPAR", "PRON"

                Dim two As String = one.getDisplayGrammarLinePartAndDecl()
                Dim other2 As String = other.getDisplayGrammarLinePartAndDecl()
                Dim partOfSpeech As String = one.getDisplayGrammarLinePart()
                ' Case and gender ordering applies only when both lines share part-and-declension
                ' text and the displayed part equals PART. Any other pair falls back to plain text
                ' order of the display line.
                Dim lines As Boolean = (two = other2) And (partOfSpeech = one.PR.IR.Qual.PART)

                If lines Then

                    ' Example: NOM singular gives 1 and ACC plural gives 13. So every singular (1
                    ' to 7) sorts ahead of every plural (11 to 17).
                    Dim n1 As Integer = GetSortOrderForCases(one.getDisplayGrammarLineNounCase(), one.getDisplayGrammarLineNounNumber())
                    Dim n2 As Integer = GetSortOrderForCases(other.getDisplayGrammarLineNounCase(), other.getDisplayGrammarLineNounNumber())

                    If n1 < n2 Then
                        Return NO_SWAP
                    ElseIf n1 = n2 Then
                        ' Within the same case and number, genders sort M, F, N, C, X. An unlisted
                        ' gender scores 0 and comes first. The same gender falls back to the text
                        ' order of the display line.
                        Dim g1 As Integer = GetSortOrderForGender(one.getDisplayGrammarLineNounGender())
                        Dim g2 As Integer = GetSortOrderForGender(other.getDisplayGrammarLineNounGender())
                        If g1 < g2 OrElse (g1 = g2 AndAlso one.displayGrammarLine < other.displayGrammarLine) Then
                            Return NO_SWAP
                        Else
                            Return DO_SWAP
                        End If
                    Else
                        Return DO_SWAP
                    End If
                Else
                    If one.displayGrammarLine < other.displayGrammarLine Then Return NO_SWAP
                    Return DO_SWAP
                End If

            Case "V"

            Case Else

        End Select

        ' "V" and every other part of speech are ordered by display line text only.
        If one.displayGrammarLine < other.displayGrammarLine Then Return NO_SWAP

        Return DO_SWAP

    End Function

    ' ============================================================================
    ' Inputs:  Noun Case : Nominative, Vocative, Accusative, Genitive, Dative,
    '                      Ablative, Locative
    '          Number   : Singular or Plural
    ' Output:  A sort order number to allow correct sort order for case and number
    '          combinations.
    ' ============================================================================
    Function GetSortOrderForCases(ByRef NounCase As String, ByRef Number As String) As Integer

        ' Only "P" counts as plural; any other number value is treated as singular.
        Dim RetVal As Integer = 0
        If Number = "P" Then RetVal = 10

        ' A case not listed returns 0 even for a plural, since RetVal is never added. It therefore
        ' sorts ahead of NOM singular.
        Select Case NounCase

            Case "NOM"
                GetSortOrderForCases = 1 + RetVal
            Case "VOC"
                GetSortOrderForCases = 2 + RetVal
            Case "ACC"
                GetSortOrderForCases = 3 + RetVal
            Case "GEN"
                GetSortOrderForCases = 4 + RetVal
            Case "DAT"
                GetSortOrderForCases = 5 + RetVal
            Case "ABL"
                GetSortOrderForCases = 6 + RetVal
            Case "LOC"
                GetSortOrderForCases = 7 + RetVal

        End Select

    End Function

    ' ====================================================
    ' Purpose: Returns a sort number to enable correct sort
    '          order for gender within same case/number.
    ' ====================================================
    Function GetSortOrderForGender(ByRef Gender As String) As Integer

        ' An unlisted or empty gender keeps 0 and sorts ahead of M.
        GetSortOrderForGender = 0
        Select Case Gender
            Case "M"
                GetSortOrderForGender = 1
            Case "F"
                GetSortOrderForGender = 2
            Case "N"
                GetSortOrderForGender = 3
            Case "C"
                GetSortOrderForGender = 4
            Case "X"
                GetSortOrderForGender = 5
        End Select

    End Function

End Class

End Namespace
