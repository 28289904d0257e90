''' <summary>
''' Returns the Nth field of a string split by a separator, counted from 1. With a space separator,
''' the string is trimmed and runs of spaces count as a single break.
''' </summary>
Public Module bas_99_Tokenise
    Private Const Version = "1.1"
    Public Function GetToken(ByRef p_String As String, ByRef p_Separator As String, ByRef Nth As Integer) As String
        Dim position As Integer, Start As Integer, counter As Integer
        If Nth < 1 Then
            GetToken = ""
            Exit Function
        End If
        If p_Separator = " " Then
            ' p_String is ByRef, so the caller's own string is trimmed as well.
            p_String = Trim(p_String)
        End If
        Start = 0
        For counter = 1 To Nth
            position = Start
            If p_Separator = " " Then
                While Mid(p_String, position + 1, 1) = " "
                    position = position + 1
                End While
            End If
            Start = InStr(position + 1, p_String, p_Separator)
            ' No separator is left: if this is the Nth field, the rest of the string is returned;
            ' otherwise there are fewer than Nth fields and the result is empty.
            If Start = 0 Then
                If counter = Nth Then
                    GetToken = Mid(p_String, position + 1, Len(p_String) - position)
                Else
                    GetToken = ""
                End If
                Exit Function
            End If
        Next counter
        ' For example, with "a,b,c", "," and 2, the second pass starts at position 2 and finds
        ' Start = 4, so Mid returns "b".
        GetToken = Mid(p_String, position + 1, Start - position - 1)
    End Function

End Module
