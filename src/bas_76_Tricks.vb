''' <summary>
''' Retries a Latin word under altered spellings and gathers whatever the retries parse into the
''' caller's 1-based PARSE_RECORD array, whose running count is passed alongside it. The public
''' entry points work through ordered lists of substitutions. These replace a leading string,
''' assimilate or undo the assimilation of a prefix's final consonant, swap one occurrence of a
''' string anywhere in the word, or double a consonant that sits between vowels. Every variant is
''' parsed through TWord by the word and syncopation services. Each batch of records that comes back
''' is appended behind "XXX" records describing the trick. Each list stops at the first step that
''' leaves the count above its threshold, so the order of the steps decides which spelling wins; two
''' of the tricks also prune the records they add.
''' </summary>
Public Class bas_76_Tricks

    ''' <summary>
    ''' Both services are created once per instance and shared by every TWord call, which passes
    ''' each spelled variant to them in turn.
    ''' </summary>
    Private wordService As New bas_75_Word
    Private syncopationService As New bas_76_Syncopation


    Public Sub Try_Tricks(ByVal LatinWord As String, ByVal LatinWordNormalised As String, _
                                        ByRef ParseArray() As PARSE_RECORD, _
                                        ByRef ParseArray_LAST As Integer)


        ' The procedure name goes into the log line and becomes the source of the re-raised error
        ' in the handler below.
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim c1 As String

        ' Any runtime error jumps to ErrorHandler, which logs it and raises it again, so the
        ' caller still sees the failure.
        On Error GoTo ErrorHandler

        Const NI_NI As String = ""

        ' An empty normalised word has nothing to alter, so no trick is tried and the array is
        ' left as it came in.
        If (LatinWordNormalised = NI_NI) Then Exit Sub

        ' The first letter chooses which list of leading-string tricks to run. Letters with no
        ' Case, and letters whose list produced nothing, fall through to the internal
        ' substitutions after End Select.
        c1 = Mid$(LatinWordNormalised, 1, 1)
        Select Case c1
            Case "a"

                ' Every step is followed by an exit once the count is above zero. The chain
                ' therefore expects an empty array on entry; with a non-zero count it stops after
                ' its first attempted step.
                Flip_Flop(LatinWordNormalised, "abs", "aps", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "acq", "adq", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "ante", "anti", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "auri", "aure", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "auri", "auru", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                ' Flip replaces only a leading "ae". An "ae" anywhere else in the word is tried
                ' later by the Internal call after End Select.
                Flip(LatinWordNormalised, "ae", "e", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip(LatinWordNormalised, "al", "hal", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "am", "ham", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "ar", "har", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "aur", "or", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "c"

                Flip(LatinWordNormalised, "circum", "circun", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                ' "co" to "com" is tried before "co" to "con" and before the con/com pair, so when
                ' more than one of these parses, this earlier spelling is the one kept.
                Flip(LatinWordNormalised, "co", "com", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "co", "con", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "con", "com", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "conl", "coll", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "el", "hel", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "d"

                Flip(LatinWordNormalised, "dampn", "damn", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "dij", "disj", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "dir", "disr", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "dir", "der", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "del", "dil", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "e"

                Flip_Flop(LatinWordNormalised, "ecf", "eff", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "ecs", "exs", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "es", "ess", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "ex", "exs", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "eid", "id", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "el", "hel", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "e", "ae", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "f"
                Flip_Flop(LatinWordNormalised, "faen", "fen", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "faen", "foen", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "fed", "foed", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "fet", "foet", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                ' For example, "fantasia" passes the length guard in Flip and is retried as
                ' "phantasia".
                Flip(LatinWordNormalised, "f", "ph", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "g"

                Flip(LatinWordNormalised, "gna", "na", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "h"

                Flip(LatinWordNormalised, "har", "ar", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "hal", "al", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "ham", "am", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "hel", "el", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "hol", "ol", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "hum", "um", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "i"

                ' Only words starting with "is" are changed. Any records that do not come from a
                ' verb with DECL 6 1 are taken out again inside iGrates.
                iGrates(LatinWordNormalised, ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "k"

                Flip(LatinWordNormalised, "k", "c", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "c", "k", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "l"

                Flip_Flop(LatinWordNormalised, "lub", "lib", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "m"

                Flip_Flop(LatinWordNormalised, "mani", "manu", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "n"

                Flip(LatinWordNormalised, "na", "gna", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                '               # Appears to be an Internal effect, but moved because of its frequency
                Flip_Flop(LatinWordNormalised, "nihil", "nil", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "o"

                Flip_Flop(LatinWordNormalised, "obt", "opt", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "obs", "ops", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "ol", "hol", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "opp", "op", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip(LatinWordNormalised, "or", "aur", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "p"

                Flip(LatinWordNormalised, "ph", "f", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip(LatinWordNormalised, "pre", "prae", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "q"


            Case "s"

                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "subsc", "susc", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "subsp", "susp", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "subc", "susc", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "succ", "susc", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "subt", "supt", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LatinWordNormalised, "subt", "sust", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "t"


                Flip_Flop(LatinWordNormalised, "transv", "trav", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "u"

                Flip_Flop(LatinWordNormalised, "ul", "hul", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LatinWordNormalised, "uol", "vul", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "y"

                ' A leading "y" is retried as "i". Note that Flip replaces only the first X1
                ' characters, not later ones.
                Flip(LatinWordNormalised, "y", "i", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "z"

                Flip(LatinWordNormalised, "z", "di", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


        End Select

        ' These run for every first letter, after the leading-string tricks above added nothing.
        ' Each one changes a single occurrence at a time, and every occurrence gets its own retry.
        Internal(LatinWordNormalised, "ae", "e", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "bul", "bol", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "bol", "bul", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "cl", "cul", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "cu", "quu", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "f", "ph", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "ph", "f", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        '    # Blocks the Hiatus word "abhinc" ...
        Internal(LatinWordNormalised, "h", "", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        'Both "oe" -> "e" here, and "ae" -> "e" above bust the diphthong "ae"
        Internal(LatinWordNormalised, "oe", "e", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        '   # Blocks "Vulcanus"
        Internal(LatinWordNormalised, "vul", "vol", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWordNormalised, "vol", "vul", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        '   #Trick? or medieval rendering? or error? in Vulgate
        Internal(LatinWordNormalised, "uol", "vul", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        ' This runs last, because it can remove records that are already in the array as well as
        ' the ones it adds.
        Adj_Terminal_IIS(LatinWordNormalised, ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Exit Sub
' Err.Number and Err.Description are copied before LogMessage runs, so the values that are
' re-raised are the ones from the original failure.
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Tries X2 in place of a leading X1 and appends whatever TWord finds. Nothing is removed again
    ''' afterwards, whatever the checks below find.
    ''' </summary>
    Sub Flip(ByVal LatinWord As String,
                                                   ByVal X1 As String,
                                                   ByVal X2 As String,
                                                  ByRef ParseArray() As PARSE_RECORD,
                                                 ByRef ParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim TempWord As String
        Dim I_L As Integer
        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ' This snapshot of the count lets the later tests tell whether this call added anything.
        ParseArray_LAST_IN = ParseArray_LAST

        I_L = Len(X1)
        ' At least two letters must follow X1. For example, "phi" with X1 = "ph" has length 3,
        ' which is less than 4, so it is skipped.
        If ((I_L + 2) > Len(LatinWord)) Then Exit Sub

        If Not (Mid$(LatinWord, 1, I_L) = X1) Then Exit Sub

        ' For X1 = "f", X2 = "ph" and the word "fantasia", the new word is "ph" & "antasia" =
        ' "phantasia".
        TempWord = X2 & Mid(LatinWord, I_L + 1)
        DebugDump(THIS_PROC, ":Try_Tricks=>Calling parseWord for '" & TempWord & "'")

        ' The third argument becomes the "Word mod X1/X2" description record, and the fourth
        ' becomes the meaning record placed ahead of the parses.
        TWord(TempWord, ParseArray, ParseArray_LAST, "Word mod " & X1 & "/" & X2, "An initial '" & X1 & "' may be rendered by '" & X2 & "'", False)

        If (ParseArray_LAST <= ParseArray_LAST_IN + 1 Or ParseArray_LAST < 2) Then Exit Sub

        If (ParseArray(ParseArray_LAST - 1).IR.Qual.PART = "TACKON") Then Exit Sub

        Exit Sub


ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Tries X1 to X2 first. The reverse direction runs only when the forward direction added no
    ''' entry at all.
    ''' </summary>
    Sub Flip_Flop(ByVal LatinWord As String,
                                                        ByVal X1 As String,
                                                        ByVal X2 As String,
                                                       ByRef ParseArray() As PARSE_RECORD,
                                                      ByRef ParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        Flip(LatinWord, X1, X2, ParseArray, ParseArray_LAST)
        ' Comparing with the count from before the first Flip catches an empty result from both
        ' services. For example, "apsens" fails "abs"→"aps", because it does not start with "abs",
        ' and is then retried as "absens".
        If (ParseArray_LAST_IN = ParseArray_LAST) Then Flip(LatinWord, X2, X1, ParseArray, ParseArray_LAST)

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Slur1 assimilates the prefix, and Slur2 is tried only when that added nothing. Slur2 undoes
    ''' an assimilation that is already in the word.
    ''' </summary>
    Sub Slur(ByVal LatinWord As String,
                                                ByVal X1 As String,
                                               ByRef ParseArray() As PARSE_RECORD,
                                              ByRef ParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        Slur1(LatinWord, X1, ParseArray, ParseArray_LAST)

        If (ParseArray_LAST_IN = ParseArray_LAST) Then Slur2(LatinWord, X1, ParseArray, ParseArray_LAST)

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Turns a written prefix X1 into its assimilated form by replacing the prefix's last letter
    ''' with a copy of the letter that follows it.
    ''' </summary>
    Sub Slur1(ByVal LatinWord As String,
                                                 ByVal X1 As String,
                                                ByRef ParseArray() As PARSE_RECORD,
                                               ByRef ParseArray_LAST As Integer)

        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim I_L As Integer
        Dim TempWord As String
        Dim TempMsg As String
        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        I_L = Len(X1)
        ' The word must be at least two letters longer than X1, so that a following letter exists
        ' to be copied.
        If (Len(LatinWord) < (I_L + 2)) Then Exit Sub

        If Not (Mid$(LatinWord, 1, I_L) = X1) Then Exit Sub

        ' Only a consonant after the prefix can take the prefix's last letter.
        If (isVowel(Convert.ToChar(Mid$(LatinWord, I_L + 1, 1)))) Then Exit Sub

        ' For X1 = "ad" and "adfero", this builds "a" & "f" & "fero" = "affero". For "in" and
        ' "inrumpo", it builds "irrumpo".
        TempWord = Mid$(X1, 1, I_L - 1) & Mid$(LatinWord, I_L + 1, 1) & Mid(LatinWord, I_L + 1)
        ' The "~" in the message stands for whatever letter was copied, since it changes from word
        ' to word.
        TempMsg = "An initial '" & X1 & "' may be rendered by " & Mid$(X1, 1, 1) & "~"

        DebugDump(THIS_PROC, ":Try_Tricks=>Calling TWord for '" & TempWord & "' - " & TempMsg)

        TWord(TempWord, ParseArray, ParseArray_LAST, "Slur " & X1 & "/" & Mid$(X1, 1, Len(X1) - 1) & "~", TempMsg, False)

        If (ParseArray_LAST <= ParseArray_LAST_IN + 1 Or ParseArray_LAST < 2) Then Exit Sub
        If (ParseArray(ParseArray_LAST - 1).IR.Qual.PART = "TACKON") Then Exit Sub

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Reverses Slur1. A word that starts with the prefix minus its last letter, followed by a
    ''' doubled consonant, is retried with the full prefix in place of the first copy.
    ''' </summary>
    Sub Slur2(ByVal LatinWord As String,
                                                 ByVal X1 As String,
                                                ByRef ParseArray() As PARSE_RECORD,
                                               ByRef ParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim I_L As Integer
        Dim TempWord As String
        Dim TempMsg As String
        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        I_L = Len(X1)
        If ((I_L + 2) > Len(LatinWord)) Then Exit Sub

        ' Only the first I_L-1 letters are compared. For "ad", that means a word starting with
        ' "a".
        If ((Mid$(LatinWord, 1, I_L - 1)) <> Mid$(X1, 1, I_L - 1)) Then Exit Sub

        ' The assimilated letter is a consonant, doubled by the letter after it.
        If (isVowel(Convert.ToChar(Mid$(LatinWord, I_L, 1)))) Then Exit Sub
        ' For "affero", letters 2 and 3 are both "f", so the test passes. The new word is "ad" &
        ' "fero" = "adfero".
        If (Mid$(LatinWord, I_L, 1) <> Mid$(LatinWord, I_L + 1, 1)) Then Exit Sub

        TempWord = X1 & Mid(LatinWord, I_L + 1)
        ' The message is finished by appending X1 in the TWord call below.
        TempMsg = "An initial '" & Mid$(X1, 1, I_L - 1) & "~' may be rendered by "

        DebugDump(THIS_PROC, ":Try_Tricks=>Calling Tword for '" & TempWord & "' - " & TempMsg)

        TWord(TempWord, ParseArray, ParseArray_LAST, "Slur " & X1 & "/" & Mid$(X1, 1, Len(X1) - 1) & "~", TempMsg & X1, False)

        If (ParseArray_LAST <= ParseArray_LAST_IN + 1 Or ParseArray_LAST < 2) Then Exit Sub
        If (ParseArray(ParseArray_LAST - 1).IR.Qual.PART = "TACKON") Then Exit Sub

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Retries a leading "is" as "iis", for example "isset" as "iisset". The added records are kept
    ''' only when the record they are judged by is a verb of DECL 6 1.
    ''' </summary>
    Sub iGrates(ByVal LatinWord As String,
                                                    ByRef ParseArray() As PARSE_RECORD,
                                                   ByRef ParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim TempMsg As String
        Dim TempWord As String
        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST
        If (Mid$(LatinWord, 1, 2) <> "is") Then Exit Sub
        TempWord = "i" & LatinWord
        TempMsg = "Some forms of eo stem 'i' grates with an 'is...' ending, so 'is' -> 'iis' "
        DebugDump(THIS_PROC, ":Try_Tricks=>Calling tWord for '" & TempWord & "' - " & TempMsg)

        TWord(TempWord, ParseArray, ParseArray_LAST, "Word mod is => iis", TempMsg, False)

        ' This exits when nothing was added, and then the count is unchanged. It also exits when
        ' at most one entry was added or fewer than two exist, and then whatever was added stays.
        If (ParseArray_LAST <= ParseArray_LAST_IN + 1 Or ParseArray_LAST < 2) Then Exit Sub

        ' This tests the entry just before the last one. If it is not a verb, the count is reset
        ' to its value on entry, which discards every entry this call added.
        If Not (ParseArray(ParseArray_LAST - 1).IR.Qual.PART = "V") Then
            ParseArray_LAST = ParseArray_LAST_IN
            Exit Sub
        End If

        ' DECL 6 1 keeps the new entries. Any other verb also falls through to the reset below.
        If (ParseArray(ParseArray_LAST - 1).IR.Qual.VERB.DECL.Which = 6 And ParseArray(ParseArray_LAST - 1).IR.Qual.VERB.DECL.Var = 1) Then Exit Sub
        ParseArray_LAST = ParseArray_LAST_IN
        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Tries "...is" as "...iis", then filters the whole array, not just the new records, keeping
    ''' the trick messages and only ADJ DECL 1 1 records in DAT or ABL plural. Example: "bonis" is
    ''' parsed as "bon" &amp; "iis" = "boniis". The word must be longer than three letters.
    ''' </summary>
    Sub Adj_Terminal_IIS(ByVal LatinWord As String,
                                                                 ByRef WordParseArray() As PARSE_RECORD,
                                                                ByRef WordParseArray_LAST As Integer)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim TempMsg As String
        Dim TempWord As String
        Dim I As Integer, J As Integer, I_L As Integer
        Dim kept As Integer = 0

        On Error GoTo ErrorHandler

        ' The word needs at least four letters, so that something is left before the ending that
        ' gets rebuilt.
        I_L = Len(LatinWord)
        If (I_L <= 3) Then Exit Sub
        ' Mid$ from I_L-1 for two characters takes the last two letters.
        If (Mid$(LatinWord, I_L - 1, 2) <> "is") Then Exit Sub

        TempWord = Mid$(LatinWord, 1, I_L - 2) & "iis"
        TempMsg = "A Terminal 'iis' on ADJ 1 1 DAT/ABL P might drop 'i'"
        DebugDump(THIS_PROC, ":Try_Tricks=>Calling TWord for '" & TempWord & "' - " & TempMsg)

        TWord(TempWord, WordParseArray, WordParseArray_LAST, "Word mod iis -> is", TempMsg, False)

        ' An empty array means neither service parsed the new word and nothing was there before,
        ' so there is nothing to filter.
        If (WordParseArray_LAST = 0) Then Exit Sub

        ' Walks downward so that shifting later entries left never skips one still to be checked.
        ' Every record failing the test is removed, whatever its source, including entries present
        ' before this call; the trick's "XXX" description and meaning records stay while any
        ' record does, and if none match, the count ends at 0.
        For J = WordParseArray_LAST To 1 Step -1

            ' Message entries are not counted in kept, so an array that holds only messages counts
            ' as having no kept records.
            If WordParseArray(J).isTricksMessage() Then Continue For

            If (WordParseArray(J).IR.Qual.PART = "ADJ") Then
                ' For example, with entries [message, message, matching ADJ, NOUN] the walk
                ' removes the NOUN at 4 (count becomes 3), counts the ADJ (kept = 1), skips both
                ' messages, and ends with 3 entries.
                If ((WordParseArray(J).IR.Qual.ADJ.DECL.Which = 1) And (WordParseArray(J).IR.Qual.ADJ.DECL.Var = 1) And ((WordParseArray(J).IR.Qual.ADJ.CS = "DAT") Or (WordParseArray(J).IR.Qual.ADJ.CS = "ABL")) And (WordParseArray(J).IR.Qual.ADJ.NUMBER = "P")) Then kept = kept + 1 : Continue For

                ' Each entry after J moves down one slot, which overwrites entry J. When J is the
                ' last entry, the loop does not run and only the count drops.
                For I = J To WordParseArray_LAST - 1
                    WordParseArray(I) = WordParseArray(I + 1)
                Next
                WordParseArray_LAST = WordParseArray_LAST - 1

                Continue For
            End If

            ' Any entry that is not ADJ is removed in the same way.
            For I = J To WordParseArray_LAST - 1
                WordParseArray(I) = WordParseArray(I + 1)
            Next
            WordParseArray_LAST = WordParseArray_LAST - 1
        Next J
        ' The messages alone, with no record to describe, are dropped too.
        If kept = 0 Then WordParseArray_LAST = 0

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' This runs the same kind of chain as Try_Tricks, but over internal substitutions only, and it
    ''' stops at the first step that leaves a non-zero count.
    ''' </summary>
    Public Sub Try_Mediaeval_Tricks(ByVal LatinWord As String, _
                                ByVal LatinWordNormalised As String, _
                                                      ByRef ParseArray() As PARSE_RECORD, _
                                                     ByRef ParseArray_LAST As Integer)


        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        On Error GoTo ErrorHandler

        Const NI_NI As String = ""

        ' Only this guard uses the normalised word. Every substitution below works on LatinWord as
        ' it was passed in.
        If (LatinWordNormalised = NI_NI) Then Exit Sub


        ' Each Internal call may try several variants, one per occurrence of X1, and all of them
        ' are appended before the exit check.
        Internal(LatinWord, "e", "ae", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "o", "u", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "i", "y", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "oe", "ae", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "ism", "sm", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "isp", "sp", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "ist", "st", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "iz", "z", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "esm", "sm", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "esp", "sp", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "est", "st", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "ez", "z", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "di", "z", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "f", "ph", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "is", "ix", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        ' The consonant swaps run in this order, so where two of them could both parse, the
        ' earlier one decides which records are kept.
        Internal(LatinWord, "b", "p", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "d", "t", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "v", "b", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        'There are so many "f=>v" changes in the Oxford Latin Dictionary, that these seems legitimate
        Internal(LatinWord, "v", "f", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "s", "x", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "ci", "ti", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        'Whacks "festinus"
        Internal(LatinWord, "nt", "nct", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "s", "ns", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "ch", "c", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        '   # Blocked "caecus" - because initially an algorithm that went backwards
        '   # from NOUN "ecus" replaced "caec" by "cec.
        '   # This was while introducing the idea of Stem Type "S" for stems that
        '   # had parts without suffixes. The "would be" paradigm was "NULL, "ECUS"

        Internal(LatinWord, "c", "ch", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "th", "t", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        Internal(LatinWord, "t", "th", ParseArray, ParseArray_LAST)
        If (ParseArray_LAST > 0) Then Exit Sub


        ' Double_Consonants is the last step, so no exit check follows it.
        Double_Consonants(LatinWord, ParseArray, ParseArray_LAST)

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Parses one spelled variant twice: once by the word service and once by the syncopation
    ''' service. Each nonempty result is appended to ParseArray with the trick's description and
    ''' meaning records in front of it. Every call shown in this class passes False for
    ''' tryPrefixAndSuffix.
    ''' </summary>
    Private Sub TWord(ByVal LatinWord As String,
                                       ByRef ParseArray() As PARSE_RECORD, _
                                       ByRef ParseArray_LAST As Integer, _
                                       ByVal Trick_Description As String, _
                                       ByRef XXX_Meaning As String, _
                                       ByVal tryPrefixAndSuffix As Boolean)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim WordParseArray() As PARSE_RECORD = Nothing
        Dim WordParseArray_LAST As Integer = 0

        On Error GoTo ErrorHandler


        ' The variant is passed as both of the first two arguments. Results go into a local array
        ' that starts empty, so they can be counted and labelled before they are merged.
        wordService.Word(LatinWord, LatinWord, WordParseArray, WordParseArray_LAST, tryPrefixAndSuffix)
        AddToParseArrayAddTricksMessages(WordParseArray, WordParseArray_LAST, ParseArray, ParseArray_LAST, Trick_Description, XXX_Meaning)

        ' The local array is cleared before the second pass, so syncopation results are not mixed
        ' with the word results. If both passes succeed, ParseArray gets description, meaning and
        ' word records, followed by a second description, meaning and syncopation records.
        WordParseArray = Nothing
        WordParseArray_LAST = 0

        syncopationService.Syncopation(LatinWord, WordParseArray, WordParseArray_LAST)
        AddToParseArrayAddTricksMessages(WordParseArray, WordParseArray_LAST, ParseArray, ParseArray_LAST, Trick_Description, XXX_Meaning)

        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub

    ''' <summary>
    ''' Appends one batch of parses to ParseArray, with up to two "XXX" records in front of it. Each
    ''' append grows the array by one with ReDim Preserve, and filling starts at index 1 when the
    ''' count is 0.
    ''' </summary>
    Private Sub AddToParseArrayAddTricksMessages(ByRef WordParseArray() As PARSE_RECORD,
                                                 ByRef WordParseArray_LAST As Integer,
                                                 ByRef ParseArray() As PARSE_RECORD,
                                                 ByRef ParseArray_LAST As Integer,
                                                 ByVal Trick_Description As String,
                                                 ByRef XXX_Meaning As String)

        ' An empty batch adds nothing, so trick messages never appear without parses after them.
        If (WordParseArray_LAST = 0) Then
            Exit Sub
        End If

        If (Trick_Description <> "") Then
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            Dim PR1 As New PARSE_RECORD
            PR1.Stem = Trick_Description
            ' D_K "XXX" marks the entry as a message. Its text is carried in Stem instead of a
            ' real stem.
            PR1.D_K = "XXX"
            ' Both message records copy MNPC from the first record of the batch they introduce.
            PR1.MNPC = WordParseArray(1).MNPC
            ParseArray(ParseArray_LAST) = PR1
        End If

        ' The test looks at the entry now at the end of ParseArray. That is the description record
        ' when one was just appended; otherwise it is whatever the caller's array already ended
        ' with.
        If (XXX_Meaning <> "") AndAlso (ParseArray(ParseArray_LAST).IR.Qual.PART <> "TACKON") Then
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            Dim PR As New PARSE_RECORD
            PR.Stem = XXX_Meaning
            PR.D_K = "XXX"
            PR.MNPC = WordParseArray(1).MNPC
            ParseArray(ParseArray_LAST) = PR
        End If

        Dim I As Integer
        ' The batch is appended in its original order, after the message records.
        For I = 1 To WordParseArray_LAST
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(ParseArray_LAST)
            ParseArray(ParseArray_LAST) = WordParseArray(I)
        Next I

    End Sub
    ''' <summary>
    ''' Tries X2 in place of each occurrence of X1, anywhere in the word, including at the start.
    ''' Unlike the Flip chain, every variant is parsed here, even after an earlier one succeeds.
    ''' </summary>
    Sub Internal(ByVal LatinWord As String, _
                                                    ByVal X1 As String, _
                                                    ByVal X2 As String, _
                                                   ByRef ParseArray() As PARSE_RECORD, _
                                                  ByRef ParseArray_LAST As Integer)

        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim TempWordFragment As String
        Dim TempMsg As String

        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        ' For "cetera" with X1 "e" and X2 "ae", the variants are "caetera" and "cetaera". Only one
        ' occurrence is changed in each variant.
        Dim changes = internalChange(LatinWord, X1, X2)

        ' One message is shared by all the variants. The description record names the X1/X2 pair,
        ' not the position that was changed.
        TempMsg = "An internal '" & X1 & "' might be rendered by '" & X2 & "'"
        For Each XXX As String In changes
            TempWordFragment = XXX
            DebugDump(THIS_PROC, ":Try_Tricks_Medieval=>Calling Tword for '" & TempWordFragment & "' - " & TempMsg)

            TWord(TempWordFragment, ParseArray, ParseArray_LAST, "Word mod " & X1 & "/" & X2, TempMsg, False)
        Next


        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Returns one string per position at which X1 matches, with that occurrence replaced by X2.
    ''' Overlapping matches each count, so "ss" in "sss" yields two variants.
    ''' </summary>
    Function internalChange(ByVal LatinWord As String,
                               ByVal X1 As String,
                               ByVal X2 As String) As List(Of String)
        Dim changes As New List(Of String)

        Dim X1len As Integer = Len(X1)
        ' This is the number of starting positions at which X1 still fits. If X1 is longer than
        ' the word, the value is zero or less, the loop does not run, and the list comes back
        ' empty.
        Dim entries As Integer = Len(LatinWord) - X1len + 1

        For i As Integer = 1 To entries
            If (Mid(LatinWord, i, X1len) = X1) Then
                ' Mid with no length argument takes the rest of the word after the matched text.
                ' An empty X2 therefore just deletes the match.
                changes.Add(Mid(LatinWord, 1, i - 1) & X2 & Mid(LatinWord, i + X1len))
            End If
        Next

        Return changes
    End Function
    ''' <summary>
    ''' Retries the word with one consonant doubled at a time, using every position that
    ''' tryDoublingConsonants finds. Each variant is parsed through TWord with its own description.
    ''' </summary>
    Sub Double_Consonants(ByVal LatinWord As String,
                                                                 ByRef ParseArray() As PARSE_RECORD,
                                                                 ByRef ParseArray_LAST As Integer)

        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim TempMsg As String

        Dim ParseArray_LAST_IN As Integer

        On Error GoTo ErrorHandler

        ParseArray_LAST_IN = ParseArray_LAST

        Dim doubleConsonants = tryDoublingConsonants(LatinWord)
        ' A word with no vowel-consonant-vowel sequence gives an empty list, and nothing is tried.
        If (doubleConsonants Is Nothing) OrElse (doubleConsonants.Count = 0) Then Exit Sub

        TempMsg = "A doubled consonant may be rendered by just the single  MEDIEVAL"

        For Each packet As DoubledConsonantsPacket In doubleConsonants
            DebugDump(THIS_PROC, ":Try_Tricks_Medieval=>Calling TWord for '" & packet.tempWord & "' - " & TempMsg)

            ' The description reads like "Word mod p -> pp", built from the single and doubled
            ' letter that are stored in the packet.
            TWord(packet.tempWord, ParseArray, ParseArray_LAST, "Word mod " & packet.X1 & " -> " & packet.X2, TempMsg, False)
        Next


        Exit Sub

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Carries one candidate spelling, together with the single letter (X1) and the doubled letter
    ''' (X2), which are used for the description.
    ''' </summary>
    Public Class DoubledConsonantsPacket
        Public tempWord As String
        Public X1 As String
        Public X2 As String
    End Class
    ''' <summary>
    ''' Builds a candidate for each consonant that sits between two letters that pass isVowel. Words
    ''' shorter than three letters give an empty list.
    ''' </summary>
    Function tryDoublingConsonants(ByRef Latinword As String) As List(Of DoubledConsonantsPacket)
        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim packets As New List(Of DoubledConsonantsPacket)

        Dim I_L As Integer
        On Error GoTo ErrorHandler

        I_L = Len(Latinword)

        Dim Double_Char As Char, First_Char As Char, Second_Char As Char
        ' The range starts at 2 and ends at I_L-1, so every tested letter has a neighbour on both
        ' sides.
        For III As Integer = 2 To I_L - 1
            First_Char = Convert.ToChar(Mid$(Latinword, III - 1, 1))
            Double_Char = Convert.ToChar(Mid$(Latinword, III, 1))
            Second_Char = Convert.ToChar(Mid$(Latinword, III + 1, 1))
            ' All three tests must pass: vowels on both sides, and no vowel in the middle.
            If Not (isVowel(First_Char)) Then Continue For
            If Not (isVowel(Second_Char)) Then Continue For
            If (isVowel(Double_Char)) Then Continue For

            Dim packet As New DoubledConsonantsPacket
            ' The first part ends with the middle letter, and the second part starts with it
            ' again, so that letter appears twice. For example, "opidum" at position 2 becomes
            ' "op" & "pidum" = "oppidum".
            packet.tempWord = Mid$(Latinword, 1, III) & Mid(Latinword, III)
            packet.X1 = CStr(Double_Char)
            packet.X2 = CStr(Double_Char) & CStr(Double_Char)
            packets.Add(packet)
        Next III


        Return packets

ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Function
    ''' <summary>
    ''' Runs leading-string and prefix-assimilation tricks chosen by the first letter, stopping once
    ''' the count passes the threshold after a step.
    ''' </summary>
    Public Sub Try_Slury(ByVal LocalLatinWord As String, _
                                                 ByRef ParseArray() As PARSE_RECORD, _
                                                ByRef ParseArray_LAST As Integer)


        Dim THIS_PROC As String = System.Reflection.MethodBase.GetCurrentMethod().Name

        Dim c1 As String

        On Error GoTo ErrorHandler

        ' An empty word gives an empty c1, which matches no Case, so nothing is tried.
        c1 = Mid$(LocalLatinWord, 1, 1)
        Select Case c1
            Case "a"

                ' ########### Some, but not all, changes will eventually
                ' ########### be subsumed by the Prefix/Compound Table
                Flip_Flop(LocalLatinWord, "abs", "aps", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LocalLatinWord, "acq", "adq", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LocalLatinWord, "ante", "anti", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LocalLatinWord, "auri", "aure", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                Flip_Flop(LocalLatinWord, "auri", "auru", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                ' The "ad" slur is tried after all the "a" flips. For example, "affero" reaches
                ' Slur2 and is retried as "adfero".
                Slur(LocalLatinWord, "ad", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "c"

                Flip(LocalLatinWord, "circum", "circun", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LocalLatinWord, "con", "com", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip(LocalLatinWord, "co", "com", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip(LocalLatinWord, "co", "con", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


                Flip_Flop(LocalLatinWord, "conl", "coll", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "i"
                '#THis subsumes "inl" => "ill", which gives "illustrare"
                Slur(LocalLatinWord, "in", ParseArray, ParseArray_LAST)
                ' The steps for "i" stop only when more than one entry is present, while the other
                ' letters stop at any entry.
                If (ParseArray_LAST > 1) Then Exit Sub


                ' ########### Will eventually be subsumed by the Word Prefix Table
                ' ########### SHOULD be subsumed by the Slur entry above.
                Flip_Flop(LocalLatinWord, "inb", "imb", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 1) Then Exit Sub


                ' ########### Will eventually be subsumed by the Word Prefix Table
                ' ########### SHOULD be subsumed by the Slur entry above.
                Flip_Flop(LocalLatinWord, "inp", "imp", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 1) Then Exit Sub

            Case "n"

                Flip(LocalLatinWord, "nun", "non", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "o"

                Slur(LocalLatinWord, "ob", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub


            Case "q"

                Flip_Flop(LocalLatinWord, "quadri", "quadru", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

            Case "s"

                ' ########### Very short stem removal
                Flip(LocalLatinWord, "se", "ce", ParseArray, ParseArray_LAST)
                If (ParseArray_LAST > 0) Then Exit Sub

                ' This is the last step for "s", so no exit check follows it.
                Slur(LocalLatinWord, "sub", ParseArray, ParseArray_LAST)
        End Select

        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)
    End Sub
End Class
