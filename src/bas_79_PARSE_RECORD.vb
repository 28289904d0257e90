Public Module bas_79_PARSE_RECORD

    ''' <summary>
    ''' Logs each record of a 1-based parse array through DebugDump. Slot 0 and empty slots are
    ''' skipped, and Nothing (no parse) logs nothing.
    ''' </summary>
    Public Sub ParseArrayDump(routineName As String, ParseArray() As PARSE_RECORD)
        If ParseArray Is Nothing Then Exit Sub
        For N As Integer = 1 To UBound(ParseArray)
            If ParseArray(N) IsNot Nothing Then
                DebugDump(routineName, N & ": " & ParseArray(N).ToString)
            End If
        Next
    End Sub

End Module
