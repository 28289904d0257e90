Option Strict On
Option Explicit On

Imports System.Reflection
Imports QuickLatin.bas_40_ShowGrammar


'This module pertains to the Show Grammar button when clicking on a word in the Latin sentence to be translated
Public Class bas_40_ShowGrammarService
    '''''Started in BERN

    Private bas_40_VPAR_plus_EsseService As New bas_45_VPAR_plus_ESSE

    Public OBArray As New OBListHolder    ' replace the string builder with an array holding the output to be displayed
    Public sameMNPCGroupList As New List(Of SameMnpcGroupEntry)

    Private splitByMeanService As New splitByMeaningService


    Const NOTHING_HELP_KEY As HelpKeyEnum = HelpKeyEnum.BAD_LINK    'All lines are either created here or in the 0 - 0 groups - so NOTHING_HK


    ''' <summary>
    ''' Errors are logged and turned into "==Error==" here, so this method never throws. An empty
    ''' parse array gives "==Nothing==".
    ''' </summary>
    Public Function ShowGrammarW(ByRef p_ParseArray As PARSE_RECORD(), latinWord As String, nextWord As String, previousWord As String) As String

        Try

            If p_ParseArray Is Nothing OrElse p_ParseArray.Length = 0 Then Return "==Nothing=="

            Dim parseArrayToUse = p_ParseArray
            Dim incomingWordProcessed As Boolean = False

            ' The form with the next word is tried first. The form with the previous word is only
            ' tried if that found nothing. Keys are the two normalised words joined by one space.
            If nextWord <> "" Then  'may need to process an incoming compound (like qua_re or ut_cumque) before the latinWord
                Dim incomingWord As String = normaliseWord(latinWord) & " " & normaliseWord(nextWord)
                If LatinWordCompoundPRDictionary.ContainsKey(incomingWord) Then
                    incomingWordProcessed = True
                    parseArrayToUse = LatinWordCompoundPRDictionary.Item(incomingWord)
                End If
            End If

            If Not incomingWordProcessed And previousWord <> "" Then  'may need to process an incoming compound (like qua_re or ut_cumque) after the latinWord
                Dim incomingWord As String = normaliseWord(previousWord) & " " & normaliseWord(latinWord)
                If LatinWordCompoundPRDictionary.ContainsKey(incomingWord) Then
                    incomingWordProcessed = True
                    parseArrayToUse = LatinWordCompoundPRDictionary.Item(incomingWord)
                End If
            End If

            ' When a compound matched, its parse records replace p_ParseArray completely.
            Dim parseList As List(Of PARSE_RECORD) = splitByMeanService.arrayToList(parseArrayToUse)
            Return ShowGrammarWToString(parseList)

        Catch ex As Exception
            LogMessage("ShowGrammarW:" & ex.Message)
            Return "==Error=="
        End Try

    End Function


    Public Function ShowGrammarWToString(ByVal parseList As List(Of PARSE_RECORD)) As String
        Try
            If parseList Is Nothing OrElse parseList.Count = 0 Then Return ""

            ' This local list hides the public field of the same name, which this method leaves
            ' unchanged.
            Dim sameMNPCGroupList As List(Of SameMnpcGroupEntry) = splitByMeanService.splitList(parseList)

            ' Each group has its MNPC, meaning base and display lines built before buildOBArray
            ' reads them.
            For Each sameMeanEntry In sameMNPCGroupList
                splitByMeanService.buildGroupMNPCForSameMnpcGroup(sameMeanEntry)
                splitByMeanService.buildGroupMeanBaseForSameMnpcGroup(sameMeanEntry)
                splitByMeanService.buildDisplayLinesInSameMnpcGroup(sameMeanEntry)
            Next

            ' buildOBArray replaces OBArray, so the output reflects only this call.
            buildOBArray(sameMNPCGroupList)     'holds the output in OBArray

            Return OBArray.toOutputString()

        Catch ex As Exception   'This code is called in the main thread - DON'T swallow exception
            LogMessage("ShowGrammarWToString:" & ex.Message)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Per group, lines are added in a fixed order. The first argument tags each line: 0 tricks and
    ''' syncope, 1 grammar and compound, 2 dictionary form, 3 meanings, 4 syntax notes, 9 the blank
    ''' separator between groups.
    ''' </summary>
    Public Sub buildOBArray(ByRef sameMNPCGroupList As List(Of SameMnpcGroupEntry))
        'Builds OBarray from SameMeaningList to go to the screen, part 1
        Dim methodName As String = MethodBase.GetCurrentMethod().Name
        On Error GoTo reaper

        OBArray = New OBListHolder()

        For Each sameMnpcGroupFK As SameMnpcGroupEntry In sameMNPCGroupList

            For Each grammarDataLine As GrammarData In sameMnpcGroupFK.getOnlyTricksLines()
                OBArray.add(0, grammarDataLine.tricksMessage, sameMnpcGroupFK, grammarDataLine, HelpKeyEnum.BAD_LINK, 0)
            Next

            For Each grammarDataLine As GrammarData In sameMnpcGroupFK.getOnlySyncopeLines()
                OBArray.add(0, grammarDataLine.syncopeMessage, sameMnpcGroupFK, grammarDataLine, HelpKeyEnum.BAD_LINK, 0)
            Next

            processToOBArray(sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList(), sameMnpcGroupFK)

            For Each grammarDataLine As GrammarData In sameMnpcGroupFK.getOnlyCompoundLines()
                OBArray.add(1, grammarDataLine.compoundMessage, sameMnpcGroupFK, grammarDataLine, HelpKeyEnum.BAD_LINK, 0)
            Next

            processFormAndMeaningToOBArray(sameMnpcGroupFK.dictForm, sameMnpcGroupFK.meaningMap, sameMnpcGroupFK.MNPC, sameMnpcGroupFK)

            processSyntaxNotesToOBArray(sameMnpcGroupFK.syntaxNoteMap, sameMnpcGroupFK)

            OBArray.add(9, "", Nothing, Nothing, HelpKeyEnum.BAD_LINK, 0)

            OBArray.dump()

        Next

        Exit Sub
reaper:
        savedErrno = Err.Number
        savedErrdesc = Err.Description()
        LogMessage(methodName & ":" & savedErrno & "-" & savedErrdesc)
        Err.Raise(savedErrno, methodName, savedErrdesc)

    End Sub

    Public Sub processToOBArray(ByRef sortedDeduplicatedList As List(Of GrammarData), sameMnpcGroupFK As SameMnpcGroupEntry)
        'Builds OBarray from OutputGramamrList to go to the screen, part Default
        'we depend on the fact that all adjacent lines with the same displayGrammarLine have been deduplicated and this is the
        'ONLY place where the OBarray is built
        'Deduplication has postponed until now so that we can sort by case.

        For Each grammarDL As GrammarData In sortedDeduplicatedList
            ' A message line or a blank line here stops the whole display with an exception
            ' instead of adding an empty entry.
            If grammarDL.isMessage() Or grammarDL.displayGrammarLine.Trim() = "" Then
                Throw New ShowGrammarException("Probable programming error - grammardata should contain valid displayGrammarLine, instead is " & grammarDL.displayGrammarLine)
            End If
            OBArray.add(1, grammarDL.displayGrammarLine, sameMnpcGroupFK, grammarDL, grammarDL.helpKey, 0)
        Next

    End Sub

    ''' <summary>
    ''' Whether a dictionary form line appears depends only on the first sorted grammar line.
    ''' ADDONS, SUFFIX, PREFIX and TACKON get none.
    ''' </summary>
    Public Sub processFormAndMeaningToOBArray(ByRef DictForm As String, ByRef meaningMap As Dictionary(Of String, Integer), MNPC As Integer, sameMnpcGroupFK As SameMnpcGroupEntry)
        'Builds OBarray from OutputGramamrList to go to the screen, part 2

        If sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList().Count > 0 AndAlso
            (sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList()(0).PR.D_K) <> "ADDONS" AndAlso
            (sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList()(0).PR.IR.Qual.PART) <> "SUFFIX" AndAlso
            (sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList()(0).PR.IR.Qual.PART) <> "PREFIX" AndAlso
            (sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList()(0).PR.IR.Qual.PART) <> "TACKON" Then

            Dim dictionaryForm = ""
            ' An empty form shows a placeholder, except for NUM, which gets no form line at all.
            If DictForm = "" Then
                Dim PART As String = sameMnpcGroupFK.getSortedAndDeduplicatedGrammarLineList()(0).PR.IR.Qual.PART
                If PART <> "NUM" Then
                    dictionaryForm = "[No dictionary form]"
                    OBArray.add(2, dictionaryForm, sameMnpcGroupFK, Nothing, HelpKeyEnum.BAD_LINK, MNPC)
                End If
            Else

                dictionaryForm = DictForm
                ' MNPC is passed only with the form line. Every other line gets 0.
                OBArray.add(2, dictionaryForm, sameMnpcGroupFK, Nothing, HelpKeyEnum.BAD_LINK, MNPC)

            End If

        End If

        ' Meanings are written even when the form line was skipped.
        For Each meanKey As String In meaningMap.Keys
            OBArray.add(3, trimVerticalBars(meanKey), sameMnpcGroupFK, Nothing, HelpKeyEnum.BAD_LINK, 0)
        Next

    End Sub

    Public Sub processSyntaxNotesToOBArray(ByRef syntaxNotesMap As Dictionary(Of String, SyntaxNote), sameMnpcGroupFK As SameMnpcGroupEntry)
        'Builds OBarray from OutputGramamrList to go to the screen, part 3

        For Each syntaxNote As String In syntaxNotesMap.Keys
            OBArray.add(4, syntaxNote, sameMnpcGroupFK, Nothing, syntaxNotesMap.Item(syntaxNote).helpKey, 0)
        Next

    End Sub

    '''''Ended in BERN


End Class
