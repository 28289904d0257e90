Namespace bas_40_ShowGrammar
''' <summary>
''' Quick Latin VB/ASP.NET Version 2.0
''' Module: bas40_OBType
''' Purpose: Container for Onblur line used for ganging paradigms and/or one word type.
'''</summary>
Public Class OBType
    ''' <summary>
    ''' One onblur display line. The two FK fields link it back to its grammar row and its MNPC
    ''' group.
    ''' </summary>
    Public code As Integer
    Public lineText As String
    Public mnpc As Integer
    Public helpKey As IntellisenseModule.HelpKeyEnum
    Public grammarRowFK As GrammarData
    Public sameMnpcGroupFK As SameMnpcGroupEntry

    Public Overrides Function ToString() As String
        ' Lets list controls display the line text directly.
        Return lineText
    End Function

End Class
End Namespace
