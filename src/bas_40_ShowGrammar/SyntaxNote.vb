Namespace bas_40_ShowGrammar
''' <summary>
''' Quick Latin VB/ASP.NET Version 2.0
''' Module: bas40_SyntaxNote
''' Purpose: Container for data in a syntax (meaning) line in SyntaxTable.
'''</summary>
Public Class SyntaxNote
    Public note As String = ""
    Public helpKey As IntellisenseModule.HelpKeyEnum = IntellisenseModule.HelpKeyEnum.BAD_LINK
    Public MNPC As Integer = 0

    Public Sub New()
        Me.note = ""
        Me.helpKey = IntellisenseModule.HelpKeyEnum.BAD_LINK
        ' Overrides the field default of 0, so a note made without arguments has MNPC -1.
        Me.MNPC = -1
    End Sub
    Public Sub New(ByVal p_note As String, ByVal p_helpKey As IntellisenseModule.HelpKeyEnum, ByVal p_MNPC As Integer)
        ' Runs the defaults first, then overwrites all three fields.
        Me.New()
        Me.note = p_note
        Me.helpKey = p_helpKey
        Me.MNPC = p_MNPC
    End Sub

End Class
End Namespace
