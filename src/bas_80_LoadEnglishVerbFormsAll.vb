' Loads verbs-all.json, a JSON array of string arrays, and indexes each inner list by its first
' string into ENGLISH_VERB_FORMS_MAP; any error is logged and raised again.
Imports Newtonsoft.Json

Public Module bas_80_LoadEnglishVerbFormsAll

    Public ENGLISH_VERB_FORMS_MAP As New Dictionary(Of String, List(Of String))

    Public Sub LoadEnglishVerbFormsAll()

        Const THIS_PROC As String = "LoadEnglishVerbFormsAll"

        On Error GoTo L0

        Dim verbsAllJson As String = readVerbsAllJsonFileIntoString()

        Dim verbsAll As List(Of List(Of String)) = JsonConvert.DeserializeObject(Of List(Of List(Of String)))(verbsAllJson)

        ENGLISH_VERB_FORMS_MAP = buildEnglishStemlistMap(verbsAll)

        Exit Sub
L0:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(THIS_PROC & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, THIS_PROC, SavedErrdesc)

    End Sub

    Public Function readVerbsAllJsonFileIntoString() As String
        Try
            Return My.Computer.FileSystem.ReadAllText(AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\verbs-all.json")
        Catch
            Throw New SystemException("Unable to read English verb forms file " & AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & "\verbs-all.json")
        End Try
    End Function

    Public Function buildEnglishStemlistMap(englishVerbForms As List(Of List(Of String))) As Dictionary(Of String, List(Of String))

        Dim englishStemLists As New Dictionary(Of String, List(Of String))

        ' Nothing or an empty list, as comes from a file holding just null or [], gives an empty
        ' map.
        If englishVerbForms Is Nothing OrElse englishVerbForms.Count = 0 Then Return englishStemLists

        ' Each inner list must hold at least one string. The first list for a key wins and later
        ' lists with the same first string are dropped, so [["go","went"],["go","gone"]] maps "go"
        ' to ["go","went"]. The stored value is the whole list, key included.
        For Each form As List(Of String) In englishVerbForms
            Dim key = form(0)
            If Not englishStemLists.ContainsKey(key) Then
                englishStemLists.Add(key, form)
            End If
        Next
        Return englishStemLists
    End Function
End Module
