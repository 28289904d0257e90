' Holds one verb form's grammatical attributes with the prefixes, the irregular stem and the
' ending kind used to build its English word. Constructors either set all ten fields, copy them
' from another record, or leave every field at its default.
Namespace bas71_EnglishWordForms
Public Class T_Verb_Record

    Public Mood As String
    Public Voice As String
    Public Tense As String
    Public Number As String
    Public Person As String
    Public Periphrastic As String
    Public Word_Person_Prefix As String
    Public Word_Tense_Prefix As String
    Public VerbStemIfIrregular As String
    ''' <summary>
    ''' Left at BASE_FORM (0) by the parameterless constructor.
    ''' </summary>
    Public Word_Suffix As TVerbEnum.EndingTypeEnum

    Public Sub New()
    End Sub

    Public Sub New(pMood As String, pVoice As String, pTense As String, pNumber As String, pPerson As String, pPeriphrastic As String, pWord_Person_Prefix As String, pWord_Tense_Prefix As String, pVerbStemIfIrregular As String, pWord_Suffix As TVerbEnum.EndingTypeEnum)
        Mood = pMood
        Voice = pVoice
        Tense = pTense
        Number = pNumber
        Person = pPerson
        Periphrastic = pPeriphrastic
        Word_Person_Prefix = pWord_Person_Prefix
        Word_Suffix = pWord_Suffix
        VerbStemIfIrregular = pVerbStemIfIrregular
        Word_Tense_Prefix = pWord_Tense_Prefix
    End Sub
    ''' <summary>
    ''' Copies all ten fields; a Nothing argument throws NullReferenceException.
    ''' </summary>
    Public Sub New(p As T_Verb_Record)
        Me.New(p.Mood, p.Voice, p.Tense, p.Number, p.Person, p.Periphrastic, p.Word_Person_Prefix, p.Word_Tense_Prefix, p.VerbStemIfIrregular, p.Word_Suffix)
    End Sub

    ''' <summary>
    ''' Joins all ten fields with single spaces and prints the suffix as its number, so PAST_SIMPLE
    ''' appears as "2".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Mood & " " & Voice & " " & Tense & " " & Number & " " & Person &
            " " & Periphrastic & " " & Word_Person_Prefix & " " & Word_Tense_Prefix & " " & VerbStemIfIrregular & " " & CInt(Word_Suffix)
    End Function
End Class
End Namespace
