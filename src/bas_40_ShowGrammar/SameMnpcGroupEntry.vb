Imports log4net
Imports QuickLatin.bas_40_ShowGrammar

Namespace bas_40_ShowGrammar
''' <summary>
''' Quick Latin VB/ASP.NET Version 2.0
''' Module: bas40_SameMnpcGroupEntry.vb
''' Purpose: Represents rows in the SameMnpcGroupTable.
'''</summary>
Public Class SameMnpcGroupEntry
    ''' <summary>
    ''' Holds the raw rows in the order add() was called, message rows included.
    ''' </summary>
    Private grammarDataList As New List(Of GrammarData)
    'V3 groups things by same meaning, from add(). After dedupe merge, need to add new combined meanings to same map.
    Public meaningMap As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Note that this syntax note list may contain notes from more than one word/syntax. It is the union of all
    ''' syntax for all senses (meanings) of the word using that MNPC. Assuming more or less correct.
    ''' Also this should only be accessed after the groupNotes have been fetched.
    ''' </summary>
    Public syntaxNoteMap As New Dictionary(Of String, SyntaxNote)
    Public MNPC As Integer = 0
    Public groupMeanBase As String
    Public dictForm As String = "[No dictionary form available]"
    ''' <summary>
    ''' This is needed for finding the line that displays dictForm, as well as deduping.
    ''' </summary>
    Private sortedAndDeduplicatedGrammarLineList As New List(Of GrammarData)

    Public Sub New()
        Me.groupMeanBase = ""
    End Sub

    ''' <summary>
    ''' The parameters are only read. The new row is linked to the group passed in, which need not
    ''' be this instance.
    ''' </summary>
    Public Sub add(ByRef p As PARSE_RECORD, ByRef sameMnpcGroup As SameMnpcGroupEntry)
        Dim a As New GrammarData
        a.PR = p
        a.sameMnpcGroupFK = sameMnpcGroup
        grammarDataList.Add(a)
    End Sub

    Public Function getGrammarDataList() As List(Of GrammarData)
        Return grammarDataList
    End Function

    ''' <summary>
    ''' Returns the grammar rows only, with every message row left out.
    ''' </summary>
    Public Function getOnlyGrammarLines() As List(Of GrammarData)
        Dim ent As New List(Of GrammarData)
        For Each enter In getGrammarDataList()
            If enter.isMessage() Then
                Continue For
            End If
            ent.Add(enter)
        Next
        Return ent
    End Function
    Public Function getOnlyTricksLines() As List(Of GrammarData)
        Dim ent As New List(Of GrammarData)
        For Each enter In getGrammarDataList()
            If enter.isTricksMessage() Then
                ent.Add(enter)
            End If
        Next
        Return ent
    End Function
    Public Function getOnlySyncopeLines() As List(Of GrammarData)
        Dim ent As New List(Of GrammarData)
        For Each enter In getGrammarDataList()
            If enter.isSyncopeMessage() Then
                ent.Add(enter)
            End If
        Next
        Return ent
    End Function
    Public Function getOnlyCompoundLines() As List(Of GrammarData)
        Dim ent As New List(Of GrammarData)
        For Each enter In getGrammarDataList()
            If enter.isCompoundMessage() Then
                ent.Add(enter)
            End If
        Next
        Return ent
    End Function

    ''' <summary>
    ''' Stays empty until the setter is called.
    ''' </summary>
    Public Function getSortedAndDeduplicatedGrammarLineList() As List(Of GrammarData)
        Return sortedAndDeduplicatedGrammarLineList
    End Function
    ''' <summary>
    ''' Stores the caller's list reference. Later changes the caller makes to that list show up
    ''' here.
    ''' </summary>
    Public Sub setSortedAndDeduplicatedGrammarLineList(ByRef theList As List(Of GrammarData))
        sortedAndDeduplicatedGrammarLineList = theList
    End Sub

    'Should be used only before deduping.
    Public Function buildMeanings() As Dictionary(Of String, Integer)
        ' The map is cleared first, so meanings added after a dedupe merge are lost if this runs
        ' again.
        meaningMap.Clear()
        For Each enter In getGrammarDataList()
            If enter.isMessage Then
                Continue For
            End If
            ' When two rows share a meaning, the MNPC of the first row is kept.
            addToMeaningMap(enter.PR.ShowGrammar_Meaning, enter.PR.MNPC)
        Next
        Return meaningMap
    End Function
    'Adds ONLY a KVP which means one address and one meaning ONLY
    Public Sub addToMeaningMap(ByVal meaning As String, ByVal MNPC As Integer)
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name
        Try
            ' A duplicate meaning is ignored and the first MNPC stays. An exception, such as from
            ' a Nothing key, is logged and swallowed.
            If Not meaningMap.ContainsKey(meaning) Then
                meaningMap.Add(meaning, MNPC)
            End If
        Catch ex As Exception
            DebugDump(methodName, ex.Message)
        End Try
    End Sub

    'Accepts a List of meanings that are linked to the same address.
    Public Sub addToMeaningMap(ByVal noteList As List(Of String), ByVal MNPC As Integer)
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name
        Try
            ' Each item is guarded by the single-item overload, so one bad item does not stop the
            ' rest. This outer catch only sees enumeration failures, such as a Nothing list.
            For Each enter In noteList
                addToMeaningMap(enter, MNPC)
            Next
        Catch ex As Exception
            DebugDump(methodName, ex.Message)
        End Try
    End Sub


    Public Sub addToSyntaxNoteMap(ByVal note As String, ByVal syntaxNote As SyntaxNote)
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name
        Try
            ' Keyed by note text. The first SyntaxNote with a given text wins, and a failure is
            ' logged and swallowed.
            If Not syntaxNoteMap.ContainsKey(note) Then
                syntaxNoteMap.Add(note, syntaxNote)
            End If
        Catch ex As Exception
            DebugDump(methodName, ex.Message)
        End Try
    End Sub

    'Accepts a List of syntax notes that are linked to the same address.
    Public Sub addToSyntaxNoteMap(ByVal noteList As List(Of SyntaxNote), ByVal MNPC As Integer)
        Dim methodName As String
        methodName = System.Reflection.MethodBase.GetCurrentMethod().Name
        Try
            For Each enter In noteList
                addToSyntaxNoteMap(enter.note, enter)
            Next
        Catch ex As Exception
            DebugDump(methodName, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This should only be called after dedupe, the order of which is not known. We may
    ''' want to find the first note, or the smallest note, or smallest syntax type that is not
    ''' an ablative of the means with a period.
    ''' For now we just take the first grammar line.
    ''' </summary>
    Public Sub buildDictForm()
        ' Reads the raw list, not the deduplicated one. If every row is a message, the placeholder
        ' dictForm stays.
        For Each enter In getGrammarDataList()
            If enter.isMessage Then
                Continue For
            End If
            dictForm = enter.PR.ShowGrammar_DictionaryForm
            Exit For
        Next
    End Sub

    Public Sub changeMeanBase(ByVal newMeanBase As String)
        ' Trims once for the group and for every row, so groupMeanBase and each PR.MEAN_BASE stay
        ' in step.
        groupMeanBase = newMeanBase.Trim
        For Each enter In getGrammarDataList()
            enter.PR.MEAN_BASE = newMeanBase.Trim
        Next
    End Sub

    Public Overrides Function ToString() As String
        ' Shows the placeholder text until buildDictForm finds a grammar row.
        Return dictForm
    End Function


End Class
End Namespace
