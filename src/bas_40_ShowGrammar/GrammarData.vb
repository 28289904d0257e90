' Holds one grammar line or message for a parsed word, with its parse record, display text, help
' key and owning group. A row is a message when the record's D_K is one of three sentinel codes.
' The matching set method copies the record's Stem into that message field, and ToString returns
' it; otherwise ToString returns the display line. The getters slice the display line at fixed
' columns.
Imports log4net
Imports QuickLatin.bas_40_ShowGrammar

Namespace bas_40_ShowGrammar
''' <summary>
''' Quick Latin VB/ASP.NET Version 2.0
''' Module: bas40_GrammarData
''' Purpose: Container for data in a grammar line in GrammarTable. Also used for messages.
'''</summary>
Public Class GrammarData

    Public PR As PARSE_RECORD
    Public tricksMessage As String
    Public syncopeMessage As String = ""
    Public compoundMessage As String = ""
    Public displayGrammarLine As String = ""
    Public helpKey As IntellisenseModule.HelpKeyEnum = IntellisenseModule.HelpKeyEnum.BAD_LINK
    Public sameMnpcGroupFK As SameMnpcGroupEntry = Nothing

    ''' <summary>
    ''' At least one caller must make sure PARSE_RECORD is passed since it
    ''' contains foreign keys pointing to assorted key lists.
    ''' </summary>
    Public Sub New()
        ' A fresh record keeps PR from being Nothing, so the D_K checks work on a row built
        ' without arguments.
        PR = New PARSE_RECORD()
        Me.helpKey = IntellisenseModule.HelpKeyEnum.BAD_LINK
    End Sub
    Public Sub New(ByVal PR As PARSE_RECORD)
        ' Runs the default constructor first, then swaps in the caller's record.
        Me.New()
        Me.PR = PR
    End Sub

    Public Function isTricksMessage() As Boolean
        If PR.D_K = "XXX" Then
            Return True
        End If
        Return False
    End Function

    Public Sub setTricksMessage()
        tricksMessage = PR.Stem
    End Sub

    Public Function isSyncopeMessage() As Boolean
        If PR.D_K = "YYY" Then
            Return True
        End If
        Return False
    End Function

    Public Sub setSyncopeMessage()
        syncopeMessage = PR.Stem
    End Sub

    Public Function isCompoundMessage() As Boolean
        If PR.D_K = "PPP" Then
            Return True
        End If
        Return False
    End Function

    Public Sub setCompoundMessage()
        compoundMessage = PR.Stem
    End Sub

    Public Function isMessage() As Boolean
        ' True when the record carries any of the three message codes.
        Return isTricksMessage() Or isSyncopeMessage() Or isCompoundMessage()
    End Function

    Public Function getDisplayGrammarLinePartAndDecl() As String
        ' Mid is 1-based and returns "" when the line is shorter than the start column, so an
        ' empty line gives "" from every getter.
        Return Mid(displayGrammarLine, 20, 10)
    End Function
    Public Function getDisplayGrammarLinePart() As String
        Return Mid(displayGrammarLine, 20, 7).Trim
    End Function
    Public Function getDisplayGrammarLineNounCase() As String
        Return Mid(displayGrammarLine, 31, 3)
    End Function
    Public Function getDisplayGrammarLineNounNumber() As String
        Return Mid(displayGrammarLine, 35, 1)
    End Function
    Public Function getDisplayGrammarLineNounGender() As String
        Return Mid(displayGrammarLine, 37, 1)
    End Function

    Public Overrides Function ToString() As String
        ' tricksMessage starts as Nothing, unlike the other two message fields, so
        ' setTricksMessage must run before this returns text.
        If isTricksMessage() Then
            Return tricksMessage
        End If
        If isSyncopeMessage() Then
            Return syncopeMessage
        End If
        If isCompoundMessage() Then
            Return compoundMessage
        End If
        Return displayGrammarLine
    End Function

End Class
End Namespace
