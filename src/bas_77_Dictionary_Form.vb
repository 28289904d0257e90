''' <summary>
''' Builds a noun's dictionary heading, its nominative and genitive singular, from a stem and the
''' declension numbers in the noun record. Both results come back through ByRef strings, which are
''' preset to "[unknown]" and empty, and only the part "N" replaces them. The declension number
''' picks the ending pair, the variant number refines it, and both strings are trimmed before
''' return.
''' </summary>
Public Module bas_77_Dictionary_Form

    Public Sub GetNominativeForm(PART As String, Stem As String, Ending As String,
             ByRef N_REC As NOUN_RECORD, ByRef NominativeForm As String, ByRef GenetiveForm As String)
        '-----------------------------------------------------------------
        'BUILD THE NOMINATIVE SINGULAR, THE STANDARD FORM USED FOR ALL NOUNS, FROM THE STEM AND ENDING


        Const ProcName As String = "GetNominativeForm"

        On Error GoTo Err_Handler

        Dim nominative As String
        Dim genetive As String

        ' These defaults are what the caller gets for any part other than "N".
        NominativeForm = "[unknown]"
        GenetiveForm = ""

        nominative = ""
        genetive = ""

        If PART <> "N" Then Exit Sub

        ' Which is the declension and Var its variant; unlisted variants fall to each Case Else,
        ' e.g. Which 1 Var 1 with stem "port" gives "porta" and "portae".
        Select Case N_REC.DECL.Which

            Case 1
                Select Case N_REC.DECL.Var
                    Case 6
                        nominative = Stem & "e"
                        genetive = Stem & "es"
                    Case 7
                        nominative = Stem & "es"
                        genetive = Stem & "ae"
                    Case 8
                        nominative = Stem & "as"
                        genetive = Stem & "ae"
                    Case Else
                        nominative = Stem & "a"
                        genetive = Stem & "ae"
                End Select
            Case 2
                Select Case N_REC.DECL.Var
                    Case 2
                        nominative = Stem & "um"
                        genetive = Stem & "i"
                    Case 3
                        nominative = Stem & ""
                        genetive = Stem & "i"
                    Case 4
                        ' In variant 4 a neuter noun gets stem + "um" and any other gender stem +
                        ' "us".
                        If N_REC.GENDER = "N" Then
                            nominative = Stem & "um"
                        Else
                            nominative = Stem & "us"
                        End If
                        genetive = Stem & "i"

                    Case 5
                        nominative = Stem & "us"
                        genetive = Stem

                    Case 6
                        nominative = Stem & "os"
                        genetive = Stem & "i"
                    Case 7
                        nominative = Stem & "os"
                        genetive = Stem & "i"
                    Case 8
                        nominative = Stem & "on"
                        genetive = Stem & "i"
                    Case 9
                        nominative = Stem & "us"
                        genetive = Stem & "i"
                    Case Else
                        nominative = Stem & "us"
                        genetive = Stem & "i"
                End Select
            Case 3
                ' Third-declension stems are rewritten in this order: "ent" becomes "ens", then
                ' "eg" becomes "ex", then "ic" becomes "ix"; e.g. stem "reg" gives "rex" and
                ' genitive "regis", while any other stem is used unchanged as the nominative.
                If Right(Stem, 3) = "ent" Then
                    nominative = Left(Stem, Len(Stem) - 3) & "ens"
                Else
                    If Right(Stem, 2) = "eg" Then
                        nominative = Left(Stem, Len(Stem) - 2) & "ex"
                    Else
                        If Right(Stem, 2) = "ic" Then
                            nominative = Left(Stem, Len(Stem) - 2) & "ix"
                        Else
                            nominative = Stem & ""
                        End If
                    End If
                End If
                ' Variants 7 and 9 show both genitive endings, e.g. stem "aer" gives "aeros/is".
                If N_REC.DECL.Var = 7 Or N_REC.DECL.Var = 9 Then
                    genetive = Stem & "os/is"
                Else
                    genetive = Stem & "is"
                End If

            Case 4
                Select Case N_REC.DECL.Var
                    Case 2
                        nominative = Stem & "u"
                        genetive = Stem & "us"
                    Case 3
                        nominative = Stem & "us"
                        genetive = Stem & "u"
                    Case Else
                        nominative = Stem & "us"
                        genetive = Stem & "us"
                End Select
            Case 5
                nominative = Stem & "es"
                genetive = Stem & "ei"
            ' Declension 9 keeps the stem as the nominative and puts a label in the genitive slot;
            ' other variants leave the genitive empty.
            Case 9
                Select Case N_REC.DECL.Var
                    Case 8
                        nominative = Stem & ""
                        genetive = "abb."
                    Case 9
                        nominative = Stem & ""
                        genetive = "indeclinable"
                    Case Else
                        nominative = Stem
                End Select
            Case Else
                ' Any unlisted declension gives stem, a dot and the ending, e.g. "abc" and "is"
                ' give "abc.is", with an empty genitive; this is the only use of Ending.
                nominative = Stem & "." & Ending

        End Select
        ' Trim removes any padding carried in by the stem.
        NominativeForm = Trim(nominative)
        GenetiveForm = Trim(genetive)

        Exit Sub
Exit_Here:

        Exit Sub

Err_Handler:

        ' Errors are logged and raised again to the caller.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)
        Resume Exit_Here


    End Sub
End Module
