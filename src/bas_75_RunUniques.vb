''' <summary>
''' Looks up a normalised word in UNIQUES_MAP and appends each matching UNIQUES_ENTRY, wrapped as a
''' PARSE_RECORD, to a 1-based parse array whose last used index the caller tracks.
''' </summary>
Public Class bas_75_RunUniques

    Public Function Run_Uniques(ByRef latinWord As String, ByRef LatinWordNormalised As String) As List(Of UNIQUES_ENTRY)
        If (Not UNIQUES_MAP.ContainsKey(LatinWordNormalised)) Then
            Return New List(Of UNIQUES_ENTRY)
        Else
            Dim UniquesForKey As List(Of UNIQUES_ENTRY) = UNIQUES_MAP.Item(LatinWordNormalised)
            ' A missing key or a stored Nothing both give an empty list, so callers can loop over
            ' the result and test Count without null checks.
            If (UniquesForKey Is Nothing) Then
                Return New List(Of UNIQUES_ENTRY)
            Else
                Return UniquesForKey
            End If
        End If

    End Function

    Public Sub AddUniquesToEndOfParseArray(
        ByVal uList As List(Of UNIQUES_ENTRY),
        ByRef ParseArray() As PARSE_RECORD,
        ByRef ParseArray_LAST As Integer)

        For Each uniquesEntry As UNIQUES_ENTRY In uList
            Dim pr As New PARSE_RECORD(uniquesEntry)
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            ParseArray(ParseArray_LAST) = pr

        Next

    End Sub

End Class
