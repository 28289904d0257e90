Imports System.Text.RegularExpressions

''' <summary>
''' Recognises a Roman numeral written in capitals (XIV, MDCCCLXVI, also the additive VIIII) and
''' gives one NUM record with D_K "RRR", the numeral as its stem and its value as its meaning.
''' </summary>
Public Class bas_76_Numerals

    Private Shared ReadOnly RomanPattern As New Regex("^M*(CM|CD|D?C*)(XC|XL|L?X*)(IX|IV|V?I*)$")

    ''' <summary>An empty list, never Nothing, when the word is not a Roman numeral.</summary>
    Public Function Roman_Numerals(LatinWord As String) As List(Of PARSE_RECORD)
        Dim result As New List(Of PARSE_RECORD)
        If String.IsNullOrEmpty(LatinWord) OrElse Not RomanPattern.IsMatch(LatinWord) Then Return result

        Dim PR As New PARSE_RECORD
        PR.Stem = LatinWord
        PR.D_K = "RRR"
        PR.IR = New INFLECTION_RECORD
        PR.IR.Qual.PART = "NUM"
        PR.IR.Qual.NUM = New NUMERAL_RECORD
        PR.IR.Qual.NUM.SORT = "CARD"
        PR.Mean = CStr(RomanValue(LatinWord))
        PR.MEAN_DISPLAY = PR.Mean
        result.Add(PR)
        Return result
    End Function

    ''' <summary>A letter smaller than the one after it is subtracted: XIV = 10 - 1 + 5.</summary>
    Private Function RomanValue(numeral As String) As Integer
        Dim total As Integer = 0
        For i As Integer = 0 To numeral.Length - 1
            Dim v As Integer = LetterValue(numeral(i))
            If i < numeral.Length - 1 AndAlso v < LetterValue(numeral(i + 1)) Then
                total -= v
            Else
                total += v
            End If
        Next
        Return total
    End Function

    Private Function LetterValue(c As Char) As Integer
        Return {1, 5, 10, 50, 100, 500, 1000}("IVXLCDM".IndexOf(c))
    End Function

End Class
