' Turns one Latin word into an array of parse records by running recognition passes in a fixed
' order, most of them tried only while every earlier pass has found nothing.
' parseWordLatinToEnglish drives the work: it calls parseWord for Roman numerals, the main
' dictionary pass, slur tricks, syncopation, tackon stripping and a prefix and suffix reparse,
' then falls back to tricks, tackon tricks, prefix syncope and a two-word split. List_Stems then
' appends adverb readings of certain adjectives, List_Sweep drops disallowed and rarer or
' out-of-period parses, and setMeaningFields fills the meaning fields of each survivor. Every
' array is used from index 1 with a separate _LAST count, index 0 stays unused, and each append
' grows the array with ReDim Preserve. HAVE_DONE_ENCLITIC is passed by reference through the
' passes so that once ENCLITIC has added a tackon reading, later tackon passes add nothing.
Imports System.Collections.Generic
Imports System.Reflection
Imports QuickLatin.bas71_EnglishWordForms
Imports QuickLatin.bas_40_ShowGrammar

Public Class bas_70_ProcessLatinWord

    Private Shared ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger("bas_70_ProcessLatinWord")
    ''' <summary>
    ''' Each service is created once per instance and reused for every word this instance parses.
    ''' </summary>
    Private displayMeaningService As QuickLatin.bas71_EnglishWordForms.bas71_EnglishWordFormsService = New QuickLatin.bas71_EnglishWordForms.bas71_EnglishWordFormsService()
    Private numeralService As bas_76_Numerals = New bas_76_Numerals()
    Private meaningService As QuickLatin.bas_40_ShowGrammar.ShowGrammarMeaningService = New ShowGrammarMeaningService()
    Private syncopationService As bas_76_Syncopation = New bas_76_Syncopation()
    Private wordService As bas_75_Word = New bas_75_Word()
    Private tricksService As bas_76_Tricks = New bas_76_Tricks()
    Private prefixSyncopationService As bas_76_Prefix_Syncope = New bas_76_Prefix_Syncope()

    ''' <summary>
    ''' Entry point for one word: clears the output, runs parseWord, then runs each fallback only
    ''' while WordParseArray_LAST is still 0, so the first pass that yields records decides where
    ''' the results come from. The adverb, sweep and meaning steps then run on whatever was
    ''' collected, even when it is empty. Any exception is logged and reported through ThrewError,
    ''' which is only ever set to True here, so the caller must start it at False.
    ''' </summary>
    Sub parseWordLatinToEnglish( _
                    ByVal LatinWord As String,
                    ByRef WordParseArray() As PARSE_RECORD,
                    ByRef WordParseArray_LAST As Integer,
                    ByRef ThrewError As Boolean,
                    ByVal TwoWords As Boolean)
        Try
            Dim normalizedLatinWord As String
            'Any escape passes
            WordParseArray_LAST = 0
            WordParseArray = Nothing
            ' Later passes receive both the original and the normalised spelling, and the original
            ' is also written into every record at the end.
            normalizedLatinWord = bas_99_String.normaliseWord(LatinWord)
            ' Starts False; parseWord sets it when ENCLITIC adds a tackon reading, and
            ' Tricks_Enclitic then returns nothing.
            Dim HAVE_DONE_ENCLITIC As Boolean = False

            parseWord(LatinWord, normalizedLatinWord, _
                      WordParseArray, WordParseArray_LAST, HAVE_DONE_ENCLITIC, True)

            If WordParseArray_LAST = 0 Then tricksService.Try_Tricks(LatinWord, normalizedLatinWord, WordParseArray, WordParseArray_LAST)
            ' Runs only when the plain tricks above found nothing, so at most one of the two trick
            ' passes contributes here.
            If WordParseArray_LAST = 0 Then tricksService.Try_Mediaeval_Tricks(LatinWord, normalizedLatinWord, WordParseArray, WordParseArray_LAST)

            If WordParseArray_LAST = 0 Then
                ' Tricks_Enclitic returns, for each tackon that led to a result, the tackon record
                ' followed by that tackon's parses; they are appended in that order from index 1.
                Dim NewWordParseRecords As List(Of PARSE_RECORD) = Tricks_Enclitic(LatinWord, HAVE_DONE_ENCLITIC)
                For Each PR As PARSE_RECORD In NewWordParseRecords
                    WordParseArray_LAST = WordParseArray_LAST + 1
                    ' Resizing to 0 To LAST keeps index 0 as an unused slot, matching every other
                    ' array in this class.
                    ReDim Preserve WordParseArray(0 To WordParseArray_LAST)
                    WordParseArray(WordParseArray_LAST) = PR
                Next
            End If


            'New (mine) escape pass
            If WordParseArray_LAST = 0 Then prefixSyncopationService.Prefix_Syncope(LatinWord, WordParseArray, WordParseArray_LAST)

            ' The two-word split is the last fallback and is attempted only when the caller asked
            ' for it.
            If WordParseArray_LAST = 0 AndAlso TwoWords Then bas_76_Two_Words.Two_Words(LatinWord, normalizedLatinWord, WordParseArray, WordParseArray_LAST)

            ' Adverb readings are added before the sweep so that they are filtered by the same
            ' rules as every other record.
            List_Stems(WordParseArray, WordParseArray_LAST)
            List_Sweep(WordParseArray, WordParseArray_LAST)

            Dim I As Integer
            ' Each record is replaced by the one setMeaningFields returns, then the original
            ' spelling is written into it, including records parsed from a stripped or altered
            ' form.
            For I = 1 To WordParseArray_LAST
                WordParseArray(I) = setMeaningFields(WordParseArray(I))
                WordParseArray(I).LatinWord = LatinWord
            Next
        Catch ex As Exception
            ' The error number and description are kept in the shared SavedErrno and SavedErrdesc
            ' fields before logging.
            SavedErrno = Err.Number
            SavedErrdesc = Err.Description
            log.Error(SavedErrno & "-" & SavedErrdesc, ex)
            'ncessary to support old message box in main form;
            ThrewError = True
        End Try
    End Sub

    ''' <summary>
    ''' Fills the meaning fields of one record according to its dictionary kind D_K: GEN records
    ''' take kind and meaning from their dictionary entry, ADDONS, PREFIX and SUFFIX records take
    ''' them from the addon table, UNIQUES records are left unchanged, and DUMMY records show the
    ''' word itself or its nominative. The record is changed and also returned. Errors are logged
    ''' and raised again to the caller.
    ''' </summary>
    Public Function setMeaningFields(ByRef PR As PARSE_RECORD) As PARSE_RECORD
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR

        ' D_K is trimmed because it may carry padding; a value matching no case leaves the record
        ' unchanged.
        Select Case Trim(PR.D_K)
            Case "GEN"
                Dim DE As DICTIONARY_ENTRY
                ' MNPC indexes the dictionary entry this parse came from.
                DE = bas_77_DE.GetDE(PR.MNPC)
                'LEGACY: needed to display KIND as -- (consider making this N/A or #)
                If DE.PartEntry.Part <> "PRON" Then
                    ' Pronouns keep whatever KIND the record already had.
                    PR.KIND = Trim(DE.Kind)
                End If

                PR.Mean = DE.Mean
                If DE.PartEntry.Part = "NUM" Then
                    ' For numerals the stored meaning is replaced by one built from the entry kind
                    ' and the numeral sort of this inflection.
                    PR.Mean = bas_77_Dictionary_Meaning.getConstructedMeaning(DE.Kind, PR.IR.Qual.NUM.SORT)
                End If

                'To indicate that enclytics work
                If Left(DE.Mean, 1) = "|" Then
                    PR.DelInd = "D"
                End If

                PR.MEAN_BASE = DE.MeanBase
                PR.MEAN_BASE_CODE = DE.MeanBaseCode

                If PR.Stem.StartsWith("PPL+") Then
                End If

                'Set MEAN_DISPLAY
                PR.MEAN_DISPLAY = Me.displayMeaningService.getDisplayMeaning(PR.MEAN_BASE, PR, DE.Kind, DE.PartEntry.Decl.Which, DE.PartEntry.Decl.Var, DE.Form)

            Case "ADDONS", "PREFIX", "SUFFIX"
                'Never touch what is set as a default.
                'So use a copy of what is set as default
                bas_77_Dictionary_Meaning.GetAddonMeaning(PR.MNPC, PR.Mean)

                'ADDONS_ARRAY: {MNPC, OKEY, Mean, MEAN_BASE, MEAN_BASE_CODE, Override}
                If ADDONS_ARRAY(PR.MNPC).Override <> "" Then
                    PR.MEAN_BASE = Trim(ADDONS_ARRAY(PR.MNPC).Override)
                Else
                    PR.MEAN_BASE = Trim(ADDONS_ARRAY(PR.MNPC).MEAN_BASE)
                    PR.MEAN_BASE_CODE = ADDONS_ARRAY(PR.MNPC).MEAN_BASE_CODE
                End If

                ' Addons display their base meaning unchanged and never carry a KIND.
                PR.MEAN_DISPLAY = PR.MEAN_BASE
                PR.KIND = ""

            Case "UNIQUES"
                'Priority 99
                Exit Select

            Case "DUMMY" 'This is a DUMMY parse that displays the original word
                Dim Dummy_MEAN_BASE As String = ""
                Dim DUMMY_FORM As String = ""

                ' Only nouns get a nominative built from stem, ending and noun qualifiers; every
                ' other part shows the record's LatinWord as its meaning.
                If Trim(PR.IR.Qual.PART) = "N" Then
                    ' CALL NOMINATIVE
                    bas_77_Dictionary_Form.GetNominativeForm(PR.IR.Qual.PART, PR.Stem, PR.IR.Ending, PR.IR.Qual.NOUN, Dummy_MEAN_BASE, DUMMY_FORM)
                Else
                    Dummy_MEAN_BASE = PR.LatinWord
                End If
                PR.Mean = ""
                PR.MEAN_BASE = Dummy_MEAN_BASE

                'neede to allow DUMMY to display correctly.
                Dim DDE As DICTIONARY_ENTRY = New DICTIONARY_ENTRY()
                PR.MEAN_DISPLAY = Me.displayMeaningService.getDisplayMeaning(PR.MEAN_BASE, PR, DDE.Kind, 0, 0, DDE.Form)
            End Select

        ' Returning here keeps normal flow out of the error handler below.
        Return PR

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        ' The error is raised again with this routine's name as source, so it reaches the Catch in
        ' parseWordLatinToEnglish, which logs it and sets ThrewError.
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
        'Abort procesing
    End Function


    ''' <summary>
    ''' Appends to ParseArray without clearing it, so the caller must start with an empty array and
    ''' a count of 0. Passes run in this order: Roman numerals, the main dictionary pass without
    ''' prefixes and suffixes, slur tricks and syncopation when still empty, a first tackon pass, a
    ''' reparse with prefixes and suffixes when still empty and tryPrefixAndSuffix is set, and a
    ''' second tackon pass with prefixes and suffixes. Each helper fills its own local array, which
    ''' is then copied onto the end of ParseArray.
    ''' </summary>
    Sub parseWord(ByVal LatinWord As String, _
                  ByVal LatinWordNormalised As String, _
                  ByRef ParseArray() As PARSE_RECORD, _
                  ByRef ParseArray_LAST As Integer, _
                  ByRef HAVE_DONE_ENCLITIC As Boolean,
                  Optional ByVal tryPrefixAndSuffix As Boolean = True)
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINETest_Prefix_Find_Ending_ERROR
        Dim I As Integer
        Dim A_ParseArray() As PARSE_RECORD
        Dim A_ParseArray_LAST As Integer
        Dim B_ParseArray() As PARSE_RECORD
        Dim B_ParseArray_LAST As Integer
        Dim C_ParseArray() As PARSE_RECORD
        Dim C_ParseArray_LAST As Integer
        Dim D_ParseArray() As PARSE_RECORD
        Dim D_ParseArray_LAST As Integer
        Dim E_ParseArray() As PARSE_RECORD
        Dim E_ParseArray_LAST As Integer
        Dim PR As PARSE_RECORD

        DebugDump(ROUTINE_NAME, "==>Calling WORD for '" & LatinWord & "'")

        ' Roman numeral readings come first, each given its grammar form and meaning before it is
        ' appended.
        Dim numericalParseArray As List(Of PARSE_RECORD) = numeralService.Roman_Numerals(LatinWord)
        For Each PR In numericalParseArray
            meaningService.addShowGrammarDictFormAndMeaning(PR)
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(0 To ParseArray_LAST)
            ParseArray(ParseArray_LAST) = New PARSE_RECORD(PR)
        Next

        'Main pass
        Call wordService.Word(LatinWord, LatinWordNormalised, A_ParseArray, A_ParseArray_LAST, False)

        ' The main pass above uses False as its last argument, the same flag ENCLITIC forwards as
        ' tryPrefixAndSuffix, so prefixes and suffixes are held back until the reparse below.
        For I = 1 To A_ParseArray_LAST
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(0 To ParseArray_LAST)
            ParseArray(ParseArray_LAST) = A_ParseArray(I)
        Next

        ' Checks the combined count, so a word that already read as a Roman numeral skips the slur
        ' tricks.
        If ParseArray_LAST = 0 Then
            Call tricksService.Try_Slury(LatinWord, B_ParseArray, B_ParseArray_LAST)
            For I = 1 To B_ParseArray_LAST
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(0 To ParseArray_LAST)
                ParseArray(ParseArray_LAST) = B_ParseArray(I)
            Next
        End If

        DebugDump(ROUTINE_NAME, "1  PASS_BLOCK for  " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)

        If ParseArray_LAST = 0 Then
            ' Syncopation appends straight into ParseArray and runs only when the global switch is
            ' 1.
            If GlobalSyncopationOn = 1 AndAlso isEsse(ParseArray, ParseArray_LAST) = False Then Call syncopationService.Syncopation(LatinWord, ParseArray, ParseArray_LAST)
        End If

        DebugDump(ROUTINE_NAME, "2  PASS_BLOCK for  " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)

        ' First tackon pass without prefixes and suffixes; when earlier passes found anything,
        ' only the first tackon is tried. For example, with two records already present, just
        ' TACKONS(1) is stripped and tested.
        Call ENCLITIC(LatinWord, LatinWordNormalised, C_ParseArray, C_ParseArray_LAST, HAVE_DONE_ENCLITIC, False, ParseArray_LAST > 0)

        For I = 1 To C_ParseArray_LAST
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(0 To ParseArray_LAST)
            ParseArray(ParseArray_LAST) = C_ParseArray(I)
        Next

        DebugDump(ROUTINE_NAME, "3  PASS_BLOCK for  " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)

        ' Reached only when no pass so far, the first tackon pass included, produced a record.
        If ParseArray_LAST = 0 And tryPrefixAndSuffix = True Then
            'Reparse word
            DebugDump(ROUTINE_NAME, "3a PASS_BLOCK for " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)
            Call wordService.Word(LatinWord, LatinWordNormalised, D_ParseArray, D_ParseArray_LAST, True)

            For I = 1 To D_ParseArray_LAST
                ParseArray_LAST = ParseArray_LAST + 1
                ReDim Preserve ParseArray(0 To ParseArray_LAST)
                ParseArray(ParseArray_LAST) = D_ParseArray(I)
            Next

            DebugDump(ROUTINE_NAME, "3b PASS_BLOCK for " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)
            'Syncopation, when it is switched on, as in the first pass
            If GlobalSyncopationOn = 1 Then Call syncopationService.Syncopation(LatinWord, ParseArray, ParseArray_LAST)
        End If


        DebugDump(ROUTINE_NAME, "4  PASS_BLOCK for  " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)

        ' Does nothing inside ENCLITIC when the first tackon pass already added a reading;
        ' otherwise it retries the stripped word with prefixes and suffixes allowed, limited to
        ' the first tackon when anything has been found.
        Call ENCLITIC(LatinWord, LatinWordNormalised, E_ParseArray, E_ParseArray_LAST, HAVE_DONE_ENCLITIC, True, ParseArray_LAST > 0)

        For I = 1 To E_ParseArray_LAST
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(0 To ParseArray_LAST)
            ParseArray(ParseArray_LAST) = E_ParseArray(I)
        Next

        DebugDump(ROUTINE_NAME, "5  PASS_BLOCK for  " & LatinWord & "   ParseArray_LAST = " & ParseArray_LAST)

        Exit Sub

ROUTINETest_Prefix_Find_Ending_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
        Exit Sub    'Proceed is not acceptable
    End Sub


    ''' <summary>
    ''' Returns True as soon as any record from index 1 to ParseArray_LAST is a verb with DECL.Which
    ''' 5 and DECL.Var 1; an empty array gives False.
    ''' </summary>
    Function isEsse(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer) As Boolean
        Dim I As Integer
        For I = 1 To ParseArray_LAST
            If ParseArray(I).IR.Qual.PART = "V" AndAlso (ParseArray(I).IR.Qual.VERB.DECL.Which = 5 And ParseArray(I).IR.Qual.VERB.DECL.Var = 1) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Unless some record is already an adverb, appends an adverb reading for each adjective in the
    ''' vocative masculine singular, positive or superlative. Records are scanned from the last one
    ''' down, and the For bounds are fixed on entry, so records appended here are never revisited.
    ''' Each match adds two records at the end: a SUFFIX record for the ending "e" or "me" and an
    ''' ADV record that copies stem, D_K, MNPC and meanings from the first adjective of the run
    ''' containing the match.
    ''' </summary>
    Sub List_Stems(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer)
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim N As Integer
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        Dim ADVFLAG As Boolean   'Do not change LAST item to ADVERB

        N = 0
        ' A single adverb anywhere in the list switches off the whole conversion.
        For N = 1 To ParseArray_LAST
            If ParseArray(N).IR.Qual.PART = "ADV" Then
                ADVFLAG = True
                Exit For
            End If
        Next N

        If ADVFLAG = False Then
            For N = ParseArray_LAST To 1 Step -1
                If ParseArray(N).IR.Qual.PART = "ADJ" Then
                    If ParseArray(N).IR.Qual.ADJ.CS = "VOC" _
                    And ParseArray(N).IR.Qual.ADJ.NUMBER = "S" _
                    And ParseArray(N).IR.Qual.ADJ.GENDER = "M" _
                    And (ParseArray(N).IR.Qual.ADJ.CO = "POS" Or ParseArray(N).IR.Qual.ADJ.CO = "SUPER") Then
                        C = N
                        A = 0 : B = 0
                        'Look to see if preceded by non ADJ to left of ADJ
                        For C = C To 1 Step -1
                            ' B ends as the index of the nearest non-adjective before the match,
                            ' or 0 when adjectives run down to index 1, so B + 1 is the first
                            ' adjective of that run. For example, with a TACKON at 1 and matching
                            ' ADJ at 2 and 3, the match at 3 gives B = 1 and copies from record 2.
                            If ParseArray(C).IR.Qual.PART <> "ADJ" Then B = C : Exit For
                        Next
                        'Look to see if preceded by non TACKON to left of ADJ
                        For C = C To 1 Step -1
                            If ParseArray(C).IR.Qual.PART <> "SUFFIX" _
                            And ParseArray(C).IR.Qual.PART <> "PREFIX" _
                            And ParseArray(C).IR.Qual.PART <> "TACKON" Then A = C : Exit For
                        Next

                        ParseArray_LAST = ParseArray_LAST + 1
                        ReDim Preserve ParseArray(0 To ParseArray_LAST)
                        ' The new slot first holds a copy of that first adjective and is
                        ' overwritten by the suffix record when its comparison is POS or SUPER.
                        ParseArray(ParseArray_LAST) = ParseArray(B + 1)
                        '-- Changed to =="POS" as if you do not have this if clause
                        'you will list every ADJ - just dereferencing it.
                        If ParseArray(B + 1).IR.Qual.ADJ.CO = "POS" Then
                            Dim ADV_POS As New PARSE_RECORD
                            ADV_POS.Stem = "e"
                            ADV_POS.IR.Qual.PART = "SUFFIX"
                            ' Age "X" and frequency "B" keep these generated records through
                            ' List_Sweep: X is never filtered by age, and B is below the C
                            ' frequency cutoff.
                            ADV_POS.IR.Age = "X"
                            ADV_POS.IR.Freq = "B"
                            ADV_POS.Mean = "-ly"
                            ADV_POS.MEAN_DISPLAY = "-ly"
                            ADV_POS.MEAN_BASE = "-ly"
                            ADV_POS.ShowGrammar_Meaning = "-ly; -ily;  Converting ADJ to ADV"
                            ' The suffix record is placed first and the adverb is appended after
                            ' it, so the suffix precedes the adverb it belongs to.
                            ParseArray(ParseArray_LAST) = ADV_POS

                            Dim ADV_POS_1 As New PARSE_RECORD
                            ADV_POS_1.Stem = ParseArray(B + 1).Stem
                            ADV_POS_1.IR.Qual.PART = "ADV"
                            ADV_POS_1.IR.Qual.ADV.CO = ParseArray(B + 1).IR.Qual.ADJ.CO
                            ADV_POS_1.IR.Ending = "e"
                            ADV_POS_1.IR.Age = "X"
                            ADV_POS_1.IR.Freq = "B"
                            ADV_POS_1.D_K = ParseArray(B + 1).D_K
                            ADV_POS_1.MNPC = ParseArray(B + 1).MNPC
                            ADV_POS_1.ShowGrammar_DictionaryForm = ParseArray(B + 1).ShowGrammar_DictionaryForm
                            ADV_POS_1.Mean = ParseArray(B + 1).Mean
                            ADV_POS_1.MEAN_BASE = ParseArray(B + 1).MEAN_BASE
                            ADV_POS_1.MEAN_DISPLAY = ParseArray(B + 1).MEAN_DISPLAY
                            ADV_POS_1.ShowGrammar_Meaning = ParseArray(B + 1).ShowGrammar_Meaning
                            ParseArray_LAST = ParseArray_LAST + 1
                            ReDim Preserve ParseArray(0 To ParseArray_LAST)
                            ParseArray(ParseArray_LAST) = ADV_POS_1

                        End If
                        ' Checked separately from POS, so a superlative adds the "me" suffix and
                        ' its adverb instead.
                        If ParseArray(B + 1).IR.Qual.ADJ.CO = "SUPER" Then
                            Dim ADV_SUPER As New PARSE_RECORD
                            ADV_SUPER.Stem = "me"
                            ADV_SUPER.IR.Qual.PART = "SUFFIX"
                            ADV_SUPER.IR.Age = "X"
                            ADV_SUPER.IR.Freq = "B"
                            ADV_SUPER.Mean = "-ly"
                            ADV_SUPER.MEAN_DISPLAY = "-ly"
                            ADV_SUPER.MEAN_BASE = "-ly"
                            ADV_SUPER.ShowGrammar_Meaning = "-estly; -estily; most -ly, very -ly  Converting ADJ to ADV"
                            ParseArray(ParseArray_LAST) = ADV_SUPER

                            Dim ADV_SUPER_1 As New PARSE_RECORD
                            ADV_SUPER_1.Stem = ParseArray(B + 1).Stem
                            ADV_SUPER_1.IR.Qual.PART = "ADV"
                            ADV_SUPER_1.IR.Qual.ADV.CO = ParseArray(B + 1).IR.Qual.ADJ.CO
                            ADV_SUPER_1.IR.Ending = "me"
                            ADV_SUPER_1.IR.Age = "X"
                            ADV_SUPER_1.IR.Freq = "B"
                            ADV_SUPER_1.D_K = ParseArray(B + 1).D_K
                            ADV_SUPER_1.MNPC = ParseArray(B + 1).MNPC
                            ADV_SUPER_1.ShowGrammar_DictionaryForm = ParseArray(B + 1).ShowGrammar_DictionaryForm
                            ADV_SUPER_1.Mean = ParseArray(B + 1).Mean
                            ADV_SUPER_1.MEAN_BASE = ParseArray(B + 1).MEAN_BASE
                            ADV_SUPER_1.MEAN_DISPLAY = ParseArray(B + 1).MEAN_DISPLAY
                            ADV_SUPER_1.ShowGrammar_Meaning = ParseArray(B + 1).ShowGrammar_Meaning
                            ADV_SUPER_1.ShowGrammar_DictionaryForm = ParseArray(B + 1).ShowGrammar_DictionaryForm
                            ParseArray_LAST = ParseArray_LAST + 1
                            ReDim Preserve ParseArray(0 To ParseArray_LAST)
                            ParseArray(ParseArray_LAST) = ADV_SUPER_1
                        End If
                    End If
                End If
            Next N
        End If
        Exit Sub

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Sub

    'Remove unlikely words
    Sub List_Sweep(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer)
        ' First keeps only records Allowed_Stem accepts, then derives three flags from the
        ' dictionary (GEN) records and drops every record those flags rule out, then relinks
        ' message records. Age and Freq are single letters compared as strings, and "X" counts as
        ' unknown and is never filtered.
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim XParseArray() As PARSE_RECORD
        Dim XParseArray_LAST As Integer
        Dim OLD As Boolean
        Dim [NEW] As Boolean
        Dim FRQ As Boolean
        Dim DE As DICTIONARY_ENTRY
        Dim N As Integer

        XParseArray = Nothing : XParseArray_LAST = 0

        OLD = False
        [NEW] = False
        FRQ = False

        Call bas_79_PARSE_RECORD.ParseArrayDump(ROUTINE_NAME, ParseArray)

        ' Allowed_Stem rejects only some GEN verb forms, so all other records pass this stage.
        For N = 1 To ParseArray_LAST
            If Allowed_Stem(ParseArray(N)) = True Then
                XParseArray_LAST = XParseArray_LAST + 1
                ReDim Preserve XParseArray(0 To XParseArray_LAST)
                XParseArray(XParseArray_LAST) = ParseArray(N)
            End If
        Next

        'Do we have older words, newer words, more frequent words
        For N = 1 To XParseArray_LAST
            ' Only dictionary records set the flags, but the filters below apply to every record.
            If XParseArray(N).D_K = "GEN" Then
                DE = bas_77_DE.GetDE(XParseArray(N).MNPC)
                ' OLD is set when some dictionary parse is later than "A", or "X", in both
                ' inflection and entry; it then removes every record aged exactly "A". For
                ' example, one record with inflection age "X" and entry age "C" sets OLD and drops
                ' any "A" record.
                If (XParseArray(N).IR.Age = "X" OrElse XParseArray(N).IR.Age > "A") _
                And (DE.Age = "X" OrElse DE.Age > "A") Then
                    OLD = True
                End If
                ' NEW is set when some dictionary parse is earlier than "E" in its inflection and
                ' earlier than "F" in its entry. Once set, it removes every record aged "E" or later.
                If (XParseArray(N).IR.Age = "X" Or XParseArray(N).IR.Age < "E") _
                And (DE.Age = "X" OrElse DE.Age < "F") Then
                    [NEW] = True
                End If
                ' FRQ is set when some dictionary parse has frequency "X" or below "C" in its
                ' inflection and "X" or below "D" in its entry; it then removes every record with
                ' frequency "C" or later other than "X". For example, inflection "A" with entry
                ' "B" sets FRQ, and a record with frequency "D" is dropped.
                If (XParseArray(N).IR.Freq = "X" Or XParseArray(N).IR.Freq < "C") _
                And (DE.Freq = "X" OrElse DE.Freq < "D") Then
                    FRQ = True
                End If
            End If
        Next

        ' ParseArray is rebuilt from the filtered copy, so surviving records keep their relative
        ' order.
        ParseArray_LAST = 0
        ParseArray = Nothing
        For N = 1 To XParseArray_LAST
            If XParseArray(N).IR.Age = "A" And OLD = True Then GoTo SKIPP
            If XParseArray(N).IR.Age <> "X" And XParseArray(N).IR.Age >= "E" _
            And [NEW] = True Then GoTo SKIPP
            If XParseArray(N).IR.Freq <> "X" And XParseArray(N).IR.Freq >= "C" _
            And FRQ = True Then GoTo SKIPP
            ParseArray_LAST = ParseArray_LAST + 1
            ReDim Preserve ParseArray(0 To ParseArray_LAST)
            ParseArray(ParseArray_LAST) = XParseArray(N)
SKIPP:
        Next

        ' Runs on the swept list, so message records are relinked to whichever records survived.
        fixOrphanMessages(ParseArray, ParseArray_LAST)

        DebugDump(ROUTINE_NAME, "LIST_SWEEP  ParseArray_LAST = " & ParseArray_LAST)
        Exit Sub

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Sub


    ''' <summary>
    ''' Ties message records to the parse that follows them. An all-message list is emptied, and a
    ''' list ending in a message is left unchanged. Otherwise, walking from the end, each message
    ''' record takes the MNPC of the nearest non-message record after it. For example, message, word
    ''' 17, message, word 9 gives the messages MNPC 17 and 9.
    ''' </summary>
    Sub fixOrphanMessages(ByRef ParseArray() As PARSE_RECORD, ByRef ParseArray_LAST As Integer)
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim n As Integer

        If ParseArray_LAST = 0 Then Exit Sub

        Dim allMessages As Boolean = True
        For n = 1 To ParseArray_LAST
            If Not ParseArray(n).isMessage() Then
                allMessages = False
            End If
        Next
        If allMessages = True Then
            'consider allowing messages
            ParseArray = Nothing
            ParseArray_LAST = 0
            Exit Sub
        End If

        ' Past this check the last record is a non-message, so the starting value -1 is replaced
        ' before any message is reached.
        If ParseArray(ParseArray_LAST).isMessage() Then
            DebugDump(ROUTINE_NAME, "WARNING: last row in parse results is a message")
            Exit Sub
        End If

        Dim mnpc As Integer = -1
        For n = ParseArray_LAST To 1 Step -1
            ' Records whose MNPC already equals the current one are left alone.
            If Not ParseArray(n).MNPC = mnpc Then
                If ParseArray(n).isMessage() Then
                    ParseArray(n).MNPC = mnpc
                Else
                    mnpc = ParseArray(n).MNPC
                End If
            End If
        Next
        Exit Sub

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Sub

    ''' <summary>
    ''' Decides whether one record is a possible form; it starts True and only dictionary (GEN) verb
    ''' records can be rejected. Every rejection returns False at once, so later checks are skipped.
    ''' </summary>
    Function Allowed_Stem(ByRef PR As PARSE_RECORD) As Boolean
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim DE As DICTIONARY_ENTRY
        'Allow initially
        Allowed_Stem = True
        'SPECIALS
        If PR.D_K <> "GEN" Then Exit Function
        ' The entry is fetched for every GEN record because the verb checks read its Kind.
        DE = bas_77_DE.GetDE(PR.MNPC)
        Select Case Trim(PR.IR.Qual.PART)
            Case "N"
            Case "V"
                ' A present active second singular imperative with no ending, for DECL.Which 3 and
                ' Var 1, is kept only when the stem ends in dic, duc, fac or fer. For example,
                ' stem "duc" passes this check, while a stem ending in "ag" is rejected.
                If PR.IR.Qual.VERB.DECL.Which = 3 And PR.IR.Qual.VERB.DECL.Var = 1 _
                And PR.IR.Qual.VERB.PERSON = "2" And PR.IR.Qual.VERB.NUMBER = "S" _
                And PR.IR.Qual.VERB.TVM.Tense = "PRES" And PR.IR.Qual.VERB.TVM.Voice = "ACTIVE" _
                And PR.IR.Qual.VERB.TVM.Mood = "IMP" _
                And PR.IR.Ending.Length = 0 Then
                    If Right(PR.Stem, 3) = "dic" Or Right(PR.Stem, 3) = "duc" _
                      Or Right(PR.Stem, 3) = "fac" Or Right(PR.Stem, 3) = "fer" Then
                    Else
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                End If
                If PR.IR.Qual.VERB.TVM.Mood = "IMP" Then
                    ' And binds tighter than Or, so this reads as (PRES and person 2) or (FUT and
                    ' person 2 or 3); every other imperative is rejected.
                    If PR.IR.Qual.VERB.TVM.Tense = "PRES" And PR.IR.Qual.VERB.PERSON = "2" _
                    Or PR.IR.Qual.VERB.TVM.Tense = "FUT" _
                    And (PR.IR.Qual.VERB.PERSON = "2" Or PR.IR.Qual.VERB.PERSON = "3") Then
                    Else
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                End If
                ' Entries of kind IMPERS allow only third person forms.
                If DE.Kind = "IMPERS" Then
                    If PR.IR.Qual.VERB.PERSON <> "3" Then
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                End If
                ' For DEP entries, the future passive infinitive and all active indicative,
                ' subjunctive, imperative and infinitive forms are rejected.
                If DE.Kind = "DEP" Then
                    If PR.IR.Qual.VERB.TVM.Voice = "PASSIVE" And PR.IR.Qual.VERB.TVM.Mood = "INF" _
                    And PR.IR.Qual.VERB.TVM.Tense = "FUT" Then
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                    If PR.IR.Qual.VERB.TVM.Voice = "ACTIVE" _
                    And (PR.IR.Qual.VERB.TVM.Mood = "IND" Or PR.IR.Qual.VERB.TVM.Mood = "SUB" _
                         Or PR.IR.Qual.VERB.TVM.Mood = "IMP" Or PR.IR.Qual.VERB.TVM.Mood = "INF") Then
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                End If
                ' For SEMIDEP entries, present, imperfect and future passive forms and perfect,
                ' pluperfect and future perfect active forms are rejected in the indicative,
                ' subjunctive, imperative and infinitive.
                If DE.Kind = "SEMIDEP" Then
                    If PR.IR.Qual.VERB.TVM.Voice = "PASSIVE" _
                    And (PR.IR.Qual.VERB.TVM.Tense = "PRES" Or PR.IR.Qual.VERB.TVM.Tense = "IMPF" _
                         Or PR.IR.Qual.VERB.TVM.Tense = "FUT") _
                    And (PR.IR.Qual.VERB.TVM.Mood = "IND" Or PR.IR.Qual.VERB.TVM.Mood = "SUB" _
                         Or PR.IR.Qual.VERB.TVM.Mood = "IMP" Or PR.IR.Qual.VERB.TVM.Mood = "INF") Then
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                    If PR.IR.Qual.VERB.TVM.Voice = "ACTIVE" _
                    And (PR.IR.Qual.VERB.TVM.Tense = "PERF" Or PR.IR.Qual.VERB.TVM.Tense = "PLUP" _
                         Or PR.IR.Qual.VERB.TVM.Tense = "FUTP") _
                    And (PR.IR.Qual.VERB.TVM.Mood = "IND" Or PR.IR.Qual.VERB.TVM.Mood = "SUB" _
                         Or PR.IR.Qual.VERB.TVM.Mood = "IMP" Or PR.IR.Qual.VERB.TVM.Mood = "INF") Then
                        Allowed_Stem = False
                        'Do not loop again.
                        Exit Function
                    End If
                End If
            Case Else
        End Select
        Exit Function

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Function

    ''' <summary>
    ''' Tackon fallback built on the trick passes; it returns an empty list when an enclitic was
    ''' already handled. Otherwise it strips each of TACKONS(1) to TACKONS(4) in turn and runs both
    ''' trick passes on the rest, and every tackon that gives results adds its tackon record
    ''' followed by those results, so several tackons may contribute. TACKONS must hold entries at
    ''' indexes 1 to 4.
    ''' </summary>
    Function Tricks_Enclitic(ByVal LatinWord As String, ByVal HAVE_DONE_ENCLITIC As Boolean) As List(Of PARSE_RECORD)
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim WordWithoutEndings As String
        Dim N As Integer, M As Integer
        Dim A_ParseArray() As PARSE_RECORD
        Dim A_ParseArray_LAST As Integer
        Dim TackonPR As PARSE_RECORD

        Dim result As List(Of PARSE_RECORD) = New List(Of PARSE_RECORD)()

        If HAVE_DONE_ENCLITIC = True Then
            Return result
        End If

        N = 1
        Do
            WordWithoutEndings = Subtract_Tackon(LatinWord, TACKONS(N).TACK_NORMAL)
            ' A tackon that does not change the word is skipped.
            If WordWithoutEndings = LatinWord Then GoTo SKIPK
            A_ParseArray = Nothing : A_ParseArray_LAST = 0
            ' Both trick passes run here, unlike in parseWordLatinToEnglish, where the mediaeval
            ' pass waits for the plain one to fail.
            Call tricksService.Try_Tricks(WordWithoutEndings, WordWithoutEndings, A_ParseArray, A_ParseArray_LAST)
            Call tricksService.Try_Mediaeval_Tricks(WordWithoutEndings, WordWithoutEndings, A_ParseArray, A_ParseArray_LAST)
            If A_ParseArray_LAST > 0 Then

                ' The tackon record uses D_K "ADDONS" so setMeaningFields reads its meaning from
                ' the addon table by MNPC, and Age and Freq "X" so List_Sweep never removes it.
                TackonPR = New PARSE_RECORD()
                TackonPR.Stem = TACKONS(N).TACK
                TackonPR.IR = New INFLECTION_RECORD()
                TackonPR.IR.Qual.PART = "TACKON"
                TackonPR.IR.Key = "0"
                TackonPR.IR.Age = "X"
                TackonPR.IR.Freq = "X"
                TackonPR.D_K = "ADDONS"
                TackonPR.MNPC = TACKONS(N).MNPC

                meaningService.addShowGrammarDictFormAndMeaning(TackonPR)

                result.Add(TackonPR)
                For M = 1 To A_ParseArray_LAST
                    result.Add(A_ParseArray(M))
                Next
            End If
SKIPK:
            N = N + 1
        Loop Until N > 4

        Return result

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Function

    ''' <summary>
    ''' Strips one tackon from TryWord and parses the remainder, doing nothing once
    ''' HAVE_DONE_ENCLITIC is True. It tries tackons 1 to 4, or only the first when
    ''' alreadyParseResults is True, and stops at the first one whose removal changes the word,
    ''' whether or not the remainder parses. When records result, the tackon record is inserted at
    ''' index 1 ahead of them and HAVE_DONE_ENCLITIC is set, which blocks every later tackon pass
    ''' for this word.
    ''' </summary>
    Sub ENCLITIC(ByRef LatinWord As String, _
                 ByRef TryWord As String, _
                 ByRef WordParseArray() As PARSE_RECORD, _
                 ByRef WordParseArray_LAST As Integer, _
                 ByRef HAVE_DONE_ENCLITIC As Boolean, _
                 ByVal tryPrefixAndSuffix As Boolean, _
                 ByVal alreadyParseResults As Boolean)
        Dim ROUTINE_NAME As String = MethodInfo.GetCurrentMethod().Name
        On Error GoTo ROUTINE_ERROR
        Dim WordWithoutEndings As String
        Dim TackonPR As PARSE_RECORD
        Dim N As Integer, M As Integer
        Dim A_ParseArray() As PARSE_RECORD
        Dim A_ParseArray_LAST As Integer

        DebugDump(ROUTINE_NAME, "Entering ENCLITIC  HAVE DONE = " & HAVE_DONE_ENCLITIC)

        If HAVE_DONE_ENCLITIC = True Then Exit Sub

        Dim limit As Integer = 4
        If (alreadyParseResults) Then
            limit = 1
        End If
        For N = 1 To limit
            WordWithoutEndings = Subtract_Tackon(TryWord, TACKONS(N).TACK_NORMAL)
            DebugDump(ROUTINE_NAME, "In ENCLITIC     LESS/TACKON  = " & WordWithoutEndings & "/" & TACKONS(N).TACK)
            If WordWithoutEndings <> TryWord Then
                A_ParseArray = Nothing : A_ParseArray_LAST = 0
                Call wordService.Word(WordWithoutEndings, WordWithoutEndings, A_ParseArray, A_ParseArray_LAST, tryPrefixAndSuffix)
                ' Slur tricks are a fallback when the stripped word has no direct parse.
                If A_ParseArray_LAST = 0 Then tricksService.Try_Slury(WordWithoutEndings, A_ParseArray, A_ParseArray_LAST)
                For M = 1 To A_ParseArray_LAST
                    WordParseArray_LAST = WordParseArray_LAST + 1
                    ReDim Preserve WordParseArray(0 To WordParseArray_LAST)
                    WordParseArray(WordParseArray_LAST) = A_ParseArray(M)
                Next M
                'Syncopation
                If GlobalSyncopationOn = 1 AndAlso isEsse(WordParseArray, WordParseArray_LAST) = False Then Call syncopationService.Syncopation(WordWithoutEndings, WordParseArray, WordParseArray_LAST)

                If WordParseArray_LAST > 0 Then
                    'Insert tackon PR
                    'Shift Each PR UP
                    WordParseArray_LAST = WordParseArray_LAST + 1
                    ReDim Preserve WordParseArray(0 To WordParseArray_LAST)
                    For M = WordParseArray_LAST To 2 Step -1
                        WordParseArray(M) = WordParseArray(M - 1)
                    Next
                    'Insert Tackon PR
                    TackonPR = New PARSE_RECORD()
                    TackonPR.Stem = TACKONS(N).TACK
                    TackonPR.IR = New INFLECTION_RECORD()
                    TackonPR.IR.Qual.PART = "TACKON"
                    TackonPR.IR.Key = "0"
                    TackonPR.IR.Age = "X"
                    TackonPR.IR.Freq = "X"
                    TackonPR.D_K = "ADDONS"
                    TackonPR.MNPC = TACKONS(N).MNPC

                    meaningService.addShowGrammarDictFormAndMeaning(TackonPR)

                    WordParseArray(1) = TackonPR
                    HAVE_DONE_ENCLITIC = True
                End If

                ' Leaving after the first changing tackon means a strip that parses to nothing
                ' leaves HAVE_DONE_ENCLITIC False, so the second pass in parseWord can retry with
                ' prefixes and suffixes.
                Exit For
            End If
        Next N
        DebugDump(ROUTINE_NAME, "Leaving ENCLITIC  HAVE DONE = " & HAVE_DONE_ENCLITIC)

        Exit Sub

ROUTINE_ERROR:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ROUTINE_NAME & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ROUTINE_NAME, SavedErrdesc)
    End Sub

End Class
