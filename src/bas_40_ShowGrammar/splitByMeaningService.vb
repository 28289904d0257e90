Imports QuickLatin.bas71_EnglishWordForms
Imports System.Reflection
Imports QuickLatin.bas_35_Addon_Uniques

Namespace bas_40_ShowGrammar
''' <summary>
''' Splits a word's parse records into groups by dictionary entry (MNPC), then builds, deduplicates
''' and sorts each group's grammar lines.
''' </summary>
Public Class splitByMeaningService

    Private displayMeaningService As New bas71_EnglishWordFormsService
    Private syntaxNoteService As New SyntaxNoteService
    Private parseNoteService As New ParseNoteService

	''' <summary>
	''' Copying starts at index 1, so element 0 is never copied. A one-element array gives an empty
	''' list.
	''' </summary>
	Public Function arrayToList(ByRef parseArray() As PARSE_RECORD) As List(Of PARSE_RECORD)
		Dim parseList As New List(Of PARSE_RECORD)

		If parseArray Is Nothing OrElse parseArray.Length = 0 Then Return parseList

		' Populate the PARSE_RECORD list
		For i As Integer = 1 To parseArray.Length - 1
			parseList.Add(parseArray(i))
		Next

		Return parseList
	End Function

    Public Function splitList(ByRef parseList As List(Of PARSE_RECORD)) As List(Of SameMnpcGroupEntry)
        Dim groupList As New List(Of SameMnpcGroupEntry)
        ' Empty input gives no groups at all. Any non-empty input gives at least one.
        If parseList Is Nothing OrElse parseList.Count = 0 Then Return groupList

        ' -1 means "no previous row". splitNow never splits on it, so the first row lands in the
        ' group created before the loop.
        Dim k As Integer = -1
        Dim mean_base As String
        Dim row_is_pron As Boolean
        Dim previous_is_pron As Boolean
        Dim previous_mean_base As String

		Dim group As New SameMnpcGroupEntry
        groupList.Add(group)

        For i As Integer = 0 To parseList.Count - 1

            ' Determine whether or not to create a new group
            row_is_pron = parseList(i).IR.Qual.PART = "PRON"
            mean_base = parseList(i).ShowGrammar_DictionaryForm
            previous_is_pron = False
            previous_mean_base = ""
            If i > 0 Then
                previous_is_pron = parseList(i - 1).IR.Qual.PART = "PRON"
                previous_mean_base = parseList(i - 1).ShowGrammar_DictionaryForm
            End If

            ' ShowGrammar_Meaning and ShowGrammar_DictionaryForm must already be set by
            ' addShowGrammarDictFormAndMeaning. StartsWith on an unset meaning throws.
            If splitNow(k, parseList(i).MNPC, parseList(i).ShowGrammar_Meaning.StartsWith("|"),
                        previous_is_pron, row_is_pron, previous_mean_base, mean_base) Then

                group = New SameMnpcGroupEntry()
                groupList.Add(group)
            End If

            ' Add the GrammarData to the group
            group.add(parseList(i), group)

            ' k holds the previous row's MNPC, not the group's. Groups are therefore runs of
            ' consecutive rows, and an MNPC that reappears after another one starts a new group.
            k = parseList(i).MNPC
        Next

        Return groupList
    End Function

    ' ================================================================================
    ' Decides whether or not to create a new 'group entry' ( as defined in MeanGroups )
    ' ================================================================================
    Private Function splitNow(ByRef currentMnpc As Integer, ByRef rowMnpc As Integer, ByVal rowMeaningStartsWithContinuationCharacter As Boolean, ByVal previousWasPRON As Boolean, ByVal rowIsPron As Boolean, ByVal previousDictForm As String, ByVal currentDictForm As String) As Boolean

        ' The following two cases of instantly no splitting are allowed as this is the only code
        ' allowed to decide to split

        ' No split when processing the first row of the first group
        If currentMnpc = -1 Then
            splitNow = False
            Exit Function
        End If

        ' No split needed between consecutive identical MNPCs - there will already be a split for PRONs when using MEAN_BASE, so if 
        ' two PRONs had identical dictionary forms, then they will be in the same MNPC group already because they will have got this
        ' far
        If currentMnpc = rowMnpc Then
            splitNow = False
            Exit Function
        End If

        ' No split needed if the meaning starts with the continuation character
        If rowMeaningStartsWithContinuationCharacter Then
            splitNow = False
            Exit Function
        End If

        ' Need to split between two PRONs that have different dictionary forms - so people can easily tell them apart
        ' in side-by-side meanings
        If rowIsPron And previousWasPRON Then
            ' PRONs with different MNPCs but the same dictionary form stay in one group.
            If previousDictForm <> currentDictForm Then Return True
            Return False
        End If

        ' OK, split as a new mnpc has been encountered
        splitNow = True
    End Function

    ''' <summary>
    ''' Sets MNPC from the first non-message row only while it is still 0. An MNPC already set is
    ''' kept. A group with only message rows returns the MNPC it already had.
    ''' </summary>
    Public Function buildGroupMNPCForSameMnpcGroup(ByRef sameMNPCGroup As SameMnpcGroupEntry) As Integer

		For Each grammarData As GrammarData In sameMNPCGroup.getGrammarDataList()
			If grammarData.isMessage() Then Continue For

			If sameMNPCGroup.MNPC = 0 Then
				sameMNPCGroup.MNPC = grammarData.PR.MNPC

				Return sameMNPCGroup.MNPC
			End If
		Next

		Return sameMNPCGroup.MNPC
	End Function

    Public Function buildGroupMeanBaseForSameMnpcGroup(ByRef sameMNPCGroup As SameMnpcGroupEntry) As String
        ' Reset first, so a group holding only message rows ends up with "".
        sameMNPCGroup.groupMeanBase = ""

		For Each gd As GrammarData In sameMNPCGroup.getGrammarDataList()
			If gd.isMessage() Then Continue For

			sameMNPCGroup.groupMeanBase = gd.PR.MEAN_BASE
			Return sameMNPCGroup.groupMeanBase
		Next

		Return sameMNPCGroup.groupMeanBase
	End Function

    ' ================================================================================
    ' Build grammar lines for a SAME_MNPC group - for example, AMARE and so on.
    ' ================================================================================
    Public Sub buildDisplayLinesInSameMnpcGroup(ByRef sameMNPCGroup As SameMnpcGroupEntry)
        Dim l_Sub_Name As String = MethodBase.GetCurrentMethod.Name
        Try
            ' Generate the display lines for each grammar row
            For Each grammarRow As GrammarData In sameMNPCGroup.getGrammarDataList()
                ' Display lines must be built before deduplication and sorting, because both work
                ' on displayGrammarLine.
                buildDisplayLineFromGrammarRow(grammarRow, sameMNPCGroup.groupMeanBase)
            Next

            sameMNPCGroup.buildMeanings()

            ' Generate a help key for each grammar row
            If GlobalAddSyntaxNotes Then
                For Each grammarRow As GrammarData In sameMNPCGroup.getGrammarDataList()
                    grammarRow.helpKey = parseNoteService.addHelpKey(grammarRow)

                Next
            End If

            ' Generate syntax notes for each grammar row
            If GlobalAddSyntaxNotes Then
                For Each grammarRow As GrammarData In sameMNPCGroup.getGrammarDataList()
                    Dim syntaxNotes As List(Of SyntaxNote) = syntaxNoteService.generateNoteFromGrammarRow(grammarRow)
                    sameMNPCGroup.addToSyntaxNoteMap(syntaxNotes, grammarRow.PR.MNPC)
                Next
			End If

			sameMNPCGroup.buildDictForm()

			' All lines for a SAME_MNPC are now generated.
			' Now sort the generated grammar lines.
			Dim sortedGrammarLineList As List(Of GrammarData) = removeDuplicatesFromListOfGrammarLines(sameMNPCGroup)

			' Sorting runs after deduplication. The comparer throws if any row has no PART.
			sortedGrammarLineList.Sort(New GrammarDataComparer)

			' Update the ListOfGrammarData with this now sorted list 
			sameMNPCGroup.setSortedAndDeduplicatedGrammarLineList(sortedGrammarLineList)

		Catch ex As Exception
			DebugDump(l_Sub_Name, ex.Message)
			Throw ex
		End Try
	End Sub

	' ================================================================================
	' Takes the PARSE_RECORD and inserts some common grammar fields like the 
	' meaning and so on.
	' ================================================================================
	Public Sub buildDisplayLineFromGrammarRow(ByRef grammarRow As GrammarData, ByVal groupMeanBase As String)

        ' Message rows get their message text and no formatted line. Only the first matching
        ' message type is applied.
        If grammarRow.isTricksMessage() Then
            grammarRow.setTricksMessage()
            Exit Sub

        ElseIf grammarRow.isSyncopeMessage() Then
            grammarRow.setSyncopeMessage()
            Exit Sub

        ElseIf grammarRow.isCompoundMessage() Then
            grammarRow.setCompoundMessage()
            Exit Sub
        End If

        Dim meanDisplay As String = grammarRow.PR.MEAN_DISPLAY
        ' A row without MEAN_BASE shows empty brackets for its meaning.
        If grammarRow.PR.MEAN_BASE Is Nothing Then meanDisplay = ""

        ' Only GEN rows rebuild their meaning from the group's shared mean base, using the
        ' dictionary entry for the row's own MNPC.
        If groupMeanBase IsNot Nothing AndAlso groupMeanBase <> "" AndAlso grammarRow.PR.D_K = "GEN" Then
            Dim de As DICTIONARY_ENTRY = GetDE(grammarRow.PR.MNPC)
            meanDisplay = displayMeaningService.getDisplayMeaning(groupMeanBase, grammarRow.PR, de.Kind, de.PartEntry.Decl.Which, de.PartEntry.Decl.Var, de.Form)
        End If

        With grammarRow.PR

            grammarRow.displayGrammarLine = makeLineOfGrammar(.Stem, .IR.Ending, .IR.Qual.PART, .IR.Qual.StringRecord, .KIND, .D_K, meanDisplay)

        End With

    End Sub

    ' ===========================================================
    ' Make one formatted line of grammar info to display
    ' ===========================================================
    Public Function makeLineOfGrammar(ByRef stem As String, ByRef ending As String, ByRef part As String, ByRef ir_string As String, ByRef kind As String, ByRef D_K As String, ByRef meanDisplay As String) As String
        ' Fixed columns: stem.ending at 1, part at 20, inflection at 27, kind at 57 and meaning at
        ' 81. The Mid statement overwrites without changing length. A field longer than its column
        ' gap is overwritten by the next field, and text past column 120 is cut off.
        Dim line As String = Space(120)

        Select Case part
            Case "SUFFIX"
                Mid(line, 1) = "." & stem
            Case "TACKON"
                Mid(line, 1) = stem
            Case Else

                If part = "NUM" And D_K = "RRR" Then

                    ' Asu16 - display Latin text for Roman numerals
                    ' So make this simple
                    Mid(line, 1) = stem
                Else
                    ' This is the standard for most cases - for example: NOMEN + "." + AS 
                    Mid(line, 1) = stem & "." & ending
                End If
        End Select

        Mid(line, 20) = part
        Mid(line, 27) = ir_string
        Mid(line, 57) = kind
        Mid(line, 81) = "[" & meanDisplay & "]"

        ' Trim removes the padding left after the last field.
        Return line.Trim
    End Function

    ' ================================================================================
    ' Remove duplicates of identical display format grammar lines.  For example, remove
    ' NOM.PL.MF and only keep a single line.  This arises from endings and stems in
    ' the dictionary being listed which are duplicates and eventually determined by the
    ' parser to be results with all else identical - part-of-speech, inflection, decl etc.
    ' ================================================================================
    Public Function removeDuplicatesFromListOfGrammarLines(ByRef sameMNPCGroup As SameMnpcGroupEntry) As List(Of GrammarData)

        ' Callers must only pass groups that contain grammar lines.
        If sameMNPCGroup.getOnlyGrammarLines().Count = 0 Then Throw New ShowGrammarException("Probable programming error - if removeDuplicatesFromListOfGrammarLines is called, then there should be grammar lines")

        Dim tempGrammarLineMap As New Dictionary(Of String, GrammarData)

        ' Remove all duplicates, leaving the map keyed with displayGrammarLine
		For Each grammarLine As GrammarData In sameMNPCGroup.getOnlyGrammarLines()
			If grammarLine.isMessage() Or grammarLine.displayGrammarLine.Trim() = "" Then Throw New ShowGrammarException("Probable programming error - GrammarData.displayGrammarLine should not be empty here, or be a tricks/syncope/compound message")

			' The first row for each display line is kept; later identical lines are dropped.
			If tempGrammarLineMap.ContainsKey(grammarLine.displayGrammarLine) = False Then
				tempGrammarLineMap.Add(grammarLine.displayGrammarLine, grammarLine)
			End If
		Next

		' Return map values
		Dim sortedGrammarLineList As New List(Of GrammarData)

		' Dictionary order is not guaranteed, so this list is unsorted until the caller sorts it.
		For Each key As String In tempGrammarLineMap.Keys
			sortedGrammarLineList.Add(tempGrammarLineMap(key))
		Next

        Return sortedGrammarLineList
    End Function

    Public Function getListOfDisplayStrings(ByRef sameMNPCGroup As SameMnpcGroupEntry) As List(Of String)

		Dim strings As New List(Of String)

		' This holds data only after buildDisplayLinesInSameMnpcGroup has run for the group.
		For Each grammarData As GrammarData In sameMNPCGroup.getSortedAndDeduplicatedGrammarLineList()
			strings.Add(grammarData.displayGrammarLine)
		Next

		Return strings
	End Function

End Class
End Namespace
