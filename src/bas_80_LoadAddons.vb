' Loads the addons JSON into ADDONS_LIST, sorts each entry by its Addon_type into the shared
' TACKONS, PACKONS, PREFIXES, TICKONS and SUFFIXES arrays, copies every entry into ADDONS_ARRAY,
' and then groups PREFIXES by normalised text into PREFIX_MAP. LoadAddons drives the sequence: it
' reads the file, deserializes it, pads slot 0, calls CopyAddonsToArrays and finally
' buildPrefixMap. buildPrefixMap has to come last because it reads PREFIXES. The list and the
' arrays are used 1-based, and each copied item's MNPC holds its index in ADDONS_LIST. Errors in
' both Subs are logged with the procedure name and raised again with the same number and
' description.
Imports Newtonsoft.Json

Public Class bas_80_LoadAddons
    Public ADDONS_LIST As New List(Of ADDONS_ENTRY)

    Public Sub LoadAddons()

        Const THIS_PROC As String = "LoadAddons"

        On Error GoTo L0

        Dim addonsJson As String = readAddonsJsonFileIntoString()

        ADDONS_LIST = JsonConvert.DeserializeObject(Of List(Of ADDONS_ENTRY))(addonsJson)
        ' A Nothing at index 0 makes the list 1-based, so the PNUM loop in CopyAddonsToArrays
        ' starts at 1 and each MNPC value is a real list position.
        ADDONS_LIST.Insert(0, Nothing)

        'copy the loaded JSON into arrays
        CopyAddonsToArrays()

        ' PREFIXES is filled only by CopyAddonsToArrays, so this line must follow that call;
        ' TICKONS never enter the map.
        PREFIX_MAP = buildPrefixMap(PREFIXES)

        Exit Sub
L0:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Sub

    Private Sub CopyAddonsToArrays()

        Const THIS_PROC As String = "CopyAddonsToArrays"

        On Error GoTo L0


        Dim LEN_PREFIX As Integer
        Dim LEN_SUFFIX As Integer
        Dim PNUM As Integer


        LEN_PREFIX = 0
        LEN_SUFFIX = 0

        ' Every counter is reset and every array cut back to upper bound 1, so a repeated load
        ' starts empty. With a count of 0 the arrays still hold unused slots 0 and 1, so callers
        ' must rely on the NUMBER_OF_ counters rather than the array length.
        NUMBER_OF_TACKONS = 0
        ReDim TACKONS(1)
        NUMBER_OF_PACKONS = 0
        ReDim PACKONS(1)
        NUMBER_OF_SUFFIXES = 0
        ReDim SUFFIXES(1)
        NUMBER_OF_TICKONS = 0
        ReDim TICKONS(1)
        NUMBER_OF_PREFIXES = 0
        ReDim PREFIXES(1)

        ADDONS_ARRAY_LAST = 0
        ReDim ADDONS_ARRAY(1)

        ' The loop starts at 1 to pass the Nothing placeholder. ADDONS_ARRAY_LAST rises by one on
        ' each pass, so it always equals PNUM: the entry at PNUM = 3 ends up at ADDONS_ARRAY(3).
        For PNUM = 1 To ADDONS_LIST.Count - 1


            ' Every entry's Mean goes to GetFirstMeaningFromString together with its MEAN_BASE and
            ' MEAN_BASE_CODE before classification, whatever its type.
            Call GetFirstMeaningFromString(ADDONS_LIST(PNUM).Mean, ADDONS_LIST(PNUM).MEAN_BASE, ADDONS_LIST(PNUM).MEAN_BASE_CODE)

            ' Types other than TACKON, PREFIX and SUFFIX match no case and reach only the
            ' ADDONS_ARRAY copy below.
            Select Case ADDONS_LIST(PNUM).Addon_type

                Case "TACKON"
                    If LEN_PREFIX < Len(ADDONS_LIST(PNUM).Tackon.TACK) Then LEN_PREFIX = Len(ADDONS_LIST(PNUM).Tackon.TACK)
                    ' A tackon becomes a PACKON only if all three tests hold: its trimmed base
                    ' part is "PACK", its number is Singular or Plural, and Mean starts with the
                    ' nine characters "PACKON w/". Failing any one of them sends it to TACKONS.
                    If Trim$(ADDONS_LIST(PNUM).Tackon.ENTR_BASE.Part) = "PACK" And (ADDONS_LIST(PNUM).Tackon.ENTR_BASE.Decl.Which = PronounNumberEnum.Singular Or ADDONS_LIST(PNUM).Tackon.ENTR_BASE.Decl.Which = PronounNumberEnum.Plural) And Mid$(ADDONS_LIST(PNUM).Mean, 1, 9) = "PACKON w/" Then
                        NUMBER_OF_PACKONS = NUMBER_OF_PACKONS + 1
                        ReDim Preserve PACKONS(NUMBER_OF_PACKONS)
                        PACKONS(NUMBER_OF_PACKONS) = ADDONS_LIST(PNUM).Tackon
                        ' TACK_NORMAL stores normaliseWord of TACK, and MNPC records PNUM, which
                        ' is the entry's index in both ADDONS_LIST and ADDONS_ARRAY.
                        PACKONS(NUMBER_OF_PACKONS).TACK_NORMAL = normaliseWord(PACKONS(NUMBER_OF_PACKONS).TACK)
                        PACKONS(NUMBER_OF_PACKONS).MNPC = PNUM
                    Else
                        NUMBER_OF_TACKONS = NUMBER_OF_TACKONS + 1
                        ReDim Preserve TACKONS(NUMBER_OF_TACKONS)
                        TACKONS(NUMBER_OF_TACKONS) = ADDONS_LIST(PNUM).Tackon
                        TACKONS(NUMBER_OF_TACKONS).TACK_NORMAL = normaliseWord(TACKONS(NUMBER_OF_TACKONS).TACK)
                        TACKONS(NUMBER_OF_TACKONS).MNPC = PNUM
                    End If

                Case "PREFIX"
                    If LEN_SUFFIX < Len(ADDONS_LIST(PNUM).Prefix.PREFIX) Then LEN_SUFFIX = Len(ADDONS_LIST(PNUM).Prefix.PREFIX)
                    'PREFIXES
                    If ADDONS_LIST(PNUM).Prefix.ENTR_ROOT = "PACK" Then
                        ' A prefix whose ENTR_ROOT equals "PACK" exactly becomes a TICKON. Unlike
                        ' the tackon test, this one does not trim. All other prefixes go to
                        ' PREFIXES.
                        NUMBER_OF_TICKONS = NUMBER_OF_TICKONS + 1
                        ReDim Preserve TICKONS(NUMBER_OF_TICKONS)
                        TICKONS(NUMBER_OF_TICKONS) = ADDONS_LIST(PNUM).Prefix
                        TICKONS(NUMBER_OF_TICKONS).MNPC = PNUM
                    Else
                        NUMBER_OF_PREFIXES = NUMBER_OF_PREFIXES + 1
                        ReDim Preserve PREFIXES(NUMBER_OF_PREFIXES)
                        PREFIXES(NUMBER_OF_PREFIXES) = ADDONS_LIST(PNUM).Prefix
                        PREFIXES(NUMBER_OF_PREFIXES).MNPC = PNUM
                    End If


                Case "SUFFIX"
                    If LEN_SUFFIX < Len(ADDONS_LIST(PNUM).Suffix.SUFFIX) Then LEN_SUFFIX = Len(ADDONS_LIST(PNUM).Suffix.SUFFIX)
                    ' Suffixes have no split, so each one is appended to SUFFIXES.
                    NUMBER_OF_SUFFIXES = NUMBER_OF_SUFFIXES + 1
                    ReDim Preserve SUFFIXES(NUMBER_OF_SUFFIXES)
                    SUFFIXES(NUMBER_OF_SUFFIXES) = New SUFFIX_ITEM
                    SUFFIXES(NUMBER_OF_SUFFIXES) = ADDONS_LIST(PNUM).Suffix
                    SUFFIXES(NUMBER_OF_SUFFIXES).MNPC = PNUM
            End Select

            ADDONS_ARRAY_LAST = ADDONS_ARRAY_LAST + 1
            ReDim Preserve ADDONS_ARRAY(ADDONS_ARRAY_LAST)
            ' Each entry of every type gets a new ADDONS_ENTRY built from the list entry, which
            ' keeps ADDONS_ARRAY index-aligned with ADDONS_LIST.
            ADDONS_ARRAY(ADDONS_ARRAY_LAST) = New ADDONS_ENTRY(ADDONS_LIST(PNUM))

        Next


        Exit Sub
L0:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Sub

    ''' <summary>
    ''' Groups prefixes by normaliseWord of their PREFIX text; prefixes whose normalised forms match
    ''' share one list, in array order. Nothing slots, such as index 0, are skipped, and a Nothing
    ''' or empty input returns an empty map.
    ''' </summary>
    Public Function buildPrefixMap(prefixes As PREFIX_ITEM()) As Dictionary(Of String, List(Of PREFIX_ITEM))
        Dim prefixArrayMap As New Dictionary(Of String, List(Of PREFIX_ITEM))

        If prefixes Is Nothing OrElse prefixes.Count = 0 Then Return prefixArrayMap

        Dim key As String
        For Each prefix In prefixes
            If prefix Is Nothing Then
                Continue For
            End If

            key = normaliseWord(prefix.PREFIX)
            If prefixArrayMap.ContainsKey(key) Then
                prefixArrayMap.Item(key).Add(prefix)
            Else
                Dim prefixList As New List(Of PREFIX_ITEM)
                prefixList.Add(prefix)
                prefixArrayMap.Add(key, prefixList)
            End If
        Next
        Return prefixArrayMap
    End Function

    Public Function readAddonsJsonFileIntoString() As String
        Try
            ' Any read failure is replaced by a SystemException that names the expected path.
            Return My.Computer.FileSystem.ReadAllText(AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\addons.dit.json")
        Catch
            Throw New SystemException("Unable to read addons file " & AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\addons.dit.json")
        End Try
    End Function
End Class
