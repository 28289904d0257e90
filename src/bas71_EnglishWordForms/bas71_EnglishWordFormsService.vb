' Turns a base English meaning into the English form that fits a parsed Latin word's grammar.
' getDisplayMeaning reads the part of speech from the parse record. It then passes the meaning and
' the matching qualifiers to a verb, noun or pronoun service field, or to AdjectiveDMeaning or
' AdverbDMeaning, or builds the text inline for prepositions and supines. The four service fields
' are created once per instance and shared by every call. Each method logs its start and end; on a
' runtime error it logs the number and description and raises the error again, with the method
' name as source.
Imports log4net


Namespace bas71_EnglishWordForms
Public Class bas71_EnglishWordFormsService
    Dim nounMeaningService As New bas_71_Meaning_Noun
    Dim pronounMeaningService As New bas_71_Meaning_Pronoun
    Dim verbMeaningService As New bas_71_Meaning_Verb
    Dim adjectiveInflectionService As New AdjectivestVB.AdjectiveInflector(True)

    Public Function getDisplayMeaning(ByVal p_meanBase As String, ByRef PR As PARSE_RECORD, ByVal KIND_ENTRY As String, ByVal Decl_Which As Integer, ByVal Decl_Var As Integer, ByVal DICTFORM As String) As String

        Dim PART As String
        Dim D_dispMnvbs As String

        Const PROCNAME As String = "getDisplayMeaning"

        LoggerMethodStart(PROCNAME)

        'Start Error Handling
        On Error GoTo ErrorHandler

        ' The part code is trimmed so padded codes still match the Case labels. Any code not
        ' listed falls to Case Else and returns the base meaning unchanged.
        PART = Trim(PR.IR.Qual.PART)
        Select Case PART

            Case "V"

                D_dispMnvbs = verbMeaningService.verbDdisplayMeaning(PR.IR.Qual.VERB.TVM, PR.IR.Qual.VERB.NUMBER, PR.IR.Qual.VERB.PERSON, PR.KIND, p_meanBase, PR.isPeriphrasticVerb)
            Case "VPAR"

                ' Participles use the verb path but have no person or number, so fixed "X" and "0"
                ' are passed in their place.
                D_dispMnvbs = verbMeaningService.verbDdisplayMeaning(PR.IR.Qual.VPAR.TVM, "X", "0", PR.KIND, p_meanBase, PR.isPeriphrasticVerb)

            Case "N"

                D_dispMnvbs = nounMeaningService.NounDMeaning(PR.D_K, p_meanBase, KIND_ENTRY, Decl_Which, Decl_Var, PR.IR.Qual.NOUN.CS, PR.IR.Qual.NOUN.NUMBER)


            Case "ADJ"


                D_dispMnvbs = AdjectiveDMeaning(PR.IR.Qual.ADJ.CO, p_meanBase)


            Case "ADV"


                D_dispMnvbs = AdverbDMeaning(PR.IR.Qual.ADV.CO, p_meanBase)

            Case "PRON"

                D_dispMnvbs = pronounMeaningService.PronounDMeaning(PR.IR.Qual.PRON, PR.D_K, PR.LatinWord, p_meanBase, KIND_ENTRY, DICTFORM)

            Case "PREP"


                ' No space is put before the bracket, so base "in" with object "ABL" gives
                ' "in(takes ABL)".
                D_dispMnvbs = p_meanBase & "(takes " & PR.IR.Qual.PREP.OBJ & ")"


            Case "SUPINE"


                ' A supine is shown as an English infinitive, so "see" becomes "to see".
                D_dispMnvbs = "to " & p_meanBase


            Case Else


                D_dispMnvbs = p_meanBase

        End Select

        getDisplayMeaning = D_dispMnvbs
        LoggerMethodEnd(PROCNAME)
        ' Exit Function keeps the normal path from running into the handler below.
        Exit Function

        'Error Handling
ErrorHandler:
        ' SavedErrno and SavedErrdesc are not declared in this method, so they are shared outside
        ' it and still hold the last error after it is re-raised.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":Error " & SavedErrno & " " & SavedErrdesc)
        ' Re-raising passes the failure to the caller instead of returning an empty meaning.
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc)
        Exit Function

    End Function
    Public Function AdjectiveDMeaning(ByVal CO As String, ByVal p_meanBase As String) As String
        'Context: Here there is  no number in MeanBase. we need one, so add "ive".
        '	There could be complications later with only one dictform entry per word
        '	even though it can have more than one meaning.


        Const PROCNAME As String = "AdjectiveDMeaning"

        LoggerMethodStart(PROCNAME)

        Dim pieces() As String
        Dim D_dispMngs As String = ""

        'Start Error Handling
        On Error GoTo ErrorHandler

        ' The inflections come back as one string split on "|". Piece 0 is used for the positive,
        ' 1 for the comparative and 2 for the superlative, so "x|y|z" with CO "COMP" gives "y". If
        ' fewer pieces come back, the index error goes to the handler and is re-raised.
        Dim adjectiveInflections = adjectiveInflectionService.GetAdjectiveInflections(p_meanBase)
        pieces = adjectiveInflections.Split("|"c)

        Select Case CO

            Case "COMP"

                D_dispMngs = pieces(1)

            Case "SUPER"

                D_dispMngs = pieces(2)

            ' Any CO other than COMP or SUPER, including an empty one, gets the positive form.
            Case Else '"POS" '"POS" has no display

                D_dispMngs = pieces(0)

        End Select

        AdjectiveDMeaning = D_dispMngs
        LoggerMethodEnd(PROCNAME)
        Exit Function

        'Error Handling
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":Error " & SavedErrno & " " & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc)
        Exit Function

    End Function

    Public Function AdverbDMeaning(ByVal CO As String, ByVal p_meanBase As String) As String



        'Later we may decide to capitalize all adjectives, but lower case adverbs. This is why we have two separate 
        '	functions.
        'Since adjectives are all stored with no endings, they are treated by default as if regular. If irregular
        'they have a change.
        'Also we have to do well, better, best and badly, worse, worst
        'Since we can't just change best to bestly, or wellly.

        Const PROCNAME As String = "AdverbDMeaning"

        LoggerMethodStart(PROCNAME)

        Dim D_dispMngs As String

        'Start Error Handling
        On Error GoTo ErrorHandler


        ' Matching is exact and case-sensitive, so "Well" takes the regular path. A Nothing
        ' meaning also matches the empty case, since VB compares Nothing equal to "".
        Select Case p_meanBase
            Case ""
                AdverbDMeaning = ""


            ' These irregular adverbs can't be built by adding endings, so each comparison level
            ' is spelled out.
            Case "well"
                Select Case CO
                    Case "COMP"
                        AdverbDMeaning = "better"
                    Case "SUPER"
                        AdverbDMeaning = "best"
                    Case Else
                        AdverbDMeaning = p_meanBase
                End Select
            Case "badly"
                Select Case CO
                    Case "COMP"
                        AdverbDMeaning = "worse"
                    Case "SUPER"
                        AdverbDMeaning = "worst"
                    Case Else
                        AdverbDMeaning = p_meanBase

                End Select
            Case "far"
                Select Case CO
                    Case "COMP"
                        AdverbDMeaning = "further"
                    Case "SUPER"
                        AdverbDMeaning = "furthest"
                    Case Else
                        AdverbDMeaning = p_meanBase

                End Select
            Case "little"
                Select Case CO
                    Case "COMP"
                        AdverbDMeaning = "less"
                    Case "SUPER"
                        AdverbDMeaning = "least"
                    Case Else
                        AdverbDMeaning = p_meanBase

                End Select

            Case Else
                ' Adverbs ending in "ly" take "more" or "most" instead of endings, so "quickly"
                ' becomes "more quickly" and "most quickly".
                If p_meanBase.EndsWith("ly") Then 'don't add ly and er to ly

                    Select Case CO
                        Case "COMP"
                            AdverbDMeaning = "more " & p_meanBase
                        Case "SUPER"
                            AdverbDMeaning = "most " & p_meanBase
                        Case Else
                            AdverbDMeaning = p_meanBase

                    End Select

                Else

                    D_dispMngs = p_meanBase
                    ' A final "e" is dropped before the ending is added, so "late" gives "later"
                    ' and "latest", while "fast" gives "faster".
                    If D_dispMngs.EndsWith("e") Then
                        D_dispMngs = Left(D_dispMngs, Len(D_dispMngs) - 1)
                    End If

                    Select Case CO
                        Case "COMP"
                            AdverbDMeaning = D_dispMngs & "er"
                        Case "SUPER"
                            AdverbDMeaning = D_dispMngs & "est"
                        Case Else
                            ' The positive returns the original meaning, not the trimmed copy, so
                            ' "late" stays "late".
                            AdverbDMeaning = p_meanBase

                    End Select
                End If

        End Select

        LoggerMethodEnd(PROCNAME)
        Exit Function

        'Error Handling
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(PROCNAME & ":Error " & SavedErrno & " " & SavedErrdesc)
        Err.Raise(SavedErrno, PROCNAME, SavedErrdesc)
        Exit Function


    End Function


End Class
End Namespace
