' Gathers adjective inflection records from the shared INFLECTS_LIST that match a declension and
' variant, sorts them into a fixed display order with Comparer, and either hands them to an
' AdjectiveHolder or turns them into strings. NounHolder separately groups noun endings into a
' number-to-case-to-ending map; populate must be called before the getters and list builders,
' which otherwise see empty results. Both search methods log any runtime error and raise it again
' with the same number and description, naming the method as the source.
Imports System.Reflection

Namespace bas_10_DeclensionGenerator

Public Class bas_40_generate_declensions_ADJ

    ''' <summary>
    ''' Same filter as findRawEndings, plus a gender test through LTE_GENDER; the gender is also
    ''' passed on to AdjectiveHolder.populate.
    ''' </summary>
    Public Function declineAdjective(decl_which As Integer, decl_var As Integer, gender As String) As AdjectiveHolder

        Dim methodName As String = MethodBase.GetCurrentMethod().Name
        On Error GoTo reaper

        Dim raw_results As New List(Of INFLECTION_RECORD)

        For Each inflect As INFLECTION_RECORD In INFLECTS_LIST
            If inflect Is Nothing Then Continue For
            If inflect.Qual.PART = "ADJ" Then
                ' A record whose Var is 0 matches any requested variant: for decl_which 1 and
                ' decl_var 2, records (1,2) and (1,0) are kept but (1,1) is not. And/Or do not
                ' short-circuit, so every operand is evaluated.
                If inflect.Qual.ADJ.DECL.Which = decl_which And (inflect.Qual.ADJ.DECL.Var = decl_var Or inflect.Qual.ADJ.DECL.Var = 0) _
                                                            And LTE_GENDER(gender, inflect.Qual.ADJ.GENDER) Then
                    raw_results.Add(inflect)
                End If
            End If
        Next

        ' Sorting happens before populate, so the holder receives the records already in Comparer
        ' order.
        raw_results.Sort(AddressOf Me.Comparer)

        Dim ender As New AdjectiveHolder()
        ender.populate(raw_results, gender)

        Return ender

        Exit Function
reaper:
        savedErrno = Err.Number
        savedErrdesc = Err.Description()
        LogMessage(methodName & ":" & savedErrno & "-" & savedErrdesc)
        Err.Raise(savedErrno, methodName, savedErrdesc)

    End Function


    ''' <summary>
    ''' Applies the declension and variant filter without any gender test, and returns each matching
    ''' record's ToString in Comparer order.
    ''' </summary>
    Public Function findRawEndings(decl_which As Integer,
                                decl_var As Integer) As List(Of String)

        Dim methodName As String = MethodBase.GetCurrentMethod().Name
        On Error GoTo reaper


        Dim raw_results As New List(Of INFLECTION_RECORD)

        For Each inflect As INFLECTION_RECORD In INFLECTS_LIST
            If inflect Is Nothing Then Continue For
            If inflect.Qual.PART = "ADJ" Then
                If inflect.Qual.ADJ.DECL.Which = decl_which And (inflect.Qual.ADJ.DECL.Var = decl_var Or inflect.Qual.ADJ.DECL.Var = 0) Then
                    raw_results.Add(inflect)
                End If
            End If
        Next

        raw_results.Sort(AddressOf Me.Comparer)

        Dim result_results As New List(Of String)

        For Each raw_ending As INFLECTION_RECORD In raw_results
            result_results.Add(raw_ending.ToString())
        Next

        Return result_results

        Exit Function
reaper:
        savedErrno = Err.Number
        savedErrdesc = Err.Description()
        LogMessage(methodName & ":" & savedErrno & "-" & savedErrdesc)
        Err.Raise(savedErrno, methodName, savedErrdesc)

    End Function

    ''' <summary>
    ''' Orders records by number descending, then by case, Freq and Age ascending; the first
    ''' non-zero comparison decides. For example, "S" compares above "P", and the negation puts
    ''' singular records first.
    ''' </summary>
    Public Function Comparer(x As INFLECTION_RECORD, y As INFLECTION_RECORD) As Integer

        Dim CmpResult As Integer = 0

        CmpResult = x.Qual.ADJ.NUMBER.CompareTo(y.Qual.ADJ.NUMBER)
        If CmpResult <> 0 Then
            Return CmpResult * -1
            'reverse the sort because is there first in sorted array of categories
        End If
        ' Case codes become two-digit strings so that string comparison gives NOM, VOC, ACC, GEN,
        ' DAT, ABL, LOC, with any unknown code ("99") last.
        CmpResult = CS_Sort(x.Qual.ADJ.CS).CompareTo(CS_Sort(y.Qual.ADJ.CS))
        If CmpResult <> 0 Then
            Return CmpResult
        End If
        ' An "X" Freq or Age is compared as a space, which sorts ahead of letter codes. The
        ' records themselves are not changed.
        CmpResult = If(x.Freq = "X", " ", x.Freq).CompareTo(If(y.Freq = "X", " ", y.Freq))
        If CmpResult <> 0 Then
            Return CmpResult
        End If
        CmpResult = If(x.Age = "X", " ", x.Age).CompareTo(If(y.Age = "X", " ", y.Age))
        If CmpResult <> 0 Then
            Return CmpResult
        End If
        ' All keys are equal here, so this returns 0, and List.Sort does not keep such records in
        ' their original relative order.
        Return CmpResult

    End Function

    Private Function CS_Sort(CS As String) As String
        Select Case CS
            Case "NOM"
                Return "10"
            Case "VOC"
                Return "20"
            Case "ACC"
                Return "30"
            Case "GEN"
                Return "40"
            Case "DAT"
                Return "50"
            Case "ABL"
                Return "60"
            Case "LOC"
                Return "70"
            Case Else
                Return "99"
        End Select
    End Function

End Class


''' <summary>
''' Holds noun endings keyed by number code, then by case code.
''' </summary>
Public Class NounHolder
    Public Const SINGULAR As String = "S"
    Public Const PLURAL As String = "P"
    Private declensions As New Dictionary(Of String, Dictionary(Of String, String))

    Public Sub populate(ByRef endings As List(Of INFLECTION_RECORD))
        For Each ending As INFLECTION_RECORD In endings
            populate(ending)
        Next
    End Sub

    ''' <summary>
    ''' Adds one record's ending under its number and case.
    ''' </summary>
    Public Sub populate(ending As INFLECTION_RECORD)
        Dim num As String = ending.Qual.NOUN.NUMBER
        Dim cs As String = ending.Qual.NOUN.CS
        Dim cases As New Dictionary(Of String, String)

        ' When a number/case pair already exists, the new ending is ignored, so the first record
        ' seen for each pair wins and input order decides which ending is kept.
        If declensions.TryGetValue(num, cases) Then
            If cases.ContainsKey(cs) Then
            Else
                cases.Add(cs, ending.Ending)
            End If
        Else
            cases = New Dictionary(Of String, String)
            cases.Add(cs, ending.Ending)
            declensions.Add(num, cases)
        End If
    End Sub

    Public Function getSingPlural() As List(Of String)
        Dim numbers As New List(Of String)
        For Each num As String In declensions.Keys
            numbers.Add(num)
        Next
        Return numbers
    End Function

    ''' <summary>
    ''' Returns the stored inner dictionary itself, so changes the caller makes to it show up in
    ''' this holder; an unknown number gives a new empty dictionary.
    ''' </summary>
    Public Function getCases(sing_plural As String) As Dictionary(Of String, String)
        Dim cases As New Dictionary(Of String, String)
        If declensions.TryGetValue(sing_plural, cases) Then
            Return cases
        Else
            Return New Dictionary(Of String, String)
        End If
    End Function

    Public Function countSingPlural() As Integer
        Return declensions.Keys.Count
    End Function

    ''' <summary>
    ''' Always returns seven entries in NOM..LOC order, with "" for any missing case. Only singular
    ''' NOM and VOC use stem1; every other slot uses stem2. With stem1 "rex", stem2 "reg" and a
    ''' singular GEN ending "is", the result holds "GEN regis".
    ''' </summary>
    Public Function casesToListWithStem(sing_plural As String, ByRef stem1 As String, ByRef stem2 As String) As List(Of String)
        Dim list_for_num As Dictionary(Of String, String) = Me.getCases(sing_plural)
        Dim numListString = New List(Of String)

        If sing_plural = "S" Then
            numListString.Add(getCaseWithStem(list_for_num, "NOM", stem1))
            numListString.Add(getCaseWithStem(list_for_num, "VOC", stem1))
        Else
            numListString.Add(getCaseWithStem(list_for_num, "NOM", stem2))
            numListString.Add(getCaseWithStem(list_for_num, "VOC", stem2))
        End If
        numListString.Add(getCaseWithStem(list_for_num, "ACC", stem2))
        numListString.Add(getCaseWithStem(list_for_num, "GEN", stem2))
        numListString.Add(getCaseWithStem(list_for_num, "DAT", stem2))
        numListString.Add(getCaseWithStem(list_for_num, "ABL", stem2))
        numListString.Add(getCaseWithStem(list_for_num, "LOC", stem2))
        Return numListString

    End Function

    ''' <summary>
    ''' Same seven-slot layout as casesToListWithStem, but holds endings only, with no stem.
    ''' </summary>
    Public Function casesToList(sing_plural As String) As List(Of String)
        Dim list_for_num As Dictionary(Of String, String) = Me.getCases(sing_plural)
        Dim numListString = New List(Of String)

        numListString.Add(getCase(list_for_num, "NOM"))
        numListString.Add(getCase(list_for_num, "VOC"))
        numListString.Add(getCase(list_for_num, "ACC"))
        numListString.Add(getCase(list_for_num, "GEN"))
        numListString.Add(getCase(list_for_num, "DAT"))
        numListString.Add(getCase(list_for_num, "ABL"))
        numListString.Add(getCase(list_for_num, "LOC"))
        Return numListString

    End Function

    ''' <summary>
    ''' Joins the case name, a space, the stem and the ending. A missing case gives "" rather than
    ''' an error, which keeps list positions fixed.
    ''' </summary>
    Public Function getCaseWithStem(ByRef cases As Dictionary(Of String, String), case_name As String, stem As String) As String
        Dim ending As String = ""
        If cases.TryGetValue(case_name, ending) Then
            Return case_name & " " & stem & ending
        Else
            Return ""
        End If
    End Function

    Public Function getCase(ByRef cases As Dictionary(Of String, String), case_name As String) As String
        Dim ending As String = ""
        If cases.TryGetValue(case_name, ending) Then
            Return case_name & " " & ending
        Else
            Return ""
        End If
    End Function

End Class

End Namespace
