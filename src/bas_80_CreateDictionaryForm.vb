''' <summary>
''' Builds the dictionary form (principal parts or headword) of an entry from its stems, part,
''' declension or conjugation and gender, e.g. "puella, puellae; F", "amo, amare, amavi, amatus",
''' "sum, esse, fui, futurus", "talis, talis, tale", "licet; licere, licuit", "cum; ADV".
''' A missing part ("" or "zzz") shows as " - ".
''' </summary>
Public Class bas_80_CreateDictionaryForm

    ''' <summary>
    ''' Chooses the layout by part code; any part not listed falls to Case Else and prints the first
    ''' stem with the part code.
    ''' </summary>
    Public Function CreateDictionaryForm(de As DICTIONARY_ENTRY) As String
        Dim P As PART_ENTRY = de.PartEntry
        Select Case P.Part
            Case "N"
                Dim N_REC As New NOUN_RECORD
                N_REC.DECL = P.Decl
                N_REC.GENDER = P.Gender
                Dim nom As String = "", gen As String = "", unused As String = ""
                ' The same helper runs on each stem; the first call keeps only its fifth argument
                ' as the nominative, the second only its sixth as the genitive.
                GetNominativeForm("N", de.Stem1, "", N_REC, nom, unused)
                GetNominativeForm("N", de.Stem2, "", N_REC, unused, gen)
                ' Third-declension nominatives are shown as Stem1 unchanged, overriding the first
                ' call.
                If P.Decl.Which = 3 Then nom = de.Stem1
                Return nom & ", " & gen & "; " & P.Gender
            Case "V"
                Return VerbForm(de)
            Case "ADJ"
                Dim parts As String
                Select Case P.Decl.Which
                    Case 3
                        If P.Decl.Var = 1 Then
                            ' One nominative for all genders plus the genitive: Stem1 felix and
                            ' Stem2 felic give "felix, felicis (gen.)".
                            parts = de.Stem1 & ", " & Part(de.Stem2, "is") & " (gen.)"
                        Else
                            parts = Part(de.Stem1, "is") & ", " & Part(de.Stem2, "is") & ", " & Part(de.Stem2, "e")
                        End If
                    Case 9
                        parts = de.Stem1
                    Case Else
                        ' Stem1 and Stem2 bon give "bonus, bona, bonum".
                        parts = Part(de.Stem1, "us") & ", " & Part(de.Stem2, "a") & ", " & Part(de.Stem2, "um")
                End Select
                ' Stem3 alt and Stem4 altissim append ", altior -or -us, altissimus -a -um"; Trim
                ' then removes the outer spaces a " - " leaves at either end.
                If isStem(de.Stem3) Then parts &= ", " & de.Stem3 & "ior -or -us, " & Part(de.Stem4, "us -a -um")
                Return Trim(parts)
            Case "PRON", "PACK"
                Select Case P.Decl.Which
                    Case 1
                        ' Stem1 qu gives "qui, quae, quod"; likewise h gives "hic, haec, hoc", and
                        ' i with e gives "is, ea, id".
                        Return Part(de.Stem1, "i") & ", " & Part(de.Stem1, "ae") & ", " & Part(de.Stem1, "od")
                    Case 3
                        Return Part(de.Stem1, "ic") & ", " & Part(de.Stem1, "aec") & ", " & Part(de.Stem1, "oc")
                    Case 4
                        Return Part(de.Stem1, "s") & ", " & Part(de.Stem2, "a") & ", " & Part(de.Stem1, "d")
                    Case Else
                        Return Trim(Part(de.Stem1, "") & ", " & Part(de.Stem2, ""))
                End Select
            Case "NUM"
                Return de.Stem1 & "; " & P.Sort
            Case "PREP"
                Return de.Stem1 & "; PREP " & P.Obj
            Case Else
                ' ADV, CONJ, INTERJ: the word itself and its part.
                Return de.Stem1 & "; " & P.Part
        End Select
    End Function

    Private Function VerbForm(de As DICTIONARY_ENTRY) As String
        Dim W As Integer = de.PartEntry.Decl.Which
        Dim V As Integer = de.PartEntry.Decl.Var
        Dim pres As String, inf As String
        ' Stem2 is joined without Part, so an empty Stem2 gives plain "esse" instead of " - ".
        If W = 5 Then
            ' esse and its compounds: sum, esse, fui, futurus.
            Return Part(de.Stem1, "um") & ", " & de.Stem2 & "esse, " & Part(de.Stem3, "i") & ", " & Trim(Part(de.Stem4, "urus"))
        End If
        ' Select Case True takes the first true case, so W = 3 with V = 3 must stay ahead; other
        ' third-conjugation variants reach Case Else (rego, regere).
        Select Case True
            Case W = 1 : pres = "o" : inf = "are"
            Case W = 2 : pres = "eo" : inf = "ere"
            Case W = 3 And V = 3 : pres = "io" : inf = "ere"
            Case W = 3 And V = 4, W = 4 : pres = "io" : inf = "ire"
            Case Else : pres = "o" : inf = "ere"
        End Select
        If de.Kind = "IMPERS" Then
            Return Part(de.Stem1, "et") & "; " & Part(de.Stem2, inf) & ", " & Trim(Part(de.Stem3, "it"))
        End If
        ' Both endings lose their last letter: W = 1 turns o, are into or, ari, so Stem1 hort
        ' gives "hortor, hortari, ..."; Stem3 is not shown.
        If de.Kind = "DEP" Then
            Return Part(de.Stem1, Left(pres, pres.Length - 1) & "or") & ", " & Part(de.Stem2, Left(inf, inf.Length - 1) & "i") & ", " & Trim(Part(de.Stem4, "us sum"))
        End If
        Return Trim(Part(de.Stem1, pres) & ", " & Part(de.Stem2, inf) & ", " & Part(de.Stem3, "i") & ", " & Part(de.Stem4, "us"))
    End Function

    Private Function isStem(stem As String) As Boolean
        Return stem <> "" AndAlso stem <> "zzz"
    End Function

    Private Function Part(stem As String, ending As String) As String
        If Not isStem(stem) Then Return " - "
        Return stem & ending
    End Function

End Class
