' Plain exception type whose three constructors pass any message and inner exception on to
' Exception.
Namespace bas_40_ShowGrammar
Public Class ShowGrammarException
    Inherits Exception
    Public Sub New()
    End Sub
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(message As String, inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class
End Namespace
