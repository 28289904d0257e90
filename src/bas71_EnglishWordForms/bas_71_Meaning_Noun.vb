' Builds a short English gloss for one noun form from its base meaning, number, case and entry
' kind. NounDMeaning passes its inputs to AddMeaningInfoNoun, which fills a NounMeaningType with a
' plural, a case preposition and an article. AssembleNounMeaning then joins those pieces into one
' phrase. NounPlural forms plurals with ordered suffix rules. Every method logs a failure through
' the shared SavedErrno and SavedErrdesc fields and raises it again, and DumpNounMeaning writes a
' structure's fields to the debug dump.
Namespace bas71_EnglishWordForms
Public Class bas_71_Meaning_Noun


    ''' <summary>
    ''' Holds the pieces of a gloss; when Plural is empty, AssembleNounMeaning uses BaseMeaning
    ''' instead.
    ''' </summary>
    Public Structure NounMeaningType
        Public BaseMeaning As String
        Public Preposition_Prefix As String
        Public Other_Prefix As String
        Public Suffix As String
        Public Plural As String
    End Structure

    ' NOUNS 
    Public Function NounDMeaning(ByVal D_K As String,
                                 ByVal p_Mean_Stub As String,
                                 ByVal KIND_ENTRY As String,
                                 ByVal Decl_Which As Integer,
                                 ByVal Decl_Var As Integer,
                                 ByVal CS As String,
                                 ByVal Number As String) As String

        ' Tags log lines and re-raised errors with the name of the failing method.
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        ' create a meaning for this noun
        On Error GoTo PROC_ERR

        Dim n As NounMeaningType

        ' The stub is passed first because AddMeaningInfoNoun takes the base meaning ahead of D_K.
        n = AddMeaningInfoNoun(p_Mean_Stub,
                               D_K,
                               KIND_ENTRY,
                               Decl_Which,
                               Decl_Var,
                               CS,
                               Number)
        Return AssembleNounMeaning(n)

PROC_EXIT:
        Exit Function

PROC_ERR:
        ' On any error, the number and description are saved, logged with the method name and
        ' raised again, so the caller gets the original error number with this method as its
        ' source.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisMethod & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisMethod, SavedErrdesc)

    End Function

    Public Function AddMeaningInfoNoun(ByVal l_base_meaning As String,
                                       ByVal D_K As String,
                                       ByVal KIND_ENTRY As String,
                                       ByVal Decl_Which As Integer,
                                       ByVal Decl_Var As Integer, ByVal CS As String,
                                       ByVal Number As String) As NounMeaningType
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo PROC_ERR

        Dim n As NounMeaningType
        ' Clears every field, and concatenation treats these cleared strings as empty, so unset
        ' pieces add no text when the phrase is assembled.
        n = Nothing 'reset

        n.BaseMeaning = l_base_meaning

        ' A plural is formed only for number "P". Entries of kind "A" reuse the base meaning
        ' unchanged, and others go through NounPlural, for example "fox" becomes "foxes".
        If Number = "P" Then
            If KIND_ENTRY = "A" Then
                n.Plural = n.BaseMeaning
            Else
                n.Plural = NounPlural(n.BaseMeaning)
            End If
        End If

        ' Any other case, such as "VOC" or one not listed, leaves the preposition empty.
        Select Case CS
            Case "GEN" 'create a prefix for the noun
                n.Preposition_Prefix = "of"
            Case "DAT"
                n.Preposition_Prefix = "to"
            Case "ABL"
                n.Preposition_Prefix = "by"
            Case "LOC"
                n.Preposition_Prefix = "at"
        End Select

        n.Other_Prefix = "the"

        ' StrComp compares binary by default, so this test passes when the first character is
        ' already upper case, is not a letter, or the meaning is empty. VB And binds tighter than
        ' Or, so the 9/9 declension pair counts as one condition. For example, "Rome" with
        ' KIND_ENTRY "N" gets no article.
        If StrComp(Left(n.BaseMeaning, 1), UCase(Left(n.BaseMeaning, 1))) = 0 Then
            If KIND_ENTRY = "A" Or
               KIND_ENTRY = "N" Or
               KIND_ENTRY = "L" Or
               KIND_ENTRY = "P" Or
               D_K = "DUMMY" Or
               Decl_Which = 9 And Decl_Var = 9 Or
               CS = "VOC" Then

                n.Other_Prefix = ""
            End If
        End If
        Return n

PROC_EXIT:
        Exit Function

PROC_ERR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisMethod & ":Error " & SavedErrno & " " & SavedErrdesc)
        Err.Raise(SavedErrno, ThisMethod, SavedErrdesc)

    End Function
    ''' <summary>
    ''' Rules are tried top to bottom and the first match returns, so their order decides irregular
    ''' forms.
    ''' </summary>
    Public Function NounPlural(ByVal baseMeaning As String) As String
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo PROC_ERR
        Dim Len_noun As Integer
        Dim C As Char

        Len_noun = Len(baseMeaning)

        If baseMeaning.Trim = "" Then : Return ""
        End If
        ' Every final "o" takes "es", for example "hero" becomes "heroes", before any later rule
        ' is tried.
        If Right(baseMeaning, 1) = "o" Then : Return baseMeaning & "es"
        End If
        ' Because And binds tighter than Or, the "ox" exclusion applies only to the "x" test. So
        ' "box" becomes "boxes", while "ox" itself falls through to the "oxen" rule.
        If Right(baseMeaning, 2) = "ch" Or
            Right(baseMeaning, 2) = "sh" Or
            Right(baseMeaning, 2) = "ss" Or
            Right(baseMeaning, 1) = "x" And
                   baseMeaning <> "ox" Then
            Return baseMeaning & "es"
        End If
        ' A vowel before "y" keeps the "y", so "boy" becomes "boys". Otherwise the "y" is
        ' replaced, so "city" becomes "cities".
        If Right(baseMeaning, 1) = "y" Then
            C = Convert.ToChar(Mid(baseMeaning, Len_noun - 1, 1))
            If isVowel(C) Then
                Return baseMeaning & "s"
            Else
                Return Mid(baseMeaning, 1, Len_noun - 1) & "ies"
            End If
        End If
        ' These tests use Right, so compounds match too. The final "f" is dropped before "ves" is
        ' added, for example "thief" becomes "thie" plus "ves", giving "thieves".
        If Right(baseMeaning, 4) = "calf" Or
                      Right(baseMeaning, 4) = "half" Or
                      Right(baseMeaning, 4) = "leaf" Or
                      Right(baseMeaning, 4) = "loaf" Or
                      Right(baseMeaning, 4) = "self" Or
                      Right(baseMeaning, 4) = "wolf" Or
                      Right(baseMeaning, 5) = "sheaf" Or
                      Right(baseMeaning, 5) = "shelf" Or
                      Right(baseMeaning, 5) = "thief" Then
            Return Mid(baseMeaning, 1, Len_noun - 1) & "ves"
        End If
        If Right(baseMeaning, 4) = "life" Or
            Right(baseMeaning, 4) = "wife" Or
            Right(baseMeaning, 5) = "knife" Then
            ' Drops the trailing "fe", so "knife" becomes "kni" plus "ves", giving "knives".
            Return Mid(baseMeaning, 1, Len_noun - 2) & "ves"
        End If
        If Right(baseMeaning, 4) = "foot" Then
            Return Mid(baseMeaning, 1, Len_noun - 4) & "feet"
        End If
        ' Checked before the "man" rule so that "roman" becomes "romans" and not "romen".
        If baseMeaning = "roman" Then : Return baseMeaning & "s"
        End If
        If Right(baseMeaning, 3) = "man" Then : Return Mid(baseMeaning, 1, Len_noun - 3) & "men"
        End If
        If Right(baseMeaning, 5) = "goose" Then : Return Mid(baseMeaning, 1, Len_noun - 5) & "geese"
        End If
        If Right(baseMeaning, 5) = "mouse" Then : Return Mid(baseMeaning, 1, Len_noun - 5) & "mice"
        End If
        If Right(baseMeaning, 5) = "louse" Then : Return Mid(baseMeaning, 1, Len_noun - 5) & "lice"
        End If
        If Right(baseMeaning, 5) = "tooth" Then : Return Mid(baseMeaning, 1, Len_noun - 5) & "teeth"
        End If
        ' Only the exact word "ox" reaches this rule, because the earlier "x" rule catches every
        ' other word ending in "x".
        If Right(baseMeaning, 2) = "ox" Then : Return Mid(baseMeaning, 1, Len_noun - 2) & "oxen"
        End If
        ' Words ending in "s", and the listed quantifiers, are returned unchanged, for example
        ' "species".
        If baseMeaning = "all" Or baseMeaning = "none" Or baseMeaning = "some" Or
           baseMeaning = "any" Or Right(baseMeaning, 1) = "s" Then

            Return baseMeaning
        Else

            Return baseMeaning & "s"
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisMethod & ":Error " & SavedErrno & " " & SavedErrdesc)
        Err.Raise(SavedErrno, ThisMethod, SavedErrdesc)

    End Function

    Private Function AssembleNounMeaning(ByRef NounMeaning As NounMeaningType) As String
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo PROC_ERR

        Dim p As String

        ' Each piece gets a trailing space, and LTrim removes that space when the piece is empty.
        ' For example "of", "the" and "wolves" give "of the wolves " before the final Trim.
        p = LTrim(NounMeaning.Preposition_Prefix & " ")
        ' The article is skipped for "all", so the result reads "of all" and not "of the all".
        If NounMeaning.BaseMeaning <> "all" Then p = p & LTrim(NounMeaning.Other_Prefix & " ")
        If NounMeaning.Plural = "" Then
            p = p & NounMeaning.BaseMeaning
        Else
            p = p & NounMeaning.Plural
        End If
        p = p & LTrim(NounMeaning.Suffix & " ")
        p = Trim(p)
        ' When every piece is empty or blank, the result is "..." followed by the base meaning.
        If p = "" Then p = "..." & NounMeaning.BaseMeaning
        Return p

PROC_EXIT:
        Exit Function

PROC_ERR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisMethod & ":Error " & CStr(SavedErrno) & " " & SavedErrdesc)
        Err.Raise(SavedErrno, ThisMethod, SavedErrdesc)

    End Function

    Public Sub DumpNounMeaning(ByRef n As NounMeaningType,
                                      Optional ByRef IndentTxt As String = "")
        Dim ThisMethod As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo PROC_ERR

        ' Writes all fields on one line behind IndentTxt, with the base meaning labelled "Stem".
        DebugDump(ThisMethod, IndentTxt &
                      "Stem='" & n.BaseMeaning &
                      "' Preposition_Prefix='" & n.Preposition_Prefix &
                      "' Other_Prefix='" & n.Other_Prefix &
                      "' Plural='" & n.Plural &
                      "' Suffix='" & n.Suffix)

PROC_EXIT:
        Exit Sub

PROC_ERR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisMethod & ":Error " & CStr(SavedErrno) & " " & SavedErrdesc)
        Err.Raise(SavedErrno, ThisMethod, SavedErrdesc)

    End Sub


End Class
End Namespace
