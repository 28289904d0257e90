''' <summary>
''' The last pass for a word nothing else parsed: takes a prefix of the addons off the front and
''' applies the syncope rules of bas_76_Syncopation to the rest, e.g. "inamasti" = in + amavisti.
''' </summary>
Public Class bas_76_Prefix_Syncope
    Private syncopationService As bas_76_Syncopation = New bas_76_Syncopation()

    Public Sub Prefix_Syncope(ByVal LatinWord As String, ByRef WordParseArray() As PARSE_RECORD, ByRef WordParseArray_LAST As Integer)
        Dim strErrSource As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo ErrorHandler

        ' Syncope rules apply only while syncopation is switched on in the options.
        If GlobalSyncopationOn <> 1 Then Exit Sub
        Dim word As String = normaliseWord(LatinWord)
        ' The first prefix in file order whose remainder parses wins.
        For prefixIndex As Integer = 1 To NUMBER_OF_PREFIXES
            Dim rest As String = Subtract_Prefix(word, PREFIXES(prefixIndex).PREFIX, PREFIXES(prefixIndex).CONNECT)
            If rest = word Then Continue For

            Dim workingArray() As PARSE_RECORD = Nothing
            Dim workingArray_LAST As Integer = 0
            syncopationService.Syncopation(rest, workingArray, workingArray_LAST)
            If workingArray_LAST = 0 Then Continue For

            DebugDump(strErrSource, "Prefix '" & PREFIXES(prefixIndex).PREFIX & "' + syncope for " & LatinWord)
            WordParseArray_LAST += 1
            ReDim Preserve WordParseArray(WordParseArray_LAST)
            WordParseArray(WordParseArray_LAST) = New PARSE_RECORD(PREFIXES(prefixIndex).PREFIX, PREFIXES(prefixIndex).MNPC)
            For p As Integer = 1 To workingArray_LAST
                WordParseArray_LAST += 1
                ReDim Preserve WordParseArray(WordParseArray_LAST)
                WordParseArray(WordParseArray_LAST) = workingArray(p)
            Next
            Exit Sub
        Next
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(strErrSource & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, strErrSource, SavedErrdesc)
    End Sub
End Class
