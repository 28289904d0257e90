' Splits a word into each stem/ending division whose ending has at most seven letters, and looks
' each ending up in INFLECTS_MAP. It keeps the divisions that match at least one inflection.
' Run_Inflections drives generateStemEndingPairs and then buildListOfPossibleEndings. INFLECTS_MAP
' must be populated before the first call.
Option Explicit On
Option Strict On

Public Class bas_75_RunInflections

    ''' <summary>
    ''' Each returned entry pairs a division's raw and normalised stem with the inflections found
    ''' for its ending. An unmatched ending is dropped, so an unknown word gives an empty list.
    ''' </summary>
    Public Function Run_Inflections(ByVal LatinWord As String) As List(Of STEM_INFLECTIONLIST)
        Dim ProcName As String = System.Reflection.MethodBase.GetCurrentMethod().Name
        On Error GoTo Err_Handler

        Dim stemEndingPairs As STEM_ENDING_PAIR()
        Dim inflectionPairs As List(Of STEM_INFLECTIONLIST) = New List(Of STEM_INFLECTIONLIST)()

        stemEndingPairs = generateStemEndingPairs(LatinWord)
        Dim listOfEndings As List(Of INFLECTION_RECORD)

        For Each se In stemEndingPairs
            listOfEndings = buildListOfPossibleEndings(normaliseWord(se.possibleEnding))
            If (listOfEndings.Count > 0) Then
                Dim endingList As STEM_INFLECTIONLIST = New STEM_INFLECTIONLIST
                endingList.possibleStem = se.possibleStem
                endingList.possibleStemNormalised = normaliseWord(se.possibleStem)
                endingList.endingsList = listOfEndings
                inflectionPairs.Add(endingList)
            End If
        Next
        ' Returning here keeps the normal path from running into the error handler.
        Return inflectionPairs

Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ProcName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, Source:=ProcName, Description:=SavedErrdesc, HelpFile:=Nothing, HelpContext:=Nothing)
        Exit Function

    End Function

    Public Function generateStemEndingPairs(ByRef LatinWord As String) As STEM_ENDING_PAIR()
        Dim max_end As Integer
        Dim j As Integer

        Dim stemEndingPairsArray() As STEM_ENDING_PAIR = Nothing
        Dim stemEndingPairsIndex As Integer

        stemEndingPairsIndex = -1
        ' note: ending length can be no longer than 7 letters...

        ' Build the stem/ending combinations
        j = 0
        ' Example: amat gives amat/'', ama/t, am/at, a/mat and ''/amat, five pairs. A word of
        ' eight or more letters stops after eight pairs. An empty word still yields one pair.
        max_end = Len(LatinWord) ' end is at most LatinWord's length...

        ' length of ending is j
        While max_end >= 0 And j <= 7
            stemEndingPairsIndex = stemEndingPairsIndex + 1
            ReDim Preserve stemEndingPairsArray(stemEndingPairsIndex)
            stemEndingPairsArray(stemEndingPairsIndex) = New STEM_ENDING_PAIR
            stemEndingPairsArray(stemEndingPairsIndex).possibleStem = Mid(LatinWord, 1, max_end)
            stemEndingPairsArray(stemEndingPairsIndex).possibleEnding = Mid(LatinWord, max_end + 1)

            j = j + 1

            max_end = max_end - 1
        End While

        Return stemEndingPairsArray
    End Function

    Public Function buildListOfPossibleEndings(ByVal possibleEnding As String) As List(Of INFLECTION_RECORD)
        Dim listOfInflections As List(Of INFLECTION_RECORD) = New List(Of INFLECTION_RECORD)
        ' Use static global Array of INFLECTION_RECORDs loaded just once at start.
        ' Find each occurence of possibleEnding.

        Dim normalisedEnding As String
        normalisedEnding = normaliseWord(possibleEnding)

        ' get the list of INFLECTION_RECORDs for this ending
        If Not INFLECTS_MAP.ContainsKey(normalisedEnding) Then
            Return listOfInflections
        End If
        Dim pIRlist As List(Of INFLECTION_RECORD) = INFLECTS_MAP.Item(normalisedEnding)
        For Each inflectionRec As INFLECTION_RECORD In pIRlist
            listOfInflections.Add(New INFLECTION_RECORD(inflectionRec))
        Next
        Return listOfInflections
    End Function

End Class
