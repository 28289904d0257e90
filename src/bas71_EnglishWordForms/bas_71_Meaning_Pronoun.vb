' Turns a parsed Latin pronoun into an English phrase. PronounDMeaning sends the pronoun record
' and dictionary data to AddMeaningInfoPronoun. That routine fills a PronounMeaningType with a
' case preposition and a meaning: either the raw dictionary text or a fixed English pronoun chosen
' by dictionary form, gender, number and case. AssemblePronounMeaning then joins the parts with
' single spaces. Every routine logs any runtime error under its own name and raises it again with
' the same number and description, so failures still reach the caller.
Option Explicit On

Namespace bas71_EnglishWordForms
Public Class bas_71_Meaning_Pronoun
    ''' <summary>
    ''' Holds the parts of one English rendering, which AssemblePronounMeaning joins in the order
    ''' Que_Prefix, Preposition_Prefix, Adjective_Prefix, Meaning.
    ''' </summary>
    Public Structure PronounMeaningType
        ''' <summary>
        ''' Keeps the stub exactly as passed in; Meaning starts as a copy and is replaced only by a
        ''' matching dictionary form.
        ''' </summary>
        Public RawDictionaryWord As String
        Public Que_Prefix As String
        Public Preposition_Prefix As String
        Public Adjective_Prefix As String
        Public Meaning As String 'E.g. 'teachers'
    End Structure
    Public CallCount As Integer

    ''' <summary>
    ''' Builds the record and assembles it in one step. Because Q2 is local, the ByRef writes made
    ''' by AssemblePronounMeaning stay inside this call. p_Mean_Stub becomes the raw meaning unless
    ''' a dictionary form overrides it.
    ''' </summary>
    Public Function PronounDMeaning(PRON As PRONOUN_RECORD, D_K As String, LatinWord As String, p_Mean_Stub As String,
                                    KIND_ENTRY As String, DICTFORM As String) As String
        Const THISPROC As String = "PronounDMeaning"
        On Error GoTo ErrorHandler
        Dim Q2 As PronounMeaningType = AddMeaningInfoPronoun(PRON, p_Mean_Stub, D_K, LatinWord, KIND_ENTRY, DICTFORM)
        PronounDMeaning = AssemblePronounMeaning(Q2)
        Exit Function
ErrorHandler:
        ' Saves the error number and text in the shared variables before logging, then raises
        ' again with this routine's name as the source.
        SavedErrno = Err.Number : SavedErrdesc = Err.Description
        LogMessage(THISPROC & ":" & SavedErrno & "-" & SavedErrdesc) : Err.Raise(SavedErrno, THISPROC, SavedErrdesc)
    End Function
    Public Function AddMeaningInfoPronoun(PRON As PRONOUN_RECORD, l_Meaning_In As String, D_K As String, LatinWord As String,
                                          KIND_ENTRY As String, DICTFORM As String) As PronounMeaningType
        Const THISPROC As String = "AddMeaningInfoPronoun"
        On Error GoTo ErrorHandler
        AddMeaningInfoPronoun = New PronounMeaningType
        AddMeaningInfoPronoun.RawDictionaryWord = l_Meaning_In
        ' Que_Prefix is not set here, so it stays Nothing, which joins as an empty string during
        ' assembly.
        AddMeaningInfoPronoun.Preposition_Prefix = "" : AddMeaningInfoPronoun.Adjective_Prefix = "" : AddMeaningInfoPronoun.Meaning = ""

        'Preposition_Prefix
        Select Case PRON.CS
            ' Only genitive, dative and ablative get a preposition; any other case, such as NOM or
            ' ACC, leaves it empty.
            Case "GEN"
                AddMeaningInfoPronoun.Preposition_Prefix = "of"
            Case "DAT"
                AddMeaningInfoPronoun.Preposition_Prefix = "to"
            Case "ABL"
                AddMeaningInfoPronoun.Preposition_Prefix = "by"
        End Select


        'Specicific Meanings
        AddMeaningInfoPronoun.Meaning = AddMeaningInfoPronoun.RawDictionaryWord
        ' The fixed English forms below apply only when D_K is "GEN"; for any other value the raw
        ' dictionary meaning is kept. Each test exits on its first match, so their order decides
        ' which form wins.
        If D_K <> "GEN" Then Exit Function

        If DICTFORM.StartsWith("aliqu") Then
            AddMeaningInfoPronoun.Meaning = "some"
            Exit Function
        End If
        If DICTFORM.StartsWith("ego, meus") Then
            AddMeaningInfoPronoun.Meaning = "me"
            ' For example, CS "DAT" gives "to" above and "me" here, which assemble as "to me"; NOM
            ' or VOC gives "I" instead.
            If PRON.CS = "NOM" Or PRON.CS = "VOC" Then AddMeaningInfoPronoun.Meaning = "I"
            Exit Function
        End If
        If DICTFORM.StartsWith("hic, haec, hoc") Then
            AddMeaningInfoPronoun.Meaning = "this"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "these"
            Exit Function
        End If

        If DICTFORM.StartsWith("is, ea, id") Then
            ' The second If belongs to the first If's Then clause after the colon, so "he" or
            ' "she" is chosen only for that gender. The plural line runs last and overrides
            ' gender: a plural NOM or VOC gives "they", and any other plural case gives "them".
            If PRON.GENDER = "M" Then AddMeaningInfoPronoun.Meaning = "him" : If PRON.CS = "NOM" Or PRON.CS = "VOC" Then AddMeaningInfoPronoun.Meaning = "he"
            If PRON.GENDER = "F" Then AddMeaningInfoPronoun.Meaning = "her" : If PRON.CS = "NOM" Or PRON.CS = "VOC" Then AddMeaningInfoPronoun.Meaning = "she"
            If PRON.GENDER = "N" Then AddMeaningInfoPronoun.Meaning = "it"
            If PRON.GENDER = "X" Then AddMeaningInfoPronoun.Meaning = "him/her/it"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "them" : If PRON.CS = "NOM" Or PRON.CS = "VOC" Then AddMeaningInfoPronoun.Meaning = "they"
            Exit Function
        End If

        ' Both the form and a Latin word ending in "dem" (in any letter case) are required;
        ' otherwise no later test matches and the raw meaning stays.
        If DICTFORM.StartsWith("idem, eadem, idem") And LatinWord.ToLower.EndsWith("dem") Then
            AddMeaningInfoPronoun.Meaning = "the same"
            Exit Function
        End If
        If DICTFORM.StartsWith("ille, illa, illud") Then
            AddMeaningInfoPronoun.Meaning = "that"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "those"
            Exit Function
        End If
        If DICTFORM.StartsWith("ipse, ipsa, ipsum") Then
            ' Later lines override earlier ones, so a plural gives "themselves" whatever the
            ' gender. Here X counts as neuter, unlike under is, ea, id, where it gives
            ' "him/her/it".
            If PRON.GENDER = "M" Then AddMeaningInfoPronoun.Meaning = "himself"
            If PRON.GENDER = "F" Then AddMeaningInfoPronoun.Meaning = "herself"
            If PRON.GENDER = "N" Or PRON.GENDER = "X" Then AddMeaningInfoPronoun.Meaning = "itself"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "themselves"
            Exit Function
        End If
        If DICTFORM.StartsWith("isse, issa, issum") Then
            If PRON.GENDER = "M" Then AddMeaningInfoPronoun.Meaning = "himself"
            If PRON.GENDER = "F" Then AddMeaningInfoPronoun.Meaning = "herself"
            If PRON.GENDER = "N" Or PRON.GENDER = "X" Then AddMeaningInfoPronoun.Meaning = "itself"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "themselves"
            Exit Function
        End If
        If DICTFORM.StartsWith("iste, ista, istud") Then
            AddMeaningInfoPronoun.Meaning = "that"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "those"
            Exit Function
        End If
        If DICTFORM.StartsWith("istic, istaec, istoc") Then
            ' Number makes no difference here: singular and plural both give "your".
            AddMeaningInfoPronoun.Meaning = "your"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "your"
            Exit Function
        End If
        If DICTFORM.StartsWith("nos, nostris") Then
            AddMeaningInfoPronoun.Meaning = "us" : If PRON.CS = "NOM" Or PRON.CS = "VOC" Then AddMeaningInfoPronoun.Meaning = "we"
            Exit Function
        End If
        If DICTFORM.StartsWith("olle, olla, ollud") Then
            AddMeaningInfoPronoun.Meaning = "that"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "those"
            Exit Function
        End If
        If DICTFORM.StartsWith("qui, quae, quod") Then
            AddMeaningInfoPronoun.Meaning = "which/who"
            Exit Function
        End If
        ' Either spelling of the form leads to the same gender and number choices.
        If DICTFORM.StartsWith("seipse, seipsa, seipsum") Or DICTFORM.StartsWith("semetipse, semetipsa, semetipsum") Then
            If PRON.GENDER = "M" Then AddMeaningInfoPronoun.Meaning = "he himself"
            If PRON.GENDER = "F" Then AddMeaningInfoPronoun.Meaning = "she herself"
            If PRON.GENDER = "N" Or PRON.GENDER = "X" Then AddMeaningInfoPronoun.Meaning = "it itself"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "they themselves"
            Exit Function
        End If
        If DICTFORM.StartsWith("tuuus, tui") Then
            AddMeaningInfoPronoun.Meaning = "you"
            Exit Function
        End If
        If DICTFORM.StartsWith("vos, vestris") Then
            AddMeaningInfoPronoun.Meaning = "you"
            Exit Function
        End If

        If DICTFORM.StartsWith("- , meus") Then 'Reflxive????
            AddMeaningInfoPronoun.Meaning = "myself"
            Exit Function
        End If
        If DICTFORM.StartsWith("- , sui") Then 'Reflxive????
            ' Gender "C" is handled only in this block, where it is treated like masculine.
            If PRON.GENDER = "M" Or PRON.GENDER = "C" Then AddMeaningInfoPronoun.Meaning = "himself"
            If PRON.GENDER = "F" Then AddMeaningInfoPronoun.Meaning = "herself"
            If PRON.GENDER = "N" Or PRON.GENDER = "X" Then AddMeaningInfoPronoun.Meaning = "itself"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "themselves"
            Exit Function
        End If
        If DICTFORM.StartsWith("- , tui") Then 'Reflxive????
            AddMeaningInfoPronoun.Meaning = "yourself"
            If PRON.NUMBER = "P" Then AddMeaningInfoPronoun.Meaning = "yourselves"
            Exit Function
        End If
        ' No form matched, so Meaning keeps the raw dictionary word copied earlier.
        Exit Function

ErrorHandler:
        SavedErrno = Err.Number : SavedErrdesc = Err.Description
        LogMessage(THISPROC & ":Error " & SavedErrno & " " & SavedErrdesc) : Err.Raise(SavedErrno, THISPROC, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Both parameters are ByRef: the caller's AdjectiveMeaning is left trimmed, and when it is not
    ''' blank it replaces the caller's Adjective_Prefix.
    ''' </summary>
    Public Function AssemblePronounMeaning(ByRef PronounMeaning As PronounMeaningType, Optional ByRef AdjectiveMeaning As String = "") As String
        Const THISPROC As String = "AssemblePronounMeaning"
        On Error GoTo ErrorHandler
        AdjectiveMeaning = Trim(AdjectiveMeaning)
        If AdjectiveMeaning <> "" Then PronounMeaning.Adjective_Prefix = Trim(AdjectiveMeaning)
        ' LTrim of a part plus one space yields that part followed by a space, or nothing when the
        ' part is empty, so no double spaces appear. For example, "of", no adjective and "him"
        ' give "of him".
        AssemblePronounMeaning = LTrim(PronounMeaning.Preposition_Prefix & " ")
        AssemblePronounMeaning = AssemblePronounMeaning & LTrim(PronounMeaning.Adjective_Prefix & " ")

        AssemblePronounMeaning = AssemblePronounMeaning & PronounMeaning.Meaning

        ' Added last but placed at the front, so Que_Prefix comes before the preposition.
        AssemblePronounMeaning = LTrim(PronounMeaning.Que_Prefix & " ") & AssemblePronounMeaning
        Exit Function

ErrorHandler:
        SavedErrno = Err.Number : SavedErrdesc = Err.Description
        LogMessage(THISPROC & ":Error " & SavedErrno & " " & SavedErrdesc) : Err.Raise(SavedErrno, THISPROC, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Passes all five fields, prefixed by IndentTxt, as one labelled line to DebugDump for
    ''' tracing.
    ''' </summary>
    Public Sub DumpPronounMeaning(ByRef p As PronounMeaningType, Optional ByRef IndentTxt As String = "")
        Const THISPROC As String = "DumpPronounMeaning"
        On Error GoTo ErrorHandler
        DebugDump(THISPROC, IndentTxt & "RawDictionaryWord='" & p.RawDictionaryWord &
                  "' Que_Prefix='" & p.Que_Prefix &
                  "' Preposition_Prefix='" & p.Preposition_Prefix &
                  "' Adjective_Prefix='" & p.Adjective_Prefix &
                  "' Meaning='" & p.Meaning)
        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number : SavedErrdesc = Err.Description
        LogMessage(THISPROC & ":Error " & SavedErrno & " " & SavedErrdesc) : Err.Raise(SavedErrno, THISPROC, SavedErrdesc)
    End Sub
End Class
End Namespace
