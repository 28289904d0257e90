''' <summary>
''' Looks up one dictionary entry by its 1-based MNPC and forces the frequency code of two specific
''' forms before returning it.
''' </summary>
Public Module bas_77_DE
    Function GetDE(MNPC As Integer) As DICTIONARY_ENTRY
        Const ProcName As String = "GetDE"

        On Error GoTo Err_Handler

        ' A Throw here goes to Err_Handler, which logs the message and raises it again.
        If DE_LIST Is Nothing OrElse DE_LIST.Count <= 0 OrElse
                MNPC > DE_LIST.Count Then
            Throw New SystemException("Attempted to access non-existent row in dictionary, offset " & CStr(MNPC))
        End If


        ' MNPC is 1-based: MNPC 1 reads item 0.
        GetDE = DE_LIST.Item(MNPC - 1)

        If GetDE Is Nothing Then
            Throw New SystemException("Attempted to access nothing row in dictionary, offset " & CStr(MNPC))
        End If

        If GetDE.Form = "edo, esse,  - ,  -" Then
            GetDE.Freq = "X"
        ElseIf (GetDE.Form = "sum, esse, fui, futurus") Then
            GetDE.Freq = "A"
        End If

        Exit Function

Err_Handler:

        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)
        Exit Function
    End Function
End Module
