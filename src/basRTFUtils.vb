' Finds words in a plain string by character position, where a word is a run of ASCII letters,
' digits and underscores. findStart and findEnd scan outward from a one-based position to the
' word's bounds, and RichWordOver joins them to return the word under a zero-based position.
' findNextWord and findPreviousWord first step over the gap with findStartOfNext or
' findEndOfPreviousZeroBased, then pass the neighbouring word's position back to RichWordOver.
#Region "Imports"

Imports System
Imports System.Windows.Forms

#End Region

#Region "  About basRTFUtils"
'---------------------------------------------------------------------
' Module    : basRTFUtils
' Purpose   : RTF Utilities
' Date      : Dec 2013
' Notes     : indexOf(document.body.innerHTML,searchStr)
'           : InStr, also see http://msdn.microsoft.com/en-us/library/aa165473(v=vs.60).aspx
'---------------------------------------------------------------------
#End Region

Public Module basRTFUtils

    ''' <summary>
    ''' The sentinels are negative, so they cannot be mistaken for a one-based position, which is at
    ''' least 1.
    ''' </summary>
    Public Const ERROR_VALUE = -1
    ''' <summary>
    ''' Only findEnd returns this, when its starting character is not a word character.
    ''' </summary>
    Public Const SPACE_VALUE = -2


#Region "  RichWordOver   - represent WordOver in rich text box"

    ''' <summary>
    ''' Returns an empty string when the position is negative, past the end or on a non-word
    ''' character. For "ab cd" and 1, findStart(2) walks back to 1, findEnd(2) stops before the
    ''' space at 2, and Mid gives "ab".
    ''' </summary>
    Public Function RichWordOver(ByVal richtext As String, ByVal zero_based_pos As Integer) As String

        Dim startnum As Integer, endnum As Integer, word As String

        word = ""

        If zero_based_pos < 0 Then
            word = ""
        Else
            startnum = findStart(richtext, zero_based_pos + 1)
            If startnum = ERROR_VALUE Then
                word = ""
            Else
                endnum = findEnd(richtext, zero_based_pos + 1)
                If endnum = ERROR_VALUE Then
                    word = ""
                ElseIf startnum <= endnum Then
                    word = Mid(richtext, startnum, endnum - startnum + 1)
                End If
            End If
        End If

        Return word

    End Function

#End Region

#Region "  findNextWord   - "

    ''' <summary>
    ''' For "ab cd" and 0, findEnd(1) gives 2, findStartOfNext(3) skips the space to 4, and
    ''' RichWordOver(3) returns "cd".
    ''' </summary>
    Public Function findNextWord(ByVal richtext As String, ByVal zero_based_pos As Integer) As String

        If zero_based_pos < 0 Then
            Return ""
        End If

        Dim endnum As Integer = findEnd(richtext, zero_based_pos + 1)
        If endnum = ERROR_VALUE Then
            Return ""
        ElseIf endnum = SPACE_VALUE Then
            ' On a non-word character, zero_based_pos + 1 below is that character's own one-based
            ' index, so the scan starts on the gap itself.
            endnum = zero_based_pos
        End If

        Dim startOfNext As Integer = findStartOfNext(richtext, endnum + 1)
        If startOfNext = ERROR_VALUE Then
            Return ""
        End If

        Return RichWordOver(richtext, startOfNext - 1)

    End Function

#End Region

#Region "  findStart   - "

    ''' <summary>
    ''' A position of zero or less gives 1. A position past the end, or a non-word character at the
    ''' start, gives ERROR_VALUE, never SPACE_VALUE.
    ''' </summary>
    Public Function findStart(ByVal richtext As String, ByVal one_based_pos As Integer) As Integer

        'Position one_based_pos is assumed to be a character within a word.
        'Find the start of that word.
        'NB an apostrophe is one character, don't include any of those at this start.

        Dim Cpos As String, startx As Integer

        If one_based_pos <= 0 Then
            Return 1
        End If

        If one_based_pos > richtext.Length Then
            Return ERROR_VALUE
        End If

        startx = 0
        startx = one_based_pos
        Do While True
            Cpos = Mid(richtext, startx, 1)
            If Not ((Cpos >= "0" And Cpos <= "9") _
            Or (Cpos >= "a" And Cpos <= "z") _
            Or (Cpos >= "A" And Cpos <= "Z") _
            Or (Cpos = "_")) Then
                If startx = one_based_pos Then
                    Return ERROR_VALUE
                Else
                    ' The loop has stepped one past the word's first character, so step forward
                    ' again.
                    startx = startx + 1
                    Exit Do
                End If
            Else
                If startx = 1 Then
                    Return 1
                Else
                    startx = startx - 1
                End If
            End If
        Loop

        Return startx

    End Function

#End Region

#Region "  findEnd   - "

    ''' <summary>
    ''' Returns the one-based index of the run's last word character, or the text length when the
    ''' run reaches the end. Unlike findStart, a position of zero or less is clamped to 1 and
    ''' scanned.
    ''' </summary>
    Public Function findEnd(ByVal richtext As String, ByVal one_based_pos As Integer) As Integer

        'Position one_based_pos is assumed to be a character in a word.
        'Find the end of that word.
        'NB an apostrophe is a character in a word.

        Dim Cpos As String, endx As Integer

        If one_based_pos <= 0 Then
            one_based_pos = 1
        End If

        If one_based_pos > richtext.Length Then
            Return ERROR_VALUE
        End If

        endx = one_based_pos
        Do While True
            Cpos = Mid(richtext, endx, 1)
            If Not ((Cpos >= "0" And Cpos <= "9") _
            Or (Cpos >= "a" And Cpos <= "z") _
            Or (Cpos >= "A" And Cpos <= "Z") _
            Or (Cpos = "_")) Then
                If endx = one_based_pos Then
                    Return SPACE_VALUE
                Else
                    ' The scan overshot by one onto the first non-word character.
                    endx = endx - 1
                    Return endx
                End If
            Else
                If endx = richtext.Length Then
                    Return endx
                Else
                    endx = endx + 1
                End If
            End If
        Loop

        Return endx

    End Function

#End Region

#Region "  findStartOfNext   - "

    ''' <summary>
    ''' Expects to start on a non-word character. Starting on a word character, at or past the last
    ''' character, or reaching the end without meeting a word gives ERROR_VALUE.
    ''' </summary>
    Public Function findStartOfNext(ByVal richtext As String, ByVal one_based_pos As Integer) As Integer

        Dim Cpos As String, startx As Integer

        If one_based_pos <= 0 Or one_based_pos >= richtext.Length Then
            Return ERROR_VALUE
        End If

        startx = one_based_pos
        Do While True
            Cpos = Mid(richtext, startx, 1)
            If (Cpos >= "0" And Cpos <= "9") _
            Or (Cpos >= "a" And Cpos <= "z") _
            Or (Cpos >= "A" And Cpos <= "Z") _
            Or (Cpos = "_") Then
                If startx = one_based_pos Then
                    Return ERROR_VALUE
                Else
                    Exit Do
                End If
            Else
                If startx = richtext.Length Then
                    Return ERROR_VALUE
                Else
                    startx = startx + 1
                End If
            End If
        Loop

        Return startx

    End Function

#End Region

#Region "  findPreviousWord   - "

    ''' <summary>
    ''' For "ab cd" and 3, findStart(4) gives 4, findEndOfPreviousZeroBased(3) walks back over the
    ''' space to 'b', and RichWordOver(1) returns "ab".
    ''' </summary>
    Public Function findPreviousWord(ByVal richtext As String, ByVal zero_based_pos As Integer) As String

        If zero_based_pos < 0 Then
            Return ""
        End If

        Dim startOfThisWord As Integer = findStart(richtext, zero_based_pos + 1)
        If startOfThisWord = ERROR_VALUE Then
            Return ""
        ElseIf startOfThisWord = SPACE_VALUE Then
            startOfThisWord = zero_based_pos
        End If

        ' This is the one-based index just before the word, or 0 when the word opens the text,
        ' which yields ERROR_VALUE.
        Dim endOfPreviousWord As Integer = findEndOfPreviousZeroBased(richtext, startOfThisWord - 1)
        If endOfPreviousWord = ERROR_VALUE Then
            Return ""
        End If

        Return RichWordOver(richtext, endOfPreviousWord)

    End Function

#End Region

#Region "  findEndOfPrevious   - "
    ''' <summary>
    ''' Scans backward from a one-based index over non-word characters and returns a zero-based
    ''' index, ready for RichWordOver.
    ''' </summary>
    Public Function findEndOfPreviousZeroBased(ByVal richtext As String, ByVal one_based_pos As Integer) As Integer

        Dim Cpos As String, endx As Integer

        endx = one_based_pos
        Do While True
            If endx <= 0 Then
                Return ERROR_VALUE
            End If
            Cpos = Mid(richtext, endx, 1)
            If (Cpos >= "0" And Cpos <= "9") _
            Or (Cpos >= "a" And Cpos <= "z") _
            Or (Cpos >= "A" And Cpos <= "Z") _
            Or (Cpos = "_") Then
                If endx = one_based_pos Then
                    Return ERROR_VALUE
                Else
                    Exit Do
                End If
            Else
                If endx <= 0 Then
                    Return ERROR_VALUE
                Else
                    endx = endx - 1
                End If
            End If
        Loop

        ' endx is the one-based index of the word character found, so subtracting one makes it
        ' zero-based.
        Return endx - 1

    End Function

#End Region


End Module
