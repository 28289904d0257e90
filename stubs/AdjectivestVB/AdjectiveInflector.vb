' Stand-in for the outside AdjectivestVB library (no registry serves it): a small working
' replacement with only what QuickLatin calls, written from its callers.

''' <summary>
''' Gives the English positive, comparative and superlative of an adjective as
''' "positive|comparative|superlative": big|bigger|biggest, happy|happier|happiest,
''' large|larger|largest, beautiful|more beautiful|most beautiful, good|better|best.
''' </summary>
Public Class AdjectiveInflector

    Private ReadOnly useIrregulars As Boolean

    Private Shared ReadOnly Irregulars As New Dictionary(Of String, String) From {
        {"good", "good|better|best"}, {"well", "well|better|best"},
        {"bad", "bad|worse|worst"}, {"ill", "ill|worse|worst"},
        {"many", "many|more|most"}, {"much", "much|more|most"},
        {"little", "little|less|least"}, {"far", "far|farther|farthest"}}

    Public Sub New(useIrregulars As Boolean)
        Me.useIrregulars = useIrregulars
    End Sub

    Public Function GetAdjectiveInflections(adjective As String) As String
        Dim word As String = If(adjective, "").Trim()
        Dim lower As String = word.ToLowerInvariant()
        If useIrregulars AndAlso Irregulars.ContainsKey(lower) Then Return Irregulars(lower)
        If word = "" OrElse word.Contains(" ") OrElse word.Contains("-") Then Return Periphrastic(word)

        Dim syllables As Integer = CountSyllables(lower)
        If syllables = 1 Then
            If lower.EndsWith("e") Then Return word & "|" & word & "r|" & word & "st"
            If EndsConsonantVowelConsonant(lower) Then
                Dim doubled As String = word & word.Substring(word.Length - 1)
                Return word & "|" & doubled & "er|" & doubled & "est"
            End If
            Return word & "|" & word & "er|" & word & "est"
        End If
        If syllables = 2 AndAlso lower.EndsWith("y") Then
            Dim stem As String = word.Substring(0, word.Length - 1)
            Return word & "|" & stem & "ier|" & stem & "iest"
        End If
        Return Periphrastic(word)
    End Function

    Private Function Periphrastic(word As String) As String
        Return word & "|more " & word & "|most " & word
    End Function

    Private Function IsVowel(c As Char, Optional yIsVowel As Boolean = True) As Boolean
        Return "aeiou".IndexOf(c) >= 0 OrElse (yIsVowel AndAlso c = "y"c)
    End Function

    ''' <summary>Groups of vowels, less a silent final e (large = 1, happy = 2, beautiful = 3).</summary>
    Private Function CountSyllables(word As String) As Integer
        Dim count As Integer = 0
        Dim previousVowel As Boolean = False
        For i As Integer = 0 To word.Length - 1
            Dim vowel As Boolean = IsVowel(word(i), i > 0)
            If vowel AndAlso Not previousVowel Then count += 1
            previousVowel = vowel
        Next
        If word.EndsWith("e") AndAlso Not word.EndsWith("le") AndAlso count > 1 Then count -= 1
        Return Math.Max(count, 1)
    End Function

    ''' <summary>big, hot, sad: one vowel between two consonants, the last not w, x or y.</summary>
    Private Function EndsConsonantVowelConsonant(word As String) As Boolean
        Dim n As Integer = word.Length
        If n < 3 Then Return False
        Return Not IsVowel(word(n - 1)) AndAlso "wxy".IndexOf(word(n - 1)) < 0 AndAlso
            IsVowel(word(n - 2), False) AndAlso Not IsVowel(word(n - 3), False)
    End Function

End Class
