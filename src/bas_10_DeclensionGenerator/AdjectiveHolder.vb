' Stores adjective endings in a three-level lookup, from gender to number to case to ending, which
' populate fills and the other methods read back as whole tables or as case-labelled forms.
' populate must run before any read. getMasculine, getFeminine and getNeuter index the gender
' directly, while getCases and getCaseWithStem cope with gaps by returning an empty table or an
' empty string. Only the first ending for each gender, number and case is kept, so the order of
' the rows handed to populate decides which form wins.
Namespace bas_10_DeclensionGenerator
Public Class AdjectiveHolder


    Public Const MASCULINE As String = "M"
    Public Const FEMININE As String = "F"
    Public Const NEUTER As String = "N"
    Private Const SINGULAR As String = "S"
    Private Const PLURAL As String = "P"

    ''' <summary>
    ''' Keyed by gender code, then number code, then case name; the innermost value is the ending
    ''' that gets appended to a stem.
    ''' </summary>
    Private declensions As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))

    Public Sub New()
        declensions = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
    End Sub


    ''' <summary>
    ''' Files each row under its own gender, except rows marked C or X, which go under the gender
    ''' passed in. Calling this once per target gender therefore puts the shared endings into every
    ''' table they belong to.
    ''' </summary>
    Public Sub populate(ByRef endings As List(Of INFLECTION_RECORD), ByVal gender As String)
        For Each ending As INFLECTION_RECORD In endings
            Dim rowGender As String = ending.Qual.ADJ.GENDER
            Dim rowNumber As String = ending.Qual.ADJ.NUMBER
            Dim rowCase As String = ending.Qual.ADJ.CS
            Dim rowEnding As String = ending.Ending

            If rowGender = "C" Or rowGender = "X" Then
                populate(gender, rowNumber, rowCase, rowEnding)
            Else
                populate(rowGender, rowNumber, rowCase, rowEnding)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Missing gender and number levels are created on demand. A repeat of an existing gender,
    ''' number and case is only logged, and the first ending stays in place.
    ''' </summary>
    Public Sub populate(ByVal mygender As String, ByVal mynumber As String, ByVal mycase As String, ByVal myending As String)
        If Not declensions.ContainsKey(mygender) Then
            declensions.Add(mygender, New Dictionary(Of String, Dictionary(Of String, String)))
        End If
        Dim gender As Dictionary(Of String, Dictionary(Of String, String)) = declensions(mygender)

        If Not gender.ContainsKey(mynumber) Then
            gender.Add(mynumber, New Dictionary(Of String, String))
        End If
        Dim numbers As Dictionary(Of String, String) = gender(mynumber)

        If Not numbers.ContainsKey(mycase) Then
            numbers.Add(mycase, myending)
        Else
            DebugDump("populate", "------------------Case already exists: trying to add gender:" & mygender & " S/P:" & mynumber & " " & mycase & " ending " & myending)
        End If
    End Sub

    Public Function getGendersToListOfString() As List(Of String)
        Dim genderList As New List(Of String)
        For Each key As String In declensions.Keys
            genderList.Add(key)

        Next
        Return genderList
    End Function

    ''' <summary>
    ''' Throws KeyNotFoundException when no row was filed under this gender;
    ''' getGendersToListOfString shows which genders exist.
    ''' </summary>
    Public Function getMasculine() As Dictionary(Of String, Dictionary(Of String, String))
        Return declensions(MASCULINE)
    End Function

    Public Function getFeminine() As Dictionary(Of String, Dictionary(Of String, String))
        Return declensions(FEMININE)
    End Function

    Public Function getNeuter() As Dictionary(Of String, Dictionary(Of String, String))
        Return declensions(NEUTER)
    End Function

    ''' <summary>
    ''' Always returns six entries in the order NOM, VOC, ACC, GEN, DAT, ABL. Only the singular
    ''' nominative and vocative use stem1, and every other slot uses stem2. A missing case leaves an
    ''' empty string in its slot. For example, a singular NOM ending of us with stem1 bon gives NOM
    ''' bonus.
    ''' </summary>
    Public Function casesToListWithStem(ByVal gender As String, ByVal sing_plural As String, ByRef stem1 As String, ByRef stem2 As String) As List(Of String)
        Dim cases As Dictionary(Of String, String) = getCases(gender, sing_plural)
        Dim retList As New List(Of String)
        If sing_plural = SINGULAR Then
            retList.Add(getCaseWithStem(cases, "NOM", stem1))
            retList.Add(getCaseWithStem(cases, "VOC", stem1))
        Else
            retList.Add(getCaseWithStem(cases, "NOM", stem2))
            retList.Add(getCaseWithStem(cases, "VOC", stem2))
        End If
        retList.Add(getCaseWithStem(cases, "ACC", stem2))
        retList.Add(getCaseWithStem(cases, "GEN", stem2))
        retList.Add(getCaseWithStem(cases, "DAT", stem2))
        retList.Add(getCaseWithStem(cases, "ABL", stem2))

        Return retList
    End Function

    Public Function getCases(ByVal gender As String, ByVal sing_plural As String) As Dictionary(Of String, String)

        ' The empty table is new on each call and is not stored, so adding to it leaves the holder
        ' unchanged.
        Dim emptyCases As New Dictionary(Of String, String)
        If Not declensions.ContainsKey(gender) Then
            Return emptyCases
        ElseIf Not declensions(gender).ContainsKey(sing_plural) Then
            Return emptyCases
        End If
        Return declensions(gender)(sing_plural)
    End Function

    Public Function getCaseWithStem(ByRef cases As Dictionary(Of String, String), ByVal case_name As String, ByVal stem As String) As String
        If Not cases.ContainsKey(case_name) Then
            DebugDump("getCaseWithStem", "---------------------> case " & case_name & " not found for stem " & stem)
            Return ""
        End If
        Dim ending As String = cases(case_name)
        Return case_name & " " & stem & ending
    End Function

    ''' <summary>
    ''' Each gender after the first starts a new line, and its numbers and cases are appended to
    ''' that same line.
    ''' </summary>
    Public Function dump() As String
        Dim retVal As String = ""
        For Each gender As String In declensions.Keys
            If Not retVal = "" Then
                retVal = retVal & vbCrLf
            End If
            retVal = retVal & "gender --> " & gender
            For Each number As String In declensions(gender).Keys
                retVal = retVal & "  number (s/p) --> " & number
                For Each cas As String In declensions(gender)(number).Keys
                    retVal = retVal & "  case --> " & cas & " = " & declensions(gender)(number)(cas)
                Next
            Next
        Next
        Return retVal
    End Function

End Class
End Namespace
