' Picks noun inflection rows out of the shared INFLECTS_List for a declension and variant and
' sorts them into a display order. declineNoun builds a NounHolder from the sorted rows, and
' findRawEndings returns them as text. Both methods sort with Comparer, which orders rows by
' number, then by case through CS_Sort, then by frequency and age codes. An error in either method
' is logged with the method name and raised again with the same number and description.
Imports System.Reflection

Namespace bas_10_DeclensionGenerator
    Public Class bas_40_generate_declensions

        '
        ' Declines the given noun.
        ' 
        Public Function declineNoun(ByVal decl_which As Integer, ByVal decl_var As Integer, ByVal gender As String) As NounHolder
            Dim CurrentMethodName As String = MethodInfo.GetCurrentMethod().Name
            On Error GoTo Err_Handler

            Dim inflects As New List(Of INFLECTION_RECORD)

            For Each item As INFLECTION_RECORD In INFLECTS_List
                If item Is Nothing Then
                    Continue For

                End If
                If item.Qual.PART = "N" Then

                    ' A row with variant 0 matches any requested variant, so rows shared by the
                    ' whole declension are kept alongside the variant's own rows; each row must
                    ' also pass LTE_GENDER against the requested gender.
                    If item.Qual.NOUN.DECL.Which = decl_which And (item.Qual.NOUN.DECL.Var = decl_var Or item.Qual.NOUN.DECL.Var = 0) And LTE_GENDER(gender, item.Qual.NOUN.GENDER) Then ' nouns
                        inflects.Add(item)

                    End If
                End If
            Next
            inflects.Sort(AddressOf Comparer)

            Dim noun As New NounHolder
            noun.populate(inflects)

            Return noun

' Reached only through On Error, because the normal path returns above. The error is saved to
' SavedErrno and SavedErrdesc, logged, and raised again with this method as its source.
Err_Handler:
                SavedErrno = Err.Number
                SavedErrdesc = Err.Description
                LogMessage(CurrentMethodName & ":" & SavedErrno & "-" & SavedErrdesc)
                Err.Raise(SavedErrno, CurrentMethodName, SavedErrdesc)
        End Function

        Public Function findRawEndings(ByVal decl_which As Integer, ByVal decl_var As Integer) As List(Of String)

            Dim CurrentMethodName As String = MethodInfo.GetCurrentMethod().Name
            On Error GoTo Err_Handler

            Dim inflects As New List(Of INFLECTION_RECORD)

            For Each item As INFLECTION_RECORD In INFLECTS_List
                If item Is Nothing Then
                    Continue For
                End If

                If item.Qual.PART = "N" Then

                    ' Uses the same filter as declineNoun but without the gender test, so rows for
                    ' every gender of the declension are returned.
                    If item.Qual.NOUN.DECL.Which = decl_which And (item.Qual.NOUN.DECL.Var = decl_var Or item.Qual.NOUN.DECL.Var = 0) Then ' nouns
                        inflects.Add(item)
                    End If
                End If
            Next
            inflects.Sort(AddressOf Comparer)

            Dim retList As New List(Of String)
            For Each item As INFLECTION_RECORD In inflects
                retList.Add(item.ToString)
            Next

            Return retList

Err_Handler:
        SavedErrno = Err.Number
        SavedErrdesc = Err.Description
        LogMessage(CurrentMethodName & ":" & SavedErrno & "-" & SavedErrdesc)
        Err.Raise(SavedErrno, CurrentMethodName, SavedErrdesc)
        End Function

        ''' <summary>
        ''' Reads only the noun qualifier fields, which fits both callers because they pass only
        ''' rows whose part is N.
        ''' </summary>
        Public Function Comparer(ByVal one As INFLECTION_RECORD, ByVal two As INFLECTION_RECORD) As Integer
            Dim retComp As Integer = 0

            Dim X As New INFLECTION_RECORD(one)
            Dim Y As New INFLECTION_RECORD(two)

            ' By number
            retComp = X.Qual.NOUN.NUMBER.CompareTo(Y.Qual.NOUN.NUMBER)
            ' Number is compared in reverse. S against P gives a positive CompareTo result, which
            ' is negated, so singular rows sort before plural ones.
            If Not retComp = 0 Then
                ' If The strings are NOT the same, return retComp, either -1 or 1
                ' if the strings ARE the same continue
                Return retComp * -1
            End If

            ' By case
            retComp = CS_Sort(X.Qual.NOUN.CS).CompareTo(CS_Sort(Y.Qual.NOUN.CS))
            ' A lower CS_Sort rank comes first, so NOM rows precede VOC rows, and cases outside
            ' the list come after LOC.
            If Not retComp = 0 Then
                ' If The strings are NOT the same, return retComp, either -1 or 1
                ' if the strings ARE the same continue
                Return retComp
            End If

            ' By Frequency
            If X.Freq = "X" Then
                ' A frequency code of X is turned into a blank before comparing, so it compares as
                ' a blank rather than as the letter X.
                X.Freq = " "
            End If
            If Y.Freq = "X" Then
                Y.Freq = " "
            End If

            retComp = X.Freq.CompareTo(Y.Freq)
            If Not retComp = 0 Then
                ' If The strings are NOT the same, return retComp, either -1 or 1
                ' if the strings ARE the same continue
                Return retComp
            End If

            ' By Age
            If X.Age = "X" Then
                ' Age codes get the same X-to-blank treatment; rows that tie here as well compare
                ' as equal.
                X.Age = " "
            End If
            If Y.Age = "X" Then
                Y.Age = " "
            End If

            retComp = X.Age.CompareTo(Y.Age)
            If Not retComp = 0 Then
                ' If The strings are NOT the same, return retComp, either -1 or 1
                ' if the strings ARE the same continue
                Return retComp
            End If

            Return retComp

        End Function
        ''' <summary>
        ''' Maps each case name to a two-digit rank, from NOM at 10 to LOC at 70, with 99 for any
        ''' other name. The ranks are compared as strings, which keeps numeric order only because
        ''' every rank has two digits.
        ''' </summary>
        Private Function CS_Sort(ByVal CS As String) As String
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
End Namespace
