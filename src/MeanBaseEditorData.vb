''' <summary>
''' Plain data holder with four string properties; even the row number is kept as text.
''' </summary>
Public Class MeanBaseEditorData
    Public Property Rownum As String
    Public Property Form As String
    Public Property OneWordMeaning As String
    Public Property Meaning As String
End Class
