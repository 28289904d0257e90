''' <summary>
''' Explains what a given column of a fixed-layout grammar display line means, for a 'what type'
''' panel. The constructor fills, for each part of speech, parallel arrays of field widths and field
''' names. getInfoMessage splits the line into three regions: stem and ending (columns before 20),
''' the part-of-speech code (columns 20 to 26) and the fields after it. For the fields, getTokenType
''' walks the width table for that part code to find the field covering the column, and Token2Text
''' turns the field name into a readable message. The tables are filled only in New and are only
''' read afterwards.
''' </summary>
Public Class basOutbox_WhatType

    ''' <summary>
    ''' Each *Len array holds field widths and the *Token array at the same index holds that field's
    ''' name; *_LAST is the number of fields the lookup loop reads (indexes 0 to _LAST - 1), so the
    ''' top index is not read.
    ''' </summary>
    Private NounLen(5) As Integer   '0 TO 5              '0=not definded
    Private NounLen_LAST As Integer '= 5
    Private NounToken(5) As String  '0 TO 5
    Private PronounLen(5) As Integer   '0 TO 5              '0=not definded
    Private PronounLen_LAST As Integer '= 5
    Private PronounToken(5) As String  '0 TO 5

    Private PropackLen(5) As Integer   '0 TO 5              '0=not definded
    Private PropackLen_LAST As Integer '= 5
    Private PropackToken(5) As String  '0 TO 5


    Private AdjectiveLen(6) As Integer   '0 TO 6              '0=not definded
    Private AdjectiveLen_LAST As Integer '= 6
    Private AdjectiveToken(6) As String  '0 TO 6
    Private NumeralLen(7) As Integer   '0 TO 7        ' indexes
    Private NumeralLen_LAST As Integer '= 7
    Private NumeralToken(7) As String  '0 TO 7
    Private AdverbLen(1) As Integer   '0 TO 1        ' indexes
    Private AdverbLen_LAST As Integer '= 1
    Private AdverbToken(1) As String  '0 TO 1
    Private VerbLen(8) As Integer   '0 TO 8         ' indexes
    Private VerbLen_LAST As Integer '= 8
    Private VerbToken(8) As String  '0 TO 8
    Private VparLen(9) As Integer   'lengths of tokens '0 TO 9         ' indexes
    Private VparLen_LAST As Integer '= 9
    Private VparToken(9) As String  '0 TO 9
    Private SupineLen(6) As Integer   '0 TO 6         ' indexes
    Private SupineLen_LAST As Integer ' = 6
    Private SupineToken(6) As String  '0 TO 6

    Private PrepositionLen(1) As Integer   '0 TO 1         ' indexes
    Private PrepositionLen_LAST As Integer ' = 1
    Private PrepositionToken(1) As String  '0 TO 1

    ''' <summary>
    ''' Widths are in characters; getTokenType adds one separator character after each field when it
    ''' sums them.
    ''' </summary>
    Public Sub New()
        'to get screen positions for details of 'what type' panel
        NounLen_LAST = 5
        NounLen(0) = 1 : NounLen(1) = 1 : NounLen(2) = 3 : NounLen(3) = 1 : NounLen(4) = 1
        NounToken(0) = "WHICH"
        NounToken(1) = "VAR"
        NounToken(2) = "CASE"
        NounToken(3) = "NUMBER"
        NounToken(4) = "GENDER"

        PronounLen_LAST = 5
        PronounLen(0) = 1 : PronounLen(1) = 1 : PronounLen(2) = 3 : PronounLen(3) = 1 : PronounLen(4) = 1
        PronounToken(0) = "WHICH"
        PronounToken(1) = "VAR"
        PronounToken(2) = "CASE"
        PronounToken(3) = "NUMBER"
        PronounToken(4) = "GENDER"

        PropackLen_LAST = 5
        PropackLen(0) = 1 : PropackLen(1) = 1 : PropackLen(2) = 3 : PropackLen(3) = 1 : PropackLen(4) = 1
        PropackToken(0) = "WHICH"
        PropackToken(1) = "VAR"
        PropackToken(2) = "CASE"
        PropackToken(3) = "NUMBER"
        PropackToken(4) = "GENDER"


        AdjectiveLen_LAST = 6
        AdjectiveLen(0) = 1 : AdjectiveLen(1) = 1 : AdjectiveLen(2) = 3 : AdjectiveLen(3) = 1 : AdjectiveLen(4) = 1 : AdjectiveLen(5) = 5
        AdjectiveToken(0) = "WHICH"
        AdjectiveToken(1) = "VAR"
        AdjectiveToken(2) = "CASE"
        AdjectiveToken(3) = "NUMBER"
        AdjectiveToken(4) = "GENDER"
        AdjectiveToken(5) = "COMPARISON"

        NumeralLen_LAST = 7
        ' VALUE has width 60, so numeral offsets 20 to 80 (columns 45 to 105) report VALUE.
        NumeralLen(0) = 1 : NumeralLen(1) = 1 : NumeralLen(2) = 3 : NumeralLen(3) = 1 : NumeralLen(4) = 1 : NumeralLen(5) = 6 : NumeralLen(6) = 60
        NumeralToken(0) = "WHICH"
        NumeralToken(1) = "VAR"
        NumeralToken(2) = "CASE"
        NumeralToken(3) = "NUMBER"
        NumeralToken(4) = "GENDER"
        NumeralToken(5) = "NumeralSort"
        NumeralToken(6) = "VALUE"

        AdverbLen_LAST = 1
        AdverbLen(0) = 5
        AdverbToken(0) = "COMPARISON"

        VerbLen_LAST = 8
        ' Summed as width plus one, the verb fields end at 3, 5, 10, 18, 22, 24, 26 and 35.
        VerbLen(0) = 1 : VerbLen(1) = 1 : VerbLen(2) = 4 : VerbLen(3) = 7 : VerbLen(4) = 3 : VerbLen(5) = 1 : VerbLen(6) = 1 : VerbLen(7) = 8
        VerbToken(0) = "WHICH"
        VerbToken(1) = "VAR"
        VerbToken(2) = "TENSE"
        VerbToken(3) = "VOICE"
        VerbToken(4) = "MOOD"
        VerbToken(5) = "PERSON"
        VerbToken(6) = "NUMBER"
        VerbToken(7) = "VERBKIND"

        VparLen_LAST = 9
        ' Only indexes 0 to 8 are read, giving field ends 3, 5, 9, 11, 13, 18, 26, 30 and 32, so
        ' VERBKIND covers offsets 30 and 31.
        VparLen(0) = 1 : VparLen(1) = 1 : VparLen(2) = 3 : VparLen(3) = 1 : VparLen(4) = 1 : VparLen(5) = 4 : VparLen(6) = 7 : VparLen(7) = 3 : VparLen(8) = 1 : VparLen(9) = 8
        VparToken(0) = "WHICH"
        VparToken(1) = "VAR"
        VparToken(2) = "CASE"
        VparToken(3) = "NUMBER"
        VparToken(4) = "GENDER"
        VparToken(5) = "TENSE"
        VparToken(6) = "VOICE"
        VparToken(7) = "MOOD"
        VparToken(8) = "VERBKIND"

        'SPECIAL for SUPINES
        SupineLen_LAST = 6
        ' Supines use the noun-style layout followed by an 8-wide VERBKIND, which ends at offset
        ' 22.
        SupineLen(0) = 1 : SupineLen(1) = 1 : SupineLen(2) = 3 : SupineLen(3) = 1 : SupineLen(4) = 1 : SupineLen(5) = 8
        SupineToken(0) = "WHICH"
        SupineToken(1) = "VAR"
        SupineToken(2) = "CASE"
        SupineToken(3) = "NUMBER"
        SupineToken(4) = "GENDER"
        SupineToken(5) = "VERBKIND"

        PrepositionLen_LAST = 1
        ' Prepositions have the single OBJ field, covering offsets 2 to 4 (columns 27 to 29).
        PrepositionLen(0) = 3
        PrepositionToken(0) = "OBJ"

    End Sub


    ''' <summary>
    ''' p_LineCol is zero-based and is made one-based so it can be compared with Mid positions; the
    ''' part code is read from columns 20 to 25 and trimmed, and txt is passed unchanged to
    ''' Token2Text as the value to describe.
    ''' </summary>
    Public Function getInfoMessage(ByVal p_LineCol As Integer, ByRef Line1Text As String, ByRef txt As String) As String
        Dim ColumnPos As Integer
        Dim PART As String
        PART = Trim(Mid(Line1Text, 20, 6))
        ColumnPos = p_LineCol + 1
        If ColumnPos < 20 Then
            getInfoMessage = "Stem and ending"
            Exit Function
        End If 'stem and ending

        ' Columns 20 to 26 are the six-character part code plus column 26.
        If ColumnPos >= 20 And ColumnPos <= 26 Then
            getInfoMessage = "Part:" & bas_79_TYPES.PartText(PART)
            Exit Function
        End If 'part

        If ColumnPos >= 27 Then

            Dim StartPos As Integer
            StartPos = 1
            Dim TokenLen As Integer
            ' Converts the column into an offset equal to ColumnPos - 25, so column 27 gives 2 and
            ' column 30 gives 5; getTokenType receives this offset in its ColumnPos parameter and
            ' adds 25 back when it needs the absolute column.
            TokenLen = (ColumnPos - 20) - 6 + 1
            Dim TokenType As String
            TokenType = ""
            getTokenType(TokenLen, PART, StartPos, TokenType)
            Dim txtInfo As String = ""
            Token2Text(TokenType, txt, txtInfo)
            ' When no field matches, TokenType stays empty, Token2Text leaves its text empty and
            ' this function returns an empty string.
            getInfoMessage = txtInfo
            Exit Function
        End If

        getInfoMessage = "=error="
    End Function

    ''' <summary>
    ''' Finds the field name for an offset using a running end position: starting at 1, each field
    ''' adds its width plus one, and the first field whose end exceeds the offset wins. If no field
    ''' matches, some parts of speech fall back to fixed absolute columns; otherwise TokenType stays
    ''' empty.
    ''' </summary>
    Public Sub getTokenType(ByVal ColumnPos As Integer, ByVal PART As String, ByVal StartPos As Integer, ByRef TokenType As String)
        TokenType = "" 'needs to be BLANK if TYPE not found;or all LENGTHS' EOS
        Dim I As Integer, J As Integer, K As Integer
        Dim E As Integer, F As Integer, G As Integer, H As Integer
        Dim L As Integer, M As Integer, N As Integer, P As Integer, Q As Integer
        Dim R As Integer, S As Integer, T As Integer, Z As Integer, AD As Integer


        ' Trimmed here as well so a padded part code still matches; an unknown code reaches Case
        ' Else and leaves TokenType empty.
        Select Case Trim(PART)
            Case "N"
                StartPos = 1
                ' Noun fields end at 3, 5, 9, 11 and 13: offset 2 gives WHICH, 3 or 4 gives VAR, 5
                ' to 8 gives CASE, 9 or 10 gives NUMBER, and 11 or 12 gives GENDER.
                For I = 0 To NounLen_LAST - 1
                    StartPos = StartPos + NounLen(I) + 1
                    If ColumnPos < StartPos Then
                        TokenType = NounToken(I)
                        Exit Sub
                    End If
                Next I
                'NOUNKIND
                '   9     N 1ABS1.....CONSEO
                '          1ACC1.....ADVEO
                '          1ACC1.....CONSEO
                '          1ACC1.....CONVENIO
                '          1ACC1.....EGREDIOR
                '          1ACC1.....INGREDIOR
                '          1NOM1.....EXEO1
                '          2ACC3.....MANSIO17,
                '          4ABS2.....DOMUS
                '          4ACC2.....DOMUS
                '          4DAT2.....DOMUS
                '          4GEN2.....DOMUS
                '         12ACC1.....VOLUNTAS
                '          1 
                '         12   =123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789.123456789
                L = ColumnPos + 19 + 1 + (6 - 1) 'minimum=20+6-1+1=20+6=26
                ' L is the absolute column again (offset + 25); past GENDER, only columns 57 and
                ' 58 give NOUNKIND and columns 81 to 120 give MEANDISPLAY, and any other column
                ' leaves TokenType empty.
                Select Case L
                    Case 57, 58 '3:12
                        TokenType = "NOUNKIND"
                        Exit Sub
                    Case Else
                        Select Case L
                            Case 81 To 120
                                TokenType = "MEANDISPLAY"
                                Exit Sub
                        End Select
                End Select
            ' Pronouns share the noun widths, with PRONOUNKIND at columns 57 and 58.
            Case "PRON"
                StartPos = 1
                'WHICH.. something1AccusativeSingMasc
                For J = 0 To PronounLen_LAST - 1
                    StartPos = StartPos + PronounLen(J) + 1
                    If ColumnPos < StartPos Then
                        TokenType = PronounToken(J)
                        Exit Sub
                    End If 'which part of line
                Next J
                'PRONOUNKIND
                '     qs   PRON1ACCSINGMASCQUIDQUISque
                M = ColumnPos + 19 + 1 + (6 - 1) 'minimum=20+6-1+1=20+6=26
                Select Case M
                    Case 57, 58 '3:12
                        TokenType = "PRONOUNKIND"
                        Exit Sub
                    Case Else
                        Select Case M
                            Case 81 To 120
                                TokenType = "MEANDISPLAY"
                                Exit Sub
                        End Select
                End Select
            ' Uses the same widths and fallback columns as pronouns and also reports PRONOUNKIND.
            Case "PACK"
                StartPos = 1
                'WHICH.. something1AccusativeSingMasc
                For N = 0 To PropackLen_LAST - 1
                    StartPos = StartPos + PropackLen(N) + 1
                    If ColumnPos < StartPos Then
                        TokenType = PropackToken(N)
                        Exit Sub
                    End If 'which part of line
                Next N
                'PR1ABLPLURNEUTQUIBUSquibus
                Select Case ColumnPos + 19 + 1 + (6 - 1) 'minimum=20+6-1+1=20+6=26
                    Case 57, 58 '3:12
                        TokenType = "PRONOUNKIND"
                        Exit Sub
                    Case Else
                        Select Case ColumnPos + 19 + 1 + (6 - 1)
                            Case 81 To 120
                                TokenType = "MEANDISPLAY"
                                Exit Sub
                        End Select
                End Select
            ' Adjective fields end at 3, 5, 9, 11, 13 and 19, so offsets 13 to 18 give COMPARISON;
            ' past that, only the meaning range at columns 81 to 120 applies.
            Case "ADJ"
                StartPos = 1
                'WHICH.. something1AccusativeSingMasc
                For E = 0 To AdjectiveLen_LAST - 1
                    StartPos = StartPos + AdjectiveLen(E) + 1
                    If ColumnPos < StartPos Then
                        TokenType = AdjectiveToken(E)
                        Exit Sub
                    End If 'which part of line
                Next E
                Select Case ColumnPos + 19 + 1 + (6 - 1)
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            ' Numerals have no fallback range, so an offset of 81 or more leaves TokenType empty.
            Case "NUM"
                StartPos = 1
                For F = 0 To NumeralLen_LAST - 1
                    StartPos = StartPos + NumeralLen(F) + 1
                    'WHICH.. something1AccusativeSingMasc
                    If ColumnPos < StartPos Then
                        TokenType = NumeralToken(F)
                        Exit Sub
                    End If 'which part of line
                Next F
            ' The single COMPARISON field ends at 7, covering offsets 2 to 6 (columns 27 to 31).
            Case "ADV"
                StartPos = 1
                For G = 0 To AdverbLen_LAST - 1
                    StartPos = StartPos + AdverbLen(G) + 1
                    If ColumnPos < StartPos Then
                        TokenType = AdverbToken(G)
                        Exit Sub
                    End If 'which part of line
                Next G
                R = ColumnPos + 19 + 1 + (6 - 1)
                Select Case R
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            ' With the verb field ends, offset 12 (column 37) falls in VOICE, offset 22 (column
            ' 47) in PERSON and offset 30 (column 55) in VERBKIND.
            Case "V"
                StartPos = 1
                For H = 0 To VerbLen_LAST - 1
                    StartPos = StartPos + VerbLen(H) + 1
                    If ColumnPos < StartPos Then
                        TokenType = VerbToken(H)
                        Exit Sub
                    End If 'which part of line
                Next H
                S = ColumnPos + 19 + 1 + (6 - 1)
                Select Case S
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            ' Participles add TENSE, VOICE, MOOD and VERBKIND after the noun-style fields, then
            ' fall back to the meaning range.
            Case "VPAR"
                StartPos = 1
                For K = 0 To VparLen_LAST - 1
                    StartPos = StartPos + VparLen(K) + 1
                    If ColumnPos < StartPos Then
                        TokenType = VparToken(K)
                        Exit Sub
                    End If 'which part of line
                Next K
                T = ColumnPos + 19 + 1 + (6 - 1)
                Select Case T
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            ' Offsets 13 to 21 give VERBKIND; columns 81 to 120 give MEANDISPLAY.
            Case "SUPINE"
                StartPos = 1
                For P = 0 To SupineLen_LAST - 1
                    StartPos = StartPos + SupineLen(P) + 1
                    If ColumnPos < StartPos Then
                        TokenType = SupineToken(P)
                        Exit Sub
                    End If 'which part of line
                Next P
                Z = ColumnPos + 19 + 1 + (6 - 1)
                Select Case Z
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            ' Past OBJ, only columns 81 to 120 map to MEANDISPLAY.
            Case "PREP"
                StartPos = 1
                For Q = 0 To PrepositionLen_LAST - 1
                    StartPos = StartPos + PrepositionLen(Q) + 1
                    If ColumnPos < StartPos Then
                        TokenType = PrepositionToken(Q)
                        Exit Sub
                    End If 'which part of line
                Next Q
                AD = ColumnPos + 19 + 1 + (6 - 1)
                Select Case AD
                    Case 81 To 120
                        TokenType = "MEANDISPLAY"
                        Exit Sub
                    Case Else
                End Select
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' Maps a field name from getTokenType to a label. Where bas_79_TYPES has a lookup, the text it
    ''' gives for Token is appended; VOICE and PERSON append Token as it is, while WHICH, VAR and
    ''' VALUE append nothing. Any other name, including the empty one, leaves MsgText empty.
    ''' </summary>
    Public Sub Token2Text(ByVal TokenType As String, ByVal Token As String, ByRef MsgText As String)
        MsgText = ""

        Select Case TokenType
            Case "WHICH"
                MsgText = "Declension/Conjugation"
            Case "VAR"
                MsgText = "Declension/Conjugation subtype"
            Case "CASE"
                MsgText = "Case:" & bas_79_TYPES.CaseText(Token)
            Case "NUMBER" 'singular or plural
                MsgText = "Number: e.g. Singular/Plural:" & bas_79_TYPES.NumberText(Token)
            Case "GENDER" 'masucline or feminine or neuter
                MsgText = "Gender:" & bas_79_TYPES.GenderText(Token)
            Case "NOUNKIND" 'special doesn't always show
                MsgText = "Type of Noun:" & bas_79_TYPES.NounKindText(Token)
            Case "PRONOUNKIND" 'quis etc
                MsgText = "Type of Pronoun:" & bas_79_TYPES.PronounKindText(Token)
            Case "COMPARISON" 'greater or greatest?POS, COMP, SUPER
                MsgText = "Comparative:e.g. great, greater, or greatest:" & bas_79_TYPES.ComparisonText(Token)
            Case "NumeralSort"
                MsgText = "Type of numeral:" & bas_79_TYPES.NumeralSortText(Token)
            Case "VALUE"
                MsgText = "Value"
            Case "TENSE"
                MsgText = "Tense:" & bas_79_TYPES.TenseText(Token)
            Case "MOOD"
                MsgText = "Mood:" & bas_79_TYPES.MoodText(Token)
            Case "VOICE"
                MsgText = "Voice:" & Token
            Case "PERSON"
                MsgText = "Person: e.g. 1st, 2nd, 3rd:" & Token
            Case "VERBKIND"
                MsgText = "Type of Verb:" & bas_79_TYPES.VerbKindText(Token)
            Case "OBJ"
                MsgText = "Case of Noun (etc) following required by the preposition:" & bas_79_TYPES.CaseText(Token)
            Case "MEANDISPLAY"
                ' Token is appended directly, with no separator.
                MsgText = "A sample meaning for this morphology" & Token
        End Select

    End Sub

End Class
