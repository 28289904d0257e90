''' <summary>
''' Tries to read a word as two known words run together, cutting it at each position in turn and
''' parsing both pieces with the shared bas_75_Word instance. A cut counts only if its first piece
''' is not one of the prefixes tested by COMMON_PREFIX and each piece keeps at least one reading
''' once abbreviations are dropped. The first such cut appends a summary record and the kept
''' readings of both pieces to the caller's ParseArray, advancing ParseArray_LAST, and ends the
''' search. Errors are logged and raised again to the caller.
''' </summary>
Public Module bas_76_Two_Words

    ''' <summary>
    ''' Shared by every call; after each Word call, the record array and count passed to it are read
    ''' as that piece's results.
    ''' </summary>
    Dim cWORD As New QuickLatin.bas_75_Word
    'Doesn't proceed to analysis of WORD if first two letters are a prefix which could falsely
    'amalgamate two words, according to rules of shortest prefix and longest stem
    '-thus disco would be fine as dis + co is impossible, where discit might be incorrectly
    'assessed as disc + i + t
    Public Sub Two_Words(LatinWord As String,
        LatinWordNormalised As String,
        ByRef ParseArray() As QuickLatin.PARSE_RECORD,
        ByRef ParseArray_LAST As Integer)
        'Break input word into two words   if both  parts recognised  return  both  word parses
        'return a precis phrase, and parse phrase 1, and parse phrase 2

        Const ProcName As String = "TWO_WORDS"
        On Error GoTo Err_Handler
        Dim PA_C As Integer
        '-------------------------------------------
        DebugDump(ProcName, "Entering " & ProcName & "  PA_LAST = " & ParseArray_LAST)
        DebugDump(ProcName, ".")
        '-------------------------------------------

        '	This procedure divides a word in two parts, and then parses each of them

        '   start from begin to make first word    LWN = LinWordNormalised
        '	word part recognised as unique abbreviation are ignored

        If LatinWordNormalised = "" Or
            Len(LatinWordNormalised) < 5 Then
            ' Words under five letters leave ParseArray and ParseArray_LAST untouched.
            Exit Sub
        End If
        Dim LatinFirstPart As String
        Dim LatinSecondPart As String
        Dim LatinFirstPartNzd As String
        Dim LatinSecondPartNzd As String

        'Array of PR_REC for first phrase

        Dim PRE_first() As QuickLatin.PARSE_RECORD
        Dim PRE_first_FIRST As Integer
        Dim PRE_first_LAST As Integer

        'Array of PR_REC for second phrase

        Dim PRE_second() As QuickLatin.PARSE_RECORD
        Dim PRE_second_FIRST As Integer

        'Array of PR_REC returned by the word parser

        Dim PRE_found() As QuickLatin.PARSE_RECORD
        Dim Index As Integer
        Dim Index1 As Integer

        Dim numF As Boolean
        Dim numS As Boolean
        ' Cuts run from 2 to length minus 2, so each piece has at least two letters; a six-letter
        ' word is tried as 2+4, then 3+3, then 4+2. The same cut is applied to LatinWord, which is
        ' expected to be as long as the normalised form.
        For Index = 2 To Len(LatinWordNormalised) - 2

            ' The number flags belong to one cut; without this reset, a NUM reading from an
            ' earlier rejected cut would carry into the next.
            numF = False
            numS = False
            LatinFirstPart = Left(LatinWord, Index)
            LatinSecondPart = Right(LatinWord, Len(LatinWord) - Index)
            LatinFirstPartNzd = Left(LatinWordNormalised, Index)
            LatinSecondPartNzd = Right(LatinWordNormalised, Len(LatinWordNormalised) - Index)

            ' Only an exact match skips a cut, so for a word starting "sub" the cut after "sub" is
            ' skipped but the cuts after "su" and "subX" are still tried.
            If COMMON_PREFIX(LatinFirstPartNzd) Then GoTo NEXTINDEX

            ' The array and count are reset before each lookup, and afterwards the count is taken
            ' as the number of records, read from index 1.
            PRE_found = Nothing
            PRE_first_LAST = 0
            cWORD.Word(LatinFirstPart, LatinFirstPartNzd, PRE_found, PRE_first_LAST, False)

            If PRE_first_LAST = 0 Then GoTo NEXTINDEX
            DebugDump(ProcName, "HIT first  " & LatinFirstPartNzd & "  PA_LAST = " & PRE_first_LAST)
            '_______________________________________
            PRE_first = Nothing
            ' PRE_first_FIRST counts the kept readings and is also the top index of PRE_first,
            ' whose slot 0 stays empty.
            PRE_first_FIRST = 0

            '   discard abbreviations

            For Index1 = 1 To PRE_first_LAST

                ' An abbreviation reading of an adjective, noun or pronoun is dropped; readings of
                ' any other part of speech are kept.
                If (PRE_found(Index1).IR.Qual.PART = "ADJ") AndAlso
                    PRE_found(Index1).IR.Qual.ADJ.DECL.isAbbreviation Then GoTo NEXTINDEX1
                If (PRE_found(Index1).IR.Qual.PART = "N") AndAlso
                    PRE_found(Index1).IR.Qual.NOUN.DECL.isAbbreviation Then GoTo NEXTINDEX1
                If (PRE_found(Index1).IR.Qual.PART = "PRON") AndAlso
                    PRE_found(Index1).IR.Qual.PRON.DECL.isAbbreviation Then GoTo NEXTINDEX1

                If PRE_found(Index1).IR.Qual.PART = "NUM" Then numF = True

                PRE_first_FIRST = PRE_first_FIRST + 1
                Array.Resize(PRE_first, PRE_first_FIRST + 1)
                PRE_first(PRE_first_FIRST) = PRE_found(Index1)

NEXTINDEX1:
            Next
            '--------------------------------------
            If PRE_first_FIRST = 0 Then GoTo NEXTINDEX

            '   repeat the process for the second part

            PRE_found = Nothing
            PRE_first_LAST = 0
            cWORD.Word(LatinSecondPart, LatinSecondPartNzd, PRE_found, PRE_first_LAST, False)

            If PRE_first_LAST = 0 Then GoTo NEXTINDEX
            DebugDump(ProcName, "HIT second  " & LatinSecondPartNzd & "  PA_LAST = " & PRE_first_LAST)

            PRE_second = Nothing
            PRE_second_FIRST = 0
            For Index1 = 1 To PRE_first_LAST

                If (PRE_found(Index1).IR.Qual.PART = "ADJ") AndAlso
                    PRE_found(Index1).IR.Qual.ADJ.DECL.isAbbreviation Then GoTo NEXTINDEX2
                If (PRE_found(Index1).IR.Qual.PART = "N") AndAlso
                    PRE_found(Index1).IR.Qual.NOUN.DECL.isAbbreviation Then GoTo NEXTINDEX2
                If (PRE_found(Index1).IR.Qual.PART = "PRON") AndAlso
                    PRE_found(Index1).IR.Qual.PRON.DECL.isAbbreviation Then GoTo NEXTINDEX2


                If PRE_found(Index1).IR.Qual.PART = "NUM" Then numS = True
                PRE_second_FIRST = PRE_second_FIRST + 1
                ReDim Preserve PRE_second(PRE_second_FIRST)
                PRE_second(PRE_second_FIRST) = PRE_found(Index1)
NEXTINDEX2:
            Next
            ' Getting past here means both pieces kept at least one reading, so this cut is
            ' accepted.
            If PRE_second_FIRST = 0 Then GoTo NEXTINDEX
            '-----------------------------------------------------------
            '   add phrase and return
            '---------------------------------------------------
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            ' The summary record goes first, marked with D_K "XXX" and borrowing the MNPC of the
            ' first kept reading of the first piece; its Stem field carries explanatory text
            ' rather than a stem.
            ParseArray(ParseArray_LAST) = New PARSE_RECORD
            ParseArray(ParseArray_LAST).D_K = "XXX"
            ParseArray(ParseArray_LAST).MNPC = PRE_first(1).MNPC
            ' When both pieces have a NUM reading, the text calls it a compound number and only
            ' NUM readings are copied below; otherwise every kept reading of both pieces is
            ' copied.
            If numF And numS Then
                ParseArray(ParseArray_LAST).Stem =
                    "It is very likely a compound number    " & LatinFirstPartNzd & " + " & LatinSecondPartNzd
            Else
                ParseArray(ParseArray_LAST).Stem =
                    "May be 2 words combined (" & LatinFirstPartNzd & " + " & LatinSecondPartNzd & ") If not obvious, probably incorrect"
            End If
            For PA_C = 1 To PRE_first_FIRST
                ' In the compound-number case, a piece's non-numeric readings are left out.
                If numF And numS And PRE_first(PA_C).IR.Qual.PART <> "NUM" Then GoTo continul
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(ParseArray_LAST)
                ParseArray(ParseArray_LAST) = PRE_first(PA_C)
continul:
            Next
            For PA_C = 1 To PRE_second_FIRST
                If numF And numS And PRE_second(PA_C).IR.Qual.PART <> "NUM" Then GoTo continul2
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(ParseArray_LAST)
                ParseArray(ParseArray_LAST) = PRE_second(PA_C)
continul2:
            Next
            ' Stops at the first accepted cut, so longer first pieces are never tried and at most
            ' one summary record is added per call.
            Exit Sub
NEXTINDEX:
        Next



Exit_Here:

        Exit Sub

Err_Handler:

        ' Errors, including any from the word parser, are logged with the procedure name and
        ' raised again to the caller.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)
        Resume Exit_Here

    End Sub

    ''' <summary>
    ''' Tests for exact equality with eleven fixed strings, so a first piece that merely begins with
    ''' one of them still passes.
    ''' </summary>
    Function COMMON_PREFIX(s As String) As Boolean

        If (s = "dis" Or
                s = "ex" Or
                s = "in" Or
                s = "per" Or
                s = "prae" Or
                s = "pro" Or
                s = "re" Or
                s = "si" Or
                s = "sub" Or
                s = "super" Or
                s = "trans") Then

            Return True
        Else
            Return False
        End If

    End Function


End Module
