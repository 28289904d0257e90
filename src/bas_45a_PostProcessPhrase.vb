Option Strict Off
Option Explicit On

Imports QuickLatin.bas_99_Logfile

#Region "Imports"

#End Region


Module bas_45a_PostProcessPhrase
#Region "Public Subs"
    'This routine returns either a match of a phrase or an error message
    Public Sub MatchPhrase(ByVal p_LatinWordArray() As LatinWordType,
                           ByVal CurrentWordIndex As Integer,
                           ByRef LastWordIndex As Integer,
                           ByRef ResultText As String,
                           ByRef ResultFlag As Boolean)
        Const THIS_PROC As String = "MatchPhrase"
        On Error GoTo ErrorHandler

        Dim keyPhrase As String = ""
        Dim resultPhrase As String = ""
        ResultFlag = False
        ResultText = ""
        ' With no match, LastWordIndex stays at the start word.
        LastWordIndex = CurrentWordIndex


        If p_LatinWordArray Is Nothing Then
            Exit Sub
        End If

        ' Each pass adds one more word, so the shortest phrase found in the table wins. A longer
        ' phrase that begins with it is never looked up. A start index past the end gives no
        ' match.
        For x As Integer = CurrentWordIndex To p_LatinWordArray.Length - 1
            If frmMain.QLCancelPressed() = True Then
                Exit Sub
            End If

            With p_LatinWordArray(x)
                'Don't try to match cross-boundary group words
                If .Type = LatinWordType.TOKEN_TYPE.EOS Or
                .Type = LatinWordType.TOKEN_TYPE.PUNCT Then
                    ' This also applies when the start word itself is a sentence end or
                    ' punctuation.
                    Exit Sub
                End If
            End With
            Dim latinword As String = p_LatinWordArray(x).LatinWord
            keyPhrase = TextAppend(keyPhrase, latinword)

            'safety valve -- don't want to look for super-long phrases

            If Len(keyPhrase) > 255 Then
                Exit Sub
            End If

            'Is this the phrase that the user is looking for?

            If FindPhrase(keyPhrase, resultPhrase) = True Then
                ResultText = resultPhrase
                ResultFlag = True
                LastWordIndex = x
                Exit Sub
            End If
        Next
        ResultFlag = False
Exit_Here:
        Exit Sub
ErrorHandler:
        ' The error is logged, then raised again to the caller.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(
            SavedErrno, THIS_PROC, SavedErrdesc)
        GoTo Exit_Here
    End Sub

    'Looks up the English meaning of a Latin phrase.  If not found, returns False
    Public Function FindPhrase(ByRef in_phrase As String,
                               ByRef out_phrase As String) As Boolean
        Const THIS_PROC As String = "FindPhrase"

        Dim MatchCounter As Integer
        On Error GoTo ErrorHandler
        out_phrase = ""


        ' Entry 0 is never compared. When Latin text repeats, the first matching entry wins.
        For MatchCounter = 1 To PHRASE_ARRAY_LAST


            ' Upper-casing both sides makes the match case-insensitive.
            If PHRASE_ARRAY(MatchCounter).Latin.ToUpper = in_phrase.ToUpper Then
                out_phrase = PHRASE_ARRAY(MatchCounter).English
                Return True
            End If
            'end of for
        Next
        Return False
Exit_Here:
        'Intentionally left blank
        Exit Function
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(
            SavedErrno, THIS_PROC, SavedErrdesc)
        GoTo Exit_Here
    End Function


#End Region


End Module
