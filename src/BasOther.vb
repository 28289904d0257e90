''' <summary>
''' Builds a plain-text grammar report for every entry in bas_40_LatinWordArray_Types.LatinWordArray
''' and writes it to a file in one step. Each word token that has parse data goes to
''' bas_40_ShowGrammarService.ShowGrammarW, along with the words on either side of it. All output is
''' collected in one string, and the file is opened only after the loop ends.
''' </summary>
Public Module basOther

    Public Sub LatinWordWhitakerToFile(ByVal OPFileName As String)

        Dim PreviousWord As String
        Dim NextWord As String
        Dim i As Integer
        Dim s As String
        Dim sWord As bas_40_ShowGrammarService
        Dim iFile As Integer

        s = ""
        Dim iStart = 1

        ' Index 0 is never visited, so PreviousWord stays empty at i = 1 and NextWord stays empty
        ' at the upper bound.
        For i = iStart To UBound(bas_40_LatinWordArray_Types.LatinWordArray)
            NextWord = ""
            If i < UBound(bas_40_LatinWordArray_Types.LatinWordArray) Then NextWord = bas_40_LatinWordArray_Types.LatinWordArray(i + 1).LatinWord
            PreviousWord = ""
            If i > 1 Then PreviousWord = bas_40_LatinWordArray_Types.LatinWordArray(i - 1).LatinWord
            If bas_40_LatinWordArray_Types.LatinWordArray(i).Type <> LatinWordType.TOKEN_TYPE.WORD Then
                s = s & "Other token: '" & bas_40_LatinWordArray_Types.LatinWordArray(i).LatinWord & "'" & vbCrLf & vbCrLf
                ' A non-word token gets only its quoted line and skips the grammar lookup.
                GoTo 300
            End If

            'we probably have a latin word

            'we may just have a single possiblity from Whitaker

            If bas_40_LatinWordArray_Types.LatinWordArray(i).WordParseArray Is Nothing Then
                s = s & "No information about '" & bas_40_LatinWordArray_Types.LatinWordArray(i).LatinWord & "'" & vbCrLf & vbCrLf

            Else
                sWord = New bas_40_ShowGrammarService()
                s = s & sWord.ShowGrammarW(bas_40_LatinWordArray_Types.LatinWordArray(i).WordParseArray, bas_40_LatinWordArray_Types.LatinWordArray(i).LatinWord, NextWord, PreviousWord)
            End If

300:
        Next i
Exit_Sub:

        iFile = FreeFile()
        ' OpenMode.Output replaces any existing file; with no entries past index 0 it still writes
        ' one empty line.
        FileOpen(iFile, OPFileName, OpenMode.Output, OpenAccess.Write)
        PrintLine(iFile, s)
        FileClose(iFile)
    End Sub


End Module
