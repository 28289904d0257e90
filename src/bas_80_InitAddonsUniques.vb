' Loads the translator's reference data into shared global state, in the fixed order set by
' Initialise_Addons_Uniques: dictionary, addons, inflections, stems, uniques, phrases, English
' verb forms and help. Inflections are read from JSON, and stems are derived from every entry of
' DE_LIST. Both are also indexed into dictionaries: inflections by ending, stems by normalised
' stem. The Initialise_ methods share one error pattern: they log "procedure:number-description"
' and re-raise the same error number, so a failed load still reaches the caller.
' isDictionaryFilesAllLoaded reports whether the loaded collections and counters are all
' non-empty.
Imports System.IO
Imports Newtonsoft.Json
Imports QuickLatin.SpringContext
Imports System.Text.RegularExpressions

''' Handle load of addons,uniques,stemlist etc.
Public Class bas_80_InitAddonsUniques
    Private m_filePathConfig As FilePathConfig = Nothing
    Private loadHelpService As bas_80_LoadHelp = New bas_80_LoadHelp
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Refuses a config whose file location is the empty string. The other loaders below read their
    ''' folder from SpringFilePathConfig rather than from this stored field.
    ''' </summary>
    Public Sub New(ByRef p_filePathConfig As FilePathConfig)
        If (p_filePathConfig.getLocationOfFiles() = String.Empty) Then
            Throw New System.Exception("No path specified for dictionary files")
        End If
        m_filePathConfig = p_filePathConfig
    End Sub
    ''' <summary>
    ''' Order matters: Initialise_Stemlist walks DE_LIST, so it must run after LoadDictionary has
    ''' refilled DE_LIST, which is cleared to Nothing just before.
    ''' </summary>
    Public Sub Initialise_Addons_Uniques()

        DE_LIST = Nothing
        bas_80_LoadDictionary.LoadDictionary()
        Initialise_Addons()
        Initialise_Inflects()
        Initialise_Stemlist()
        Initialise_Uniques()
        Initialise_Phrase()
        ' Resetting the map means the verb-forms loader starts from Nothing each time this full
        ' initialisation runs.
        bas_80_LoadEnglishVerbFormsAll.ENGLISH_VERB_FORMS_MAP = Nothing
        bas_80_LoadEnglishVerbFormsAll.LoadEnglishVerbFormsAll()
        loadHelpService.loadHelp()

    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. The inflection and uniques lists come from the
    ''' arguments, while the addon, suffix and prefix counters are read from globals.
    ''' </summary>
    Public Function isDictionaryFilesAllLoaded(ByVal p_INFLECTS_LIST As List(Of INFLECTION_RECORD), ByVal p_UNIQUES_LIST As List(Of UNIQUES_ENTRY)) As Boolean
        If ADDONS_ARRAY_LAST = 0 Then
            Return False
        End If
        If p_INFLECTS_LIST Is Nothing Then
            Return False
        End If
        If p_INFLECTS_LIST.Count() = 0 Then
            Return False
        End If
        If p_UNIQUES_LIST Is Nothing Then
            Return False
        End If
        If p_UNIQUES_LIST.Count() = 0 Then
            Return False
        End If
        If NUMBER_OF_SUFFIXES = 0 Then
            Return False
        End If
        If NUMBER_OF_PREFIXES = 0 Then
            Return False
        End If
        Return True
    End Function
    Public Sub Initialise_Addons()
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        Dim loadAddOns As bas_80_LoadAddons = New bas_80_LoadAddons()
        loadAddOns.LoadAddons()
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        ' Logs in the form "Initialise_Addons:number-description". Err.Raise then rethrows with
        ' the same number and this procedure as the source.
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)
    End Sub
    ''' Initialise the (in)flects array.
    Public Sub Initialise_Inflects()
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        ' A missing or unreadable file surfaces here as the SystemException from
        ' readInflectsJsonFileIntoString, which the handler logs and re-raises.
        Dim jsonText As String = readInflectsJsonFileIntoString()
        INFLECTS_LIST = JsonConvert.DeserializeObject(Of List(Of INFLECTION_RECORD))(jsonText)
        INFLECTS_MAP = buildInflectsMap(INFLECTS_LIST)
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Groups records by Ending while keeping their list order. For example, endings "a", "ae", "a"
    ''' give {"a": [r1, r3], "ae": [r2]}. A Nothing or empty list yields an empty map, never
    ''' Nothing.
    ''' </summary>
    Public Function buildInflectsMap(ByVal infList As List(Of INFLECTION_RECORD)) As Dictionary(Of String, List(Of INFLECTION_RECORD))
        Dim infMap As Dictionary(Of String, List(Of INFLECTION_RECORD)) = New Dictionary(Of String, List(Of INFLECTION_RECORD))
        If ((infList Is Nothing) OrElse (infList.Count() = 0)) Then
            Return infMap
        End If
        For Each p_inf In infList
            If infMap.ContainsKey(p_inf.Ending) Then
                infMap(p_inf.Ending).Add(p_inf)
            Else
                Dim listOfInf As List(Of INFLECTION_RECORD) = New List(Of INFLECTION_RECORD)
                listOfInf.Add(p_inf)
                infMap.Add(p_inf.Ending, listOfInf)
            End If
        Next
        Return infMap
    End Function

    Public Function readInflectsJsonFileIntoString() As String
        Try
            ' Any read failure is replaced by a SystemException naming the full path. The original
            ' exception's message is not carried over.
            Return My.Computer.FileSystem.ReadAllText(AddTrailingSlash(
                SpringFilePathConfig.getLocationOfFiles()) & "\inflects.dit.json")
        Catch
            Throw New System.SystemException("Unable to read inflects file " & AddTrailingSlash(
                SpringFilePathConfig.getLocationOfFiles()) & "\inflects.dit.json")
        End Try
    End Function
    Public Sub Initialise_Stemlist()
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        STEMLIST_LIST = New List(Of STEMLIST_RECORD)
        Dim i As Integer
        ' A fixed seed record goes in first: empty stem, part "V", key "2", declension 5 variant
        ' 1, MNPC 1. It is added before any dictionary-derived stems.
        Dim stlRec As STEMLIST_RECORD = New STEMLIST_RECORD()
        stlRec.Stem = ""
        stlRec.Stem_Raw = ""
        stlRec.PART = "V"
        stlRec.Key = "2"
        stlRec.Decl_Which = "5"
        stlRec.DECL_VAR = "1"
        stlRec.entry_other = ""
        stlRec.MNPC = 1
        stlRec.NUM_value = -1
        STEMLIST_LIST.Add(stlRec)
        i = 0
        For Each de In DE_LIST
            ' MNPC is the entry's 1-based position in DE_LIST, so the first entry gets 1, the same
            ' value as the seed record.
            Dim j As Integer = i + 1
            STEMLIST_LIST.AddRange(buildRecordsForDE(de, j))
            i = i + 1
        Next
        ' The map is built before sorting, so each per-stem list keeps DE_LIST order.
        ' STEMLIST_LIST itself ends up ordered by StemListComparer.
        STEMLIST_MAP = buildStemlistMap(STEMLIST_LIST)
        STEMLIST_LIST.Sort(New bas_75_InitAddonsUniquesEtc.StemListComparer())
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Decides which stems of one entry become records and which key each one gets. The branches
    ''' are tested top-down, so an ADJ whose Stem1 equals Stem2 takes the second branch even when
    ''' its CO is COMP or SUPER. Comparative, superlative and numeral entries get one Stem1 record
    ''' with a fixed key. For example, an ADV with CO "SUPER" gets key 3, and a NUM with Sort "ORD"
    ''' gets key 2.
    ''' </summary>
    Public Function buildRecordsForDE(ByVal DE As DICTIONARY_ENTRY, ByVal MNPC As Integer) As List(Of STEMLIST_RECORD)
        Dim records As List(Of STEMLIST_RECORD) = New List(Of STEMLIST_RECORD)
        Dim stlRec As STEMLIST_RECORD = New STEMLIST_RECORD()
        ' Shared Stem1/Stem2 collapses to a single key-0 record. Here Stem1 is not checked for
        ' emptiness, so two empty stems still produce a record.
        If (DE.PartEntry.Part = "N" AndAlso DE.Stem1 = DE.Stem2 AndAlso (DE.Stem1 <> "zzz")) Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 0, MNPC))
            records.Add(stlRec)
        ElseIf ((DE.PartEntry.Part = "ADJ") Or (DE.PartEntry.Part = "V")) AndAlso DE.Stem1 = DE.Stem2 AndAlso (DE.Stem1 <> "zzz") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 0, MNPC))
            records.Add(stlRec)
            If ((DE.Stem3 <> "") And (DE.Stem3 <> "zzz")) Then
                stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem3, 3, MNPC))
                records.Add(stlRec)
            End If
            If ((DE.Stem4 <> "") And (DE.Stem4 <> "zzz")) Then
                stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem4, 4, MNPC))
                records.Add(stlRec)
            End If
        ElseIf (DE.PartEntry.Part = "ADJ" AndAlso DE.PartEntry.CO = "COMP") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 3, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "ADJ" AndAlso DE.PartEntry.CO = "SUPER") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 4, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "ADV" AndAlso DE.PartEntry.CO = "COMP") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 2, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "ADV" AndAlso DE.PartEntry.CO = "SUPER") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 3, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "NUM" AndAlso DE.PartEntry.Sort = "CARD") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 1, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "NUM" AndAlso DE.PartEntry.Sort = "ORD") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 2, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "NUM" AndAlso DE.PartEntry.Sort = "DIST") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 3, MNPC))
            records.Add(stlRec)
        ElseIf (DE.PartEntry.Part = "NUM" AndAlso DE.PartEntry.Sort = "ADVERB") Then
            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, 4, MNPC))
            records.Add(stlRec)
        Else
            ' Fallback: each of stems 1 to 4 that is neither empty nor "zzz" becomes a record
            ' whose key equals its stem number.
            For i As Integer = 1 To 4
                Select Case i
                    Case 1
                        If ((DE.Stem1 <> "") And (DE.Stem1 <> "zzz")) Then
                            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem1, i, MNPC))
                            records.Add(stlRec)
                        End If
                    Case 2
                        If ((DE.Stem2 <> "") And (DE.Stem2 <> "zzz")) Then
                            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem2, i, MNPC))
                            records.Add(stlRec)
                        End If
                    Case 3
                        If ((DE.Stem3 <> "") And (DE.Stem3 <> "zzz")) Then
                            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem3, i, MNPC))
                            records.Add(stlRec)
                        End If
                    Case 4
                        If ((DE.Stem4 <> "") And (DE.Stem4 <> "zzz")) Then
                            stlRec = New STEMLIST_RECORD(buildStemRecord(DE, DE.Stem4, i, MNPC))
                            records.Add(stlRec)
                        End If
                End Select
            Next
        End If
        Return records
    End Function
    ''' Build up a stemlist record for a stem number
    Public Function buildStemRecord(ByVal DE As DICTIONARY_ENTRY, ByVal Stem As String, ByVal StemNumber As Integer, ByVal MNPC As Integer) As STEMLIST_RECORD
        Dim PART As String
        Dim stlRec As STEMLIST_RECORD = New STEMLIST_RECORD()
        stlRec.Stem = normaliseWord(Stem)
        stlRec.Stem_Raw = Stem
        stlRec.PART = DE.PartEntry.Part
        stlRec.Key = CType(StemNumber, String)
        stlRec.NUM_value = -1
        stlRec.MNPC = MNPC
        stlRec.Decl_Which = CType(DE.PartEntry.Decl.Which, String)
        stlRec.DECL_VAR = CType(DE.PartEntry.Decl.Var, String)
        ' Only the local comparison uses the trimmed part; stlRec.PART keeps the value as given.
        PART = Trim(DE.PartEntry.Part)
        If PART = "N" Then
            stlRec.entry_other = DE.PartEntry.Gender
        ElseIf PART = "PRON" Then
            stlRec.entry_other = DE.Kind
        ElseIf PART = "PACK" Then
            stlRec.entry_other = DE.Kind
        ElseIf PART = "ADJ" Then
            stlRec.entry_other = DE.PartEntry.CO
        ElseIf PART = "NUM" Then
            stlRec.entry_other = DE.PartEntry.Sort
            ' CType throws InvalidCastException when Kind is not numeric text, and that exception
            ' propagates to the caller.
            stlRec.NUM_value = CType(DE.Kind, Integer)
        ElseIf PART = "ADV" Then
            ' ADV records, and any part not listed below, carry declension "0"/"0" instead of the
            ' entry's own values.
            stlRec.Decl_Which = "0"
            stlRec.DECL_VAR = "0"
            stlRec.entry_other = DE.PartEntry.CO
        ElseIf PART = "V" Then
            stlRec.entry_other = ""
        ElseIf PART = "PREP" Then
            stlRec.entry_other = DE.PartEntry.Obj
        Else
            stlRec.Decl_Which = "0"
            stlRec.DECL_VAR = "0"
            stlRec.entry_other = ""
        End If
        Return stlRec
    End Function
    Public Function splitFileStringToArray(ByRef fileAsString As String) As String()
        ' Splits only on CR+LF. A file with bare LF line endings comes back as a single element.
        Return Regex.Split(fileAsString, vbCrLf)
    End Function
    Public Sub Initialise_Uniques()
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        Dim loadUniques As bas_80_LoadUniques = New bas_80_LoadUniques()
        loadUniques.LoadUniques()
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)

    End Sub
    Public Sub UNIQUESDump(ByRef p_UNIQUES As UNIQUES_ENTRY)
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        ' Writes one DebugDump line of labelled fields; "stem1" shows UNIQUE_WORD.
        DebugDump(ThisProc, ":stem1=" & p_UNIQUES.UNIQUE_WORD _
            & " :part=" & p_UNIQUES.IR.Qual.PART _
            & " :inflection=" & p_UNIQUES.IR.Qual.StringRecord _
            & " :meaning=" & p_UNIQUES.MEAN _
            & " :prefix_meaning=" & p_UNIQUES.Prefix_Meaning _
            & " :meaningword=" & p_UNIQUES.MeaningWord _
            & " :suffix_meaning=" & p_UNIQUES.Suffix_Meaning _
            & " :display_meaning=" & p_UNIQUES.Display_Meaning _
             & " ")
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)
    End Sub

    ''' <summary>
    ''' Reads phrase.dit lines of the form latin@english or latin@english@meaning. Lines starting
    ''' with "--" are skipped, as are lines whose first "@" is missing or in column 1, and phrases
    ''' missing the Latin or English part. Each kept phrase grows PHRASE_ARRAY by one via ReDim
    ''' Preserve, so valid entries run from 1 to PHRASE_ARRAY_LAST.
    ''' </summary>
    Public Sub Initialise_Phrase()
        Dim ThisProc As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim j As Integer
        Dim latinExpr As String
        Dim englExpr As String
        Dim meanExpr As String
        Dim FNum As Integer
        Dim Inpline As String = ""
        FNum = FreeFile()
        PHRASE_ARRAY_LAST = 0
        FileOpen(FNum, AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles()) & "\phrase.dit", OpenMode.Input)
        Do While Not EOF(FNum)
            Inpline = LineInput(FNum)
            If Left(Inpline, 2) <> "--" Then
                i = InStr(1, Inpline, "@")
                If (i > 1) Then
                    ' contains idiom
                    latinExpr = Trim(Left(Inpline, i - 1))
                    ' j is measured from the character after the first "@". For "ab initio@from
                    ' the beginning@note", i is 10 and j is 19, giving english = Mid(line, 11, 18)
                    ' and meaning = Mid(line, 30) = "note".
                    j = InStr(Mid(Inpline, i + 1), "@")
                    ' When the second "@" directly follows the first, j is 1 and this test fails,
                    ' so the whole remainder, including that "@", becomes the English text.
                    If (j > 1) Then
                        ' contains translation and maybe meaning
                        englExpr = Trim(Mid(Inpline, i + 1, j - 1))
                        meanExpr = Trim(Mid(Inpline, i + 1 + j))
                    Else
                        englExpr = Trim(Mid(Inpline, i + 1))
                        meanExpr = ""
                    End If
                    If ((Not latinExpr = "") And (Not englExpr = "")) Then
                        PHRASE_ARRAY_LAST = PHRASE_ARRAY_LAST + 1
                        ReDim Preserve PHRASE_ARRAY(0 To PHRASE_ARRAY_LAST)
                        PHRASE_ARRAY(PHRASE_ARRAY_LAST).Latin = latinExpr
                        PHRASE_ARRAY(PHRASE_ARRAY_LAST).English = englExpr
                        PHRASE_ARRAY(PHRASE_ARRAY_LAST).Mean = meanExpr
                    End If
                End If
            End If
        Loop
        FileClose(FNum)
        Exit Sub
ErrorHandler:
        SavedErrno = Err.Number
        ' Error 53 is the VB runtime "File not found" code. The message box is shown in addition
        ' to logging, and the error is still re-raised.
        If SavedErrno = 53 Then
            MsgBox("File '" & AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles()) & "\phrase.dit' not found")
        End If
        SavedErrdesc = Err.Description
        LogMessage(ThisProc & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ThisProc, SavedErrdesc)
    End Sub
    ''' <summary>
    ''' Keys are normaliseWord of each record's Stem. Records with the same normalised stem share
    ''' one list, kept in input order.
    ''' </summary>
    Public Function buildStemlistMap(ByVal stemList As List(Of STEMLIST_RECORD)) As Dictionary(Of String, List(Of STEMLIST_RECORD))
        Dim stlMap As Dictionary(Of String, List(Of STEMLIST_RECORD)) = New Dictionary(Of String, List(Of STEMLIST_RECORD))
        If ((stemList Is Nothing) OrElse (stemList.Count() = 0)) Then
            Return stlMap
        End If
        For Each p_stl In stemList
            Dim normalisedStem As String = normaliseWord(p_stl.Stem)
            If stlMap.ContainsKey(normalisedStem) Then
                stlMap(normalisedStem).Add(p_stl)
            Else
                Dim listOfInf As List(Of STEMLIST_RECORD) = New List(Of STEMLIST_RECORD)
                listOfInf.Add(p_stl)
                stlMap.Add(normalisedStem, listOfInf)
            End If
        Next
        Return stlMap
    End Function
End Class
