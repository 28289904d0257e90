Namespace bas71_EnglishWordForms
''' <summary>
''' English verb forms: the verb table t_verb.csv (person and tense words for each Latin mood,
''' voice, tense, number and person) and the irregular forms of verbs-all.json.
''' </summary>
Public Module bas_71_utils

    Private T_VERB_LIST As List(Of T_Verb_Record)

    ''' <summary>
    ''' Reads t_verb.csv from the data folder: a header line, then
    ''' Mood,Voice,Tense,Number,Person,Periphrastic(Y/N),Person prefix,Tense prefix,Irregular stem,Ending name.
    ''' </summary>
    Private Function LoadTVerbs() As List(Of T_Verb_Record)
        Dim fileName As String = AddTrailingSlash(SpringFilePathConfig.getLocationOfFiles) & GlobalTVerbFileName
        Dim list As New List(Of T_Verb_Record)
        Dim lines() As String = IO.File.ReadAllLines(fileName)
        For i As Integer = 1 To lines.Length - 1
            If Trim(lines(i)) = "" Then Continue For
            Dim f() As String = lines(i).Split(","c)
            list.Add(New T_Verb_Record(f(0), f(1), f(2), f(3), f(4), f(5), f(6), f(7), f(8), nameToEndingEnum(Trim(f(9)))))
        Next
        Return list
    End Function

    ''' <summary>The row for these codes, or Nothing when the table has none.</summary>
    Public Function findTVerbRecord(mood As String, voice As String, tense As String, number As String, person As String, isPeriphrastic As Boolean) As T_Verb_Record
        If T_VERB_LIST Is Nothing Then T_VERB_LIST = LoadTVerbs()
        Dim periphrastic As String = If(isPeriphrastic, "Y", "N")
        For Each r As T_Verb_Record In T_VERB_LIST
            If r.Mood = mood And r.Voice = voice And r.Tense = tense And r.Number = number And r.Person = person And r.Periphrastic = periphrastic Then
                Return r
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' When the English verb is in ENGLISH_VERB_FORMS_MAP, stem becomes its form for that ending
    ''' (loved, went, being) and suffix becomes empty; otherwise both stay as they are.
    ''' </summary>
    Public Sub lookupStemInAllEnglishVerbForms(ByRef stem As String, ending As TVerbEnum.EndingTypeEnum, ByRef suffix As String)
        If ENGLISH_VERB_FORMS_MAP Is Nothing OrElse Not ENGLISH_VERB_FORMS_MAP.ContainsKey(stem) Then Exit Sub
        Dim forms As List(Of String) = ENGLISH_VERB_FORMS_MAP(stem)
        If CInt(ending) < forms.Count Then
            stem = forms(CInt(ending))
            suffix = ""
        End If
    End Sub

End Module
End Namespace
