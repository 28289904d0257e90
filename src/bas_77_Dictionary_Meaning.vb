''' <summary>
''' Looks up English meanings for parse results: add-on entries by 1-based position in ADDONS_ARRAY,
''' unique words by 0-based position in UNIQUES_LIST, and number glosses built from a value and its
''' sort. The two lookups return False for an index out of range and True after filling Meaning.
''' </summary>
Public Module bas_77_Dictionary_Meaning

    Public Function GetAddonMeaning(MNPC As Integer,
                                    ByRef Meaning As String
                                    ) As Boolean

        Const ProcName As String = "GetAddonMeaning"

        On Error GoTo Err_Handler

        GetAddonMeaning = False

        ' An index out of range returns False without touching Meaning, so the caller's previous
        ' text remains.
        If MNPC < 1 OrElse
                MNPC > ADDONS_ARRAY_LAST Then
            Exit Function
        End If

        Meaning = Trim(ADDONS_ARRAY(MNPC).Mean)

        ' A leading TACKON or PACKON tag is removed: "TACKON abc" becomes "abc" after Mid from
        ' position 7 and Trim.
        If Mid(Meaning, 1, 6) = "TACKON" Or
            Mid(Meaning, 1, 6) = "PACKON" Then
            Meaning = Trim(Mid(Meaning, 7))
        End If

        Return True

Exit_Here:

        Exit Function

Err_Handler:

        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)

        Return GetAddonMeaning
    End Function

    Public Function GetUniqueMeaning(MNPC As Integer,
                                     ByRef Meaning As String
                                    ) As Boolean

        Const ProcName As String = "GetUniqueMeaning"

        On Error GoTo Err_Handler

        ' Unlike the add-on lookup, Meaning is cleared first, so a False result comes with an
        ' empty string.
        Meaning = ""

        GetUniqueMeaning = False

        ' Valid indexes are 0 to Count - 1.
        If MNPC < 0 OrElse
                MNPC >= UNIQUES_LIST.Count Then
            Exit Function
        End If

        Meaning = UNIQUES_LIST(MNPC).MEAN

        Return True

Exit_Here:

        Exit Function

Err_Handler:

        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)

        Return GetUniqueMeaning
    End Function

    Public Function getConstructedMeaning(ByRef num_value As String, ByRef SORT As String) As String
        Const ProcName As String = "getConstructedMeaning"
        On Error GoTo Err_Handler


        ' Each gloss starts with a space and repeats num_value; e.g. "5" with "ORD" gives " 5th -
        ' (ORD, ...", and an unknown SORT gives " Number 5".
        Select Case SORT
            Case "CARD"
                Return " " & num_value & " - (CARD answers 'how many');"
            Case "ORD"

                Return " " & num_value & "th - (ORD, 'in series'); (a/the)" & num_value & "th (part) (fract w/pars?);"

            Case "DIST"
                Return " " & num_value & " each/apiece/times/fold/together/at a time - 'how many each'; by " & num_value & "s;"
            Case "ADVERB"

                Return " " & num_value & " times, on " & num_value & " occasions - (ADVERB answers 'how often');"
            Case Else
                Return " Number " & num_value
        End Select
Exit_Here:

        Exit Function

Err_Handler:

        ' Errors are logged and raised again to the caller.
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description

        LogMessage(ProcName & ":" & CStr(SavedErrno) & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, ProcName, SavedErrdesc)
    End Function


End Module
