' Holds the data records for a word parser: dictionary entries, inflection records and parse
' results, each rendering itself as a space-separated line through ToString and copyable through a
' copy constructor. A PARSE_RECORD owns an INFLECTION_RECORD, whose QUALITY_RECORD holds one
' sub-record per PART string. Only the sub-record matching PART is shown by ToString and written
' to JSON through the ShouldSerialize methods. Most records derive from BASE_OBJECT, so every
' construction, including each copy, draws a new objectId. Copy constructors copy strings and
' rebuild TENSE_VOICE_MOOD_RECORD and QUALITY_RECORD, but they reassign DECN_RECORD references, so
' a copy and its source share one DECN_RECORD object.
Imports Newtonsoft.Json

Public Class BASE_OBJECT
    '' for iOS bridge
    <Newtonsoft.Json.JsonIgnore()> Public objectId As String
    Public Sub New()
        ' A fresh GUID string is made on every construction, so a derived copy never shares
        ' objectId with its source. JsonIgnore keeps the id out of JSON, so a deserialized object
        ' also gets a new one.
        objectId = Guid.NewGuid().ToString()
    End Sub
End Class

''' <summary>
''' Pairs two integers, Which and Var, that the other records embed. ToString renders them as "Which
''' Var", so 3 and 1 give "3 1".
''' </summary>
Public Class DECN_RECORD
    Public Which As Integer = 0 ' One of 56
    Public Var As Integer = 0

    Public Sub New()
        ' do nothing but init
    End Sub
    ''' <summary>
    ''' Copies both integers, so the result is independent of d. The record copy constructors below
    ''' do not use this constructor; they share the DECN_RECORD instead.
    ''' </summary>
    Public Sub New(d As DECN_RECORD)
        Which = d.Which
        Var = d.Var
    End Sub
    Public Sub New(p_Which As Integer, p_Var As Integer)
        Which = p_Which
        Var = p_Var
    End Sub
    ''' <summary>
    ''' True only when the pair is exactly 9 and 8. And evaluates both comparisons, which has no
    ''' side effects here.
    ''' </summary>
    Public Function isAbbreviation() As Boolean
        If Which = 9 And Var = 8 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Overrides Function ToString() As String
        Return Which.ToString + " " + Var.ToString
    End Function
End Class
''' <summary>
''' Part decides which of the grammar fields toEntry emits.
''' </summary>
Public Class PART_ENTRY
    Public Part As String = ""
    Public Entry As String = ""
    Public Decl As New DECN_RECORD
    Public Gender As String = "X"
    Public Obj As String = "X"
    Public CO As String = "X"
    Public Sort As String = "X"
    Public Sub New()
        Gender = "X"
        Obj = "X"
        CO = "X"
        Sort = "X"
    End Sub
    ''' <summary>
    ''' Decl is assigned by reference, so a later change to p.Decl.Which also shows in this copy.
    ''' </summary>
    Public Sub New(p As PART_ENTRY)
        Part = p.Part
        Entry = p.Entry
        Decl = p.Decl
        Gender = p.Gender
        Obj = p.Obj
        CO = p.CO
        Sort = p.Sort
    End Sub

    ''' <summary>
    ''' Emits only the fields relevant to Part. For example, Part "N" with Decl 3 1 gives "3 1 "
    ''' followed by GenderPut(Gender), "ADV" gives CO alone, and "PREP" gives Obj alone.
    ''' </summary>
    Public Function toEntry() As String
        Select Case Part
            Case "N"
                Return Decl.Which.ToString() + " " + Decl.Var.ToString() + " " + GenderPut(Gender)
            Case "PRON"
                Return Decl.Which.ToString() + " " + Decl.Var.ToString
            Case "ADJ"
                Return Decl.Which.ToString() + " " + Decl.Var.ToString() + " " + CO
            Case "ADV"
                Return CO
            Case "NUM"
                ' NUM joins Sort with two spaces rather than one, so this part's output differs in
                ' spacing from the others.
                Return Decl.Which.ToString() + " " + Decl.Var.ToString() + "  " + Sort
            Case "PREP"
                Return Obj
            Case "V"
                Return Decl.Which.ToString() + " " + Decl.Var.ToString
            ' INTERJ and CONJ carry no extra data here, so they yield an empty string.
            Case "INTERJ"
                Return ""
            Case "CONJ"
                Return ""
            ' An unrecognized Part, including the empty default, falls back to the full toString
            ' rendering of every field.
            Case Else
                Return toString()
        End Select
    End Function
    Public Overrides Function toString() As String
        Return Decl.ToString + " " + GenderPut(Gender) + " " + Obj + " " + ComparisonPut(CO) + " " + NumeralSortPut(Sort)
    End Function
End Class

Public Class DICTIONARY_ENTRY 'from the old QWORDS dictionary
    Public Stem1 As String = "" ' from dictionary entry
    Public Stem2 As String = ""
    Public Stem3 As String = ""
    Public Stem4 As String = ""
    Public PartEntry As PART_ENTRY
    Public Kind As String = "" '= PART_ENTRY.toEntry- most kinds are blank or have other data
    ''' <summary>
    ''' Age, Area, Geo, Freq and Source have no initializer and start as Nothing, so ToString passes
    ''' Nothing to their Put helpers unless they are set first.
    ''' </summary>
    Public Age As String
    Public Area As String
    Public Geo As String
    Public Freq As String
    Public Source As String
    Public Mean As String = ""
    Public Form As String = ""
    Public MeanBase As String = "" ' Only used to generate Meaning Lists
    Public MeanBaseCode As String = "" ' this is used when generating the Meaning lists. 
    Public Notes As String = ""
    ''' <summary>
    ''' PartEntry is created here so ToString can call PartEntry.toEntry on a fresh entry without a
    ''' null check.
    ''' </summary>
    Sub New()
        PartEntry = New PART_ENTRY
    End Sub
    ''' <summary>
    ''' Fields appear in this order: stems, part, part data, Kind, then translation data. Every
    ''' field is followed by one space even when it is empty, so column positions in the line stay
    ''' stable.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return StemPut(Stem1) + " " + StemPut(Stem2) + " " + StemPut(Stem3) + " " + StemPut(Stem4) + " " + PartPut(PartEntry.Part) + " " + PartEntry.toEntry() + " " + Kind + " " + AgePut(Age) + " " + AreaPut(Area) + " " + GeoPut(Geo) _
            + " " + FrequencyPut(Freq) + " " + SourcePut(Source) + " " + Mean
    End Function
End Class
Public Class TRANSLATION_ENTRY
    Inherits BASE_OBJECT
    ''' <summary>
    ''' All five fields start as "X" both by initializer and in the copy constructor's absence of a
    ''' source.
    ''' </summary>
    Public Age As String = "X"
    Public Area As String = "X"
    Public Geo As String = "X"
    Public Freq As String = "X" ' frequency in Classical Latin Literature
    Public Source As String = "X" ' Dictionaries used to determine meaning.
    Sub New()
        ' do nothing but init
    End Sub
    ''' <summary>
    ''' T must not be Nothing, because this copy constructor has no guard, unlike the sub-record
    ''' constructors.
    ''' </summary>
    Sub New(T As TRANSLATION_ENTRY)
        Age = T.Age
        Area = T.Area
        Geo = T.Geo
        Freq = T.Freq
        Source = T.Source
    End Sub
    Public Overrides Function ToString() As String
        Return AgePut(Age) + " " + AreaPut(Area) + " " + GeoPut(Geo) _
            + " " + FrequencyPut(Freq) + " " + SourcePut(Source)
    End Function
End Class

Public Class ADJECTIVE_RECORD
    Inherits BASE_OBJECT

    Public DECL As New DECN_RECORD  '(1..12, 1..4, 1..2);
    Public CS As String = "" '(1..7)   {'X'}
    Public NUMBER As String = "" ' (1..2)  {'X'}
    Public GENDER As String = "" ' (1..3)  {'X'}
    Public CO As String = "" '(1..9)    {'X'}
    Sub New()
        CS = "X"
        GENDER = "X"
        NUMBER = "X"
        CO = "X"
    End Sub
    ''' <summary>
    ''' A Nothing source returns early. CS, NUMBER, GENDER and CO then stay at their "" initializers
    ''' rather than the "X" set by the parameterless constructor, and DECL stays a fresh 0 0 record.
    ''' This guard lets QUALITY_RECORD copy a record whose sub-record is missing.
    ''' </summary>
    Sub New(A As ADJECTIVE_RECORD)
        If A Is Nothing Then
            Exit Sub
        End If
        ' DECL is shared with A, not copied.
        DECL = A.DECL
        CS = A.CS
        GENDER = A.GENDER
        NUMBER = A.NUMBER
        CO = A.CO
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER) + " " + ComparisonPut(CO)
    End Function
End Class

Public Class ADVERB_RECORD
    Inherits BASE_OBJECT
    Public CO As String = "" '(1..9)   {'X'},
    Sub New()
        CO = "X"
    End Sub
    ''' <summary>
    ''' Same Nothing guard as ADJECTIVE_RECORD: CO stays "" when A is Nothing.
    ''' </summary>
    Sub New(A As ADVERB_RECORD)
        If A Is Nothing Then
            Exit Sub
        End If
        CO = A.CO
    End Sub
    Public Overrides Function ToString() As String
        Return ComparisonPut(CO)
    End Function
End Class


Public Class INFLECTION_RECORD
    Inherits BASE_OBJECT
    ''' <summary>
    ''' The field initializer builds Qual with every sub-record, so a new INFLECTION_RECORD can be
    ''' rendered or serialized at once.
    ''' </summary>
    Public Qual As New QUALITY_RECORD ' variant
    Public Key As String = "" '(0..99) {'0' default}
    Public Ending As String = "" ' (0..20),
    Public Age As String = ""
    Public Freq As String = ""

    Sub New()
        Key = "0"
        Ending = ""
        Age = "X"
        Freq = "X"
    End Sub
    ''' <summary>
    ''' IR and IR.Qual must not be Nothing. Qual is deep-copied through QUALITY_RECORD's copy
    ''' constructor, so edits to the copy's quality leave IR's untouched, apart from shared
    ''' DECN_RECORD objects.
    ''' </summary>
    Sub New(IR As INFLECTION_RECORD)
        Qual = New QUALITY_RECORD(IR.Qual)
        Key = IR.Key
        Ending = IR.Ending
        Age = IR.Age
        Freq = IR.Freq
    End Sub

    Public Overrides Function ToString() As String
        ' Len is the ending length as text. Ending "abo" gives "3", and an empty or Nothing Ending
        ' gives "0". The Integer length is converted to String on assignment.
        Dim Len As String = "0"
        If Ending IsNot Nothing Then
            Len = Ending.Length
        End If
        ' Three spaces, not one, separate the ending from the age.
        Return Qual.ToString + " " + Key + " " + Len + " " + EndingPut(Ending) + "   " + AgePut(Age) + " " + FrequencyPut(Freq)
    End Function
End Class

Public Class NOUN_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD '  (1..12, 1..4, 1..2);
    Public CS As String = "" '(1..7)    {'X'},
    Public NUMBER As String = "" '(1..2),   {'X'}
    Public GENDER As String = "" '(1..3),   {'X'}
    Sub New()
        CS = "X"
        GENDER = "X"
        NUMBER = "X"
    End Sub
    ''' <summary>
    ''' Same Nothing guard as ADJECTIVE_RECORD; CS, NUMBER and GENDER stay "" and DECL is shared
    ''' when N is given.
    ''' </summary>
    Sub New(N As NOUN_RECORD)
        If N Is Nothing Then
            Exit Sub
        End If
        DECL = N.DECL
        CS = N.CS
        GENDER = N.GENDER
        NUMBER = N.NUMBER
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER)
    End Function
End Class

Public Class NUMERAL_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD ' (1..DECNUM, ,1..4);
    Public CS As String = ""  ' 'X'}, (1..7)   
    Public NUMBER As String = ""  ' 'X'}, (1..2)  
    Public GENDER As String = ""  ' 'X'}, (1..3)  
    Public SORT As String = ""  ' 'X'}    

    Sub New()
        CS = "X"
        GENDER = "X"
        NUMBER = "X"
        SORT = "X"
    End Sub
    ''' <summary>
    ''' Same Nothing guard as ADJECTIVE_RECORD; SORT also stays "" when N is Nothing.
    ''' </summary>
    Sub New(N As NUMERAL_RECORD)
        If N Is Nothing Then
            Exit Sub
        End If
        DECL = N.DECL
        CS = N.CS
        GENDER = N.GENDER
        NUMBER = N.NUMBER
        SORT = N.SORT
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER) + " " + NumeralSortPut(SORT)
    End Function
End Class

Public Class PREPOSITION_RECORD
    Inherits BASE_OBJECT
    Public OBJ As String = "" ' (1 .. 7)   ' Case object of preposition; {'X'},
    Sub New()
        OBJ = "X"
    End Sub
    ''' <summary>
    ''' With P Nothing, OBJ stays "" instead of "X".
    ''' </summary>
    Sub New(P As PREPOSITION_RECORD)
        If P Is Nothing Then
            Exit Sub
        End If
        OBJ = P.OBJ
    End Sub
    Public Overrides Function ToString() As String
        Return CasePut(OBJ)
    End Function
End Class

Public Class PRONOUN_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD  ' (1..56, 1 .. 4);
    Public CS As String = "" '(1 .. 7),  {'X'}
    Public NUMBER As String = "" '(1..2), {'X'}
    Public GENDER As String = "" '(1 .. 3), {'X'}
    Sub New()
        CS = "X"
        GENDER = "X"
        NUMBER = "X"
    End Sub
    ''' <summary>
    ''' Same Nothing guard and shared DECL as NOUN_RECORD.
    ''' </summary>
    Sub New(P As PRONOUN_RECORD)
        If P Is Nothing Then
            Exit Sub
        End If
        DECL = P.DECL
        CS = P.CS
        NUMBER = P.NUMBER
        GENDER = P.GENDER
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER)
    End Function
End Class

''' <summary>
''' Has the same fields and rendering as PRONOUN_RECORD, but as a separate type QUALITY_RECORD holds
''' and serializes it under PACK.
''' </summary>
Public Class PROPACK_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD ' (1..56, 1 .. 4);
    Public CS As String = "" '(1 .. 7),  {'X'}
    Public NUMBER As String = "" '(1..2), {'X'}
    Public GENDER As String = "" '(1 .. 3), {'X'}
    Sub New()
        CS = "X"
        GENDER = "X"
        NUMBER = "X"
    End Sub
    Sub New(P As PROPACK_RECORD)
        If P Is Nothing Then
            Exit Sub
        End If
        DECL = P.DECL
        CS = P.CS
        GENDER = P.GENDER
        NUMBER = P.NUMBER
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER)
    End Function
End Class

''' <summary>
''' Carries one sub-record per part. PART selects which one ToString shows and which one is written
''' to JSON.
''' </summary>
Public Class QUALITY_RECORD
    Inherits BASE_OBJECT
    Public PART As String = ""
    Public NOUN As NOUN_RECORD
    Public PRON As PRONOUN_RECORD
    Public PACK As PROPACK_RECORD
    Public ADJ As ADJECTIVE_RECORD
    Public ADV As ADVERB_RECORD
    Public VERB As VERB_RECORD
    Public VPAR As VPAR_RECORD
    Public SUPINE As SUPINE_RECORD
    Public PREP As PREPOSITION_RECORD
    Public NUM As NUMERAL_RECORD

    Public StringRecord As String = ""

    ''' <summary>
    ''' Every sub-record is created here, so ToString and the copy constructor never meet Nothing
    ''' for a default-built record.
    ''' </summary>
    Sub New()
        PART = ""
        StringRecord = ""
        NOUN = New NOUN_RECORD

        ADJ = New ADJECTIVE_RECORD
        ADV = New ADVERB_RECORD
        NUM = New NUMERAL_RECORD
        PACK = New PROPACK_RECORD
        PREP = New PREPOSITION_RECORD
        PRON = New PRONOUN_RECORD
        SUPINE = New SUPINE_RECORD
        VERB = New VERB_RECORD
        VPAR = New VPAR_RECORD
    End Sub
    ''' <summary>
    ''' Q must not be Nothing. Each sub-record is rebuilt through its own copy constructor, and
    ''' those constructors fall back to defaults when a sub-record is Nothing.
    ''' </summary>
    Sub New(Q As QUALITY_RECORD)
        PART = Q.PART
        StringRecord = Q.StringRecord
        NOUN = New NOUN_RECORD(Q.NOUN)
        ADJ = New ADJECTIVE_RECORD(Q.ADJ)
        ADV = New ADVERB_RECORD(Q.ADV)
        NUM = New NUMERAL_RECORD(Q.NUM)
        PACK = New PROPACK_RECORD(Q.PACK)
        PREP = New PREPOSITION_RECORD(Q.PREP)
        PRON = New PRONOUN_RECORD(Q.PRON)
        SUPINE = New SUPINE_RECORD(Q.SUPINE)
        VERB = New VERB_RECORD(Q.VERB)
        VPAR = New VPAR_RECORD(Q.VPAR)
    End Sub
    ''' <summary>
    ''' An unlisted PART such as "PREFIX" or "" returns only the rendered part and a trailing space.
    ''' PART "ADV" gives PartPut("ADV") + " " + ComparisonPut(CO).
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim s As String = PartPut(PART) + " "
        Select Case PART
            Case "N" : Return s + NOUN.ToString
            Case "PRON" : Return s + PRON.ToString
            Case "PACK" : Return s + PACK.ToString
            Case "ADJ" : Return s + ADJ.ToString
            Case "NUM" : Return s + NUM.ToString
            Case "ADV" : Return s + ADV.ToString
            Case "V" : Return s + VERB.ToString
            Case "VPAR" : Return s + VPAR.ToString
            Case "SUPINE" : Return s + SUPINE.ToString
            Case "PREP" : Return s + PREP.ToString
            Case Else : Return s
        End Select
    End Function
    ''' <summary>
    ''' Newtonsoft.Json calls a method named ShouldSerialize plus a member name before writing that
    ''' member. Each of these methods keeps its sub-record out of the JSON unless PART names it,
    ''' while PART and StringRecord are always written.
    ''' </summary>
    Function ShouldSerializeNOUN() As Boolean
        If PART <> "N" Then
            Return False
        End If
        Return True

    End Function
    Function ShouldSerializeADJ() As Boolean
        If PART <> "ADJ" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializeADV() As Boolean
        If PART <> "ADV" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializeNUM() As Boolean
        If PART <> "NUM" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializePACK() As Boolean
        If PART <> "PACK" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializePREP() As Boolean
        If PART <> "PREP" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializePRON() As Boolean
        If PART <> "PRON" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializeSUPINE() As Boolean
        If PART <> "SUPINE" Then
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' VERB is keyed on "V", not "VERB", matching the selection in ToString.
    ''' </summary>
    Function ShouldSerializeVERB() As Boolean
        If PART <> "V" Then
            Return False
        End If
        Return True
    End Function
    Function ShouldSerializeVPAR() As Boolean
        If PART <> "VPAR" Then
            Return False
        End If
        Return True
    End Function


End Class

Public Class SUPINE_RECORD
    Inherits BASE_OBJECT
    ''' <summary>
    ''' CON is the pair rendered first by ToString. It is shared with the source in the copy
    ''' constructor, like DECL elsewhere.
    ''' </summary>
    Public CON As New DECN_RECORD ' (1 .. 4,1 .. 2)
    Public CS As String = "" '(1 .. 7),  {'X'}
    Public NUMBER As String = "" '(1 .. 2),{'X'},
    Public GENDER As String = "" '(1 .. 3), {'X'}
    Sub New()
        CS = "X"
        NUMBER = "X"
        GENDER = "X"
    End Sub
    ''' <summary>
    ''' Same Nothing guard as NOUN_RECORD.
    ''' </summary>
    Sub New(P As SUPINE_RECORD)
        If P Is Nothing Then
            Exit Sub
        End If
        CON = P.CON
        CS = P.CS
        NUMBER = P.NUMBER
        GENDER = P.GENDER
    End Sub
    Public Overrides Function ToString() As String
        Return CON.ToString + " " + CasePut(CS) + " " + NumberPut(NUMBER) + " " + GenderPut(GENDER)
    End Function
End Class

Public Class TENSE_VOICE_MOOD_RECORD
    Inherits BASE_OBJECT
    ' there are thousands of legal combinations in english since Mood and Tense overlap (for the subjunctive)
    ' generally there are 4-8 combinations of TENSE/VOICE/MOOD that are legal in latin depending on the tense

    Public Tense As String = "X" ' From CdTense
    Public Voice As String = "X" ' active or passive
    Public Mood As String = "X" ' indicative/subjunctive/imperative/infinitative

    Sub New()
        Tense = "X"
        Voice = "X"
        Mood = "X"
    End Sub
    ''' <summary>
    ''' T must not be Nothing. VERB_RECORD and VPAR_RECORD pass their source's TVM here, so TVM is
    ''' copied rather than shared.
    ''' </summary>
    Sub New(T As TENSE_VOICE_MOOD_RECORD)
        Tense = T.Tense
        Voice = T.Voice
        Mood = T.Mood
    End Sub
    Sub New(pTense As String, pVoice As String, pMood As String)
        Tense = pTense
        Voice = pVoice
        Mood = pMood
    End Sub
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so the parameters hide the fields and Me. is needed
    ''' to reach the stored values. All three must be equal; the checks run as Tense, Voice, Mood
    ''' and return False at the first difference.
    ''' </summary>
    Public Function isMatch(TENSE As String, VOICE As String, MOOD As String) As Boolean
        If Me.Tense <> TENSE Then
            Return False
        End If
        If Me.Voice <> VOICE Then
            Return False
        End If
        If Me.Mood <> MOOD Then
            Return False
        End If
        Return True
    End Function
    Public Overrides Function ToString() As String
        Return TensePut(Tense) + " " + VoicePut(Voice) + " " + MoodPut(Mood)
    End Function
End Class

Public Class VERB_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD ' (1..113, 1..43);
    Public TVM As New TENSE_VOICE_MOOD_RECORD
    ''' <summary>
    ''' PERSON defaults to "0" rather than the "X" used by the other fields.
    ''' </summary>
    Public PERSON As String = "" '(0..3),  {'0'}
    Public NUMBER As String = "" '(1..2),  {'X'}
    Sub New()
        PERSON = "0"
        NUMBER = "X"
    End Sub
    ''' <summary>
    ''' DECL is shared with V while TVM is rebuilt, so changing the copy's tense leaves V unchanged
    ''' but changing its DECL does not.
    ''' </summary>
    Sub New(V As VERB_RECORD)
        If V Is Nothing Then
            Exit Sub
        End If
        DECL = V.DECL
        TVM = New TENSE_VOICE_MOOD_RECORD(V.TVM)
        PERSON = V.PERSON
        NUMBER = V.NUMBER
    End Sub
    ''' <summary>
    ''' Arguments come as mood, tense, voice, then number and person, an order unlike the
    ''' TENSE_VOICE_MOOD_RECORD constructor. Me. is required on PERSON and NUMBER because the
    ''' same-named parameters hide the fields.
    ''' </summary>
    Sub New(DECL_WHICH As Integer, DECL_VAR As Integer, MOOD As String, TENSE As String, VOICE As String, number As String, PERSON As String)
        Me.DECL.Which = DECL_WHICH
        Me.DECL.Var = DECL_VAR
        Me.TVM.Mood = MOOD
        Me.TVM.Tense = TENSE
        Me.TVM.Voice = VOICE
        Me.PERSON = PERSON
        Me.NUMBER = number
    End Sub

    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + TVM.ToString + " " + PersonPut(PERSON) + " " + NumberPut(NUMBER)
    End Function
End Class

Public Class VPAR_RECORD
    Inherits BASE_OBJECT
    Public DECL As New DECN_RECORD '  (1..111, 1..43), Inflection Numbers PPL
    Public CS As String = "" '(1..7),  {'X'},
    Public Number As String = "" '(1..2),  {'X'},
    Public GENDER As String = "" '(0..3),  {'X'},
    Public TVM As New TENSE_VOICE_MOOD_RECORD
    Sub New()
        CS = "X"
        Number = "X"
        ' GENDER defaults to "0" here, unlike the "X" default in the other records.
        GENDER = "0"
    End Sub
    ''' <summary>
    ''' Same Nothing guard as NOUN_RECORD; DECL is shared and TVM is deep-copied.
    ''' </summary>
    Sub New(V As VPAR_RECORD)
        If V Is Nothing Then
            Exit Sub
        End If
        DECL = V.DECL
        CS = V.CS
        Number = V.Number
        GENDER = V.GENDER
        TVM = New TENSE_VOICE_MOOD_RECORD(V.TVM)
    End Sub
    Public Overrides Function ToString() As String
        Return DECL.ToString + " " + CasePut(CS) + " " + NumberPut(Number) + " " + GenderPut(GENDER) + " " + TVM.ToString
    End Function
End Class
''' <summary>
''' Joins a stem, its INFLECTION_RECORD and dictionary or unique data into one parse result that can
''' round-trip through JSON.
''' </summary>
Public Class PARSE_RECORD
    Inherits BASE_OBJECT
    ' This class combines the QUALITY_RECORD and the INFLECTION_RECORD from the original WORD_PARSE_RECORD
    Public Stem As String = ""
    Public IR As INFLECTION_RECORD
    Public D_K As String = "" ' Stem source: "DICTFORMS" or "UNIQUES" or "XXX"(tricks) or PPP (compound)
    Public MNPC As Integer = -1 ' indicator of addon, prefix, suffix, compound, tackon  or PPC- periphrastic 
    Public LatinWord As String = "" ' added to parse 
    Public KIND As String = "" ' added to parse from dictionary entry
    Public Mean As String = "" ' added to parse from dictionary or unique entry
    Public MEAN_BASE As String = "" ' added to parse from dictionary - a "base" word of the meaning - used to generate word lists
    Public MEAN_BASE_CODE As String = "" '  used to parse a word in the meaning list - generally not used
    Public MEAN_DISPLAY As String = "" '  added to parse - different cases for unique 
    Public DelInd As String = "" ' added - used to indicate whether to display or not
    Public ShowGrammar_Meaning As String = ""
    Public ShowGrammar_DictionaryForm As String = ""
    Public isPeriphrasticVerb As Boolean = False ' there are lots of problems with periphrastic verbs- this indicates it is
    ''' <summary>
    ''' MNPC is reset to 0 here. Every other constructor runs this one first, so each yields 0
    ''' rather than the field's -1 unless a later step sets it.
    ''' </summary>
    Sub New()
        Stem = ""
        IR = New INFLECTION_RECORD
        D_K = ""
        MNPC = 0
    End Sub
    ''' <summary>
    ''' Runs the default constructor first so that IR exists, then copies. PR is ByRef but is only
    ''' read.
    ''' </summary>
    Sub New(ByRef PR As PARSE_RECORD)
        Me.New()
        copyFields(PR)
    End Sub
    ''' <summary>
    ''' PR and PR.IR must not be Nothing. IR is deep-copied, so the copy's inflection data can
    ''' change independently, while all other fields are strings, integers or a Boolean.
    ''' </summary>
    Sub copyFields(ByRef PR As PARSE_RECORD)
        Stem = PR.Stem
        IR = New INFLECTION_RECORD(PR.IR)
        D_K = PR.D_K
        MNPC = PR.MNPC
        LatinWord = PR.LatinWord
        KIND = PR.KIND
        Mean = PR.Mean
        MEAN_BASE = PR.MEAN_BASE
        MEAN_BASE_CODE = PR.MEAN_BASE_CODE
        MEAN_DISPLAY = PR.MEAN_DISPLAY
        DelInd = PR.DelInd
        ShowGrammar_Meaning = PR.ShowGrammar_Meaning
        ShowGrammar_DictionaryForm = PR.ShowGrammar_DictionaryForm
        isPeriphrasticVerb = PR.isPeriphrasticVerb
    End Sub

    '     II.    Mean :=  DICT_IO.Dictionary_Entry.Meaning;
    '     III.   MEAN_BASE := Unique_Io.Unique_Entry.Meaning_Word;  (UNIQUES only)

    Sub New(UR As UNIQUES_ENTRY)
        ' Takes the quality from the unique entry but resets Key, Age and Freq to defaults and
        ' leaves Ending empty, so the trimmed word sits entirely in Stem. Mean, MEAN_BASE and
        ' MEAN_DISPLAY are trimmed as well.
        Me.New()
        Stem = Trim(UR.UNIQUE_WORD)
        IR.Qual = New QUALITY_RECORD(UR.IR.Qual)
        IR.Qual.StringRecord = UR.IR.Qual.StringRecord
        IR.Key = "0"
        IR.Age = "X"
        IR.Freq = "X"
        D_K = "UNIQUES"
        MNPC = UR.MNPC
        Mean = Trim(UR.MEAN)
        MEAN_BASE = Trim(UR.MeaningWord)
        MEAN_DISPLAY = Trim(UR.Display_Meaning)
    End Sub
    Sub New(prefix As String, MNPC As Integer)
        Me.New()
        Stem = prefix
        Me.MNPC = MNPC
        ' PART "PREFIX" matches no ShouldSerialize method and no ToString case, so neither JSON
        ' nor QUALITY_RECORD.ToString shows a sub-record.
        IR.Qual.PART = "PREFIX"
        IR.Qual.StringRecord = ""
        IR.Key = "0"
        IR.Ending = ""
        D_K = "ADDONS"
    End Sub
    ''' <summary>
    ''' Reads the text into a JObject, converts it to a PARSE_RECORD, then copies that object's
    ''' fields into this one, because a constructor cannot replace Me. Since objectId is ignored in
    ''' JSON, this instance keeps the GUID made by Me.New().
    ''' </summary>
    Sub New(json As String)
        Me.New()
        Dim parms As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(json)
        Dim parse As PARSE_RECORD = parms.ToObject(Of PARSE_RECORD)()
        copyFields(parse)
    End Sub
    Function isTricksMessage() As Boolean
        If D_K = "XXX" Then
            Return True
        End If
        Return False
    End Function
    Function isSyncopeMessage() As Boolean
        If D_K = "YYY" Then
            Return True
        End If
        Return False
    End Function

    Function isCompoundMessage() As Boolean
        If D_K = "PPP" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True when D_K is "XXX", "YYY" or "PPP". Or evaluates all three checks, which costs only
    ''' three string comparisons.
    ''' </summary>
    Function isMessage() As Boolean
        Return isTricksMessage() Or isSyncopeMessage() Or isCompoundMessage()
    End Function
    ''' <summary>
    ''' Writes the public fields, with sub-records filtered by QUALITY_RECORD's ShouldSerialize
    ''' methods and objectId left out. The json constructor reads this output back.
    ''' </summary>
    Public Function toJsonString(Optional formatting As Newtonsoft.Json.Formatting = Newtonsoft.Json.Formatting.None) As String
        Return JsonConvert.SerializeObject(Me, formatting)
    End Function


    ''' <summary>
    ''' Gives Stem and Ending joined by a dot, then the part, then IR.ToString, which repeats the
    ''' part through Qual, then Mean. Stem "am" with Ending "o" starts the line with "am.o". IR must
    ''' not be Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Stem + "." + IR.Ending + " " + IR.Qual.PART + " " + IR.ToString + " " + Mean
    End Function
End Class
