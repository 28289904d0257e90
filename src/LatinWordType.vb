''' <summary>
''' Holds one token of Latin input: its text, row number, token kind (word by default), its parse
''' results and an error flag. The copy constructor copies the parse-array reference, so both
''' objects share one array, and always resets threwError to False. toString leaves out the parses.
''' </summary>
Public Class LatinWordType
    Public Rownum As Integer = 0
    Public LatinWord As String = ""
    Public Type As TOKEN_TYPE = LatinWordType.TOKEN_TYPE.WORD
    Public WordParseArray As PARSE_RECORD() = Nothing
    Public threwError As Boolean = False
    Sub New()
    End Sub
    Sub New(ByRef lwt As LatinWordType)
        Me.Rownum = lwt.Rownum
        Me.LatinWord = lwt.LatinWord
        Me.Type = lwt.Type
        Me.WordParseArray = lwt.WordParseArray
        Me.threwError = False
    End Sub
    Sub New(p_LatinWord As String)
        Me.LatinWord = p_LatinWord
    End Sub
    Sub New(p_LatinWord As String, p_Type As TOKEN_TYPE)
        Me.LatinWord = p_LatinWord
        Me.Type = p_Type
    End Sub
    Enum TOKEN_TYPE
        WORD
        EOS
        PUNCT
        OTHER
        NUMBER
    End Enum
    Public Overrides Function toString() As String
        Return "Rownum=" & Me.Rownum & " LatinWord=" & Me.LatinWord & " Type=" & Me.Type & " threwError=" & Me.threwError
    End Function
End Class
