''' <summary>
''' Two record types hold word-list data, each with a field-by-field copy constructor and a ToString
''' that joins its fields into one space-separated line. The uniques entry builds a fresh inflection
''' record for its copy rather than sharing the source's reference.
''' </summary>
Public Class STEMLIST_RECORD : Inherits BASE_OBJECT
    Public Stem As String = ""
    Public Stem_Raw As String = ""
    Public PART As String = ""
    Public Key As String = ""
    Public Decl_Which As String = ""
    Public DECL_VAR As String = ""
    Public entry_other As String = ""
    Public MNPC As Integer = 0
    Public NUM_value As Integer = 0
    Public Sub New()

    End Sub
    Public Sub New(ByVal SR As STEMLIST_RECORD)
        Stem = SR.Stem
        Stem_Raw = SR.Stem_Raw
        PART = SR.PART
        Key = SR.Key
        Decl_Which = SR.Decl_Which
        DECL_VAR = SR.DECL_VAR
        entry_other = SR.entry_other
        MNPC = SR.MNPC
        NUM_value = SR.NUM_value
    End Sub
    Public Overrides Function ToString() As String
        ' Empty Stem and entry_other, and a NUM_value of -1, print as "-" so those fields still
        ' show as one token each.
        Return If(Stem = "", "-", Stem) & " " &
               Stem_Raw & " " &
               PART & " " &
               Key & " " &
               Decl_Which & " " &
               DECL_VAR & " " &
               If(entry_other = "", "-", entry_other) & " " &
               MNPC & " " &
               If(NUM_value = -1, "-", CStr(NUM_value))
    End Function
End Class
Public Class UNIQUES_ENTRY : Inherits BASE_OBJECT
    Public UNIQUE_WORD As String = ""
    Public MEAN As String = ""
    Public IR As INFLECTION_RECORD
    Public MNPC As Integer = 0
    Public skip As String = "N"
    Public Unique_Word_Norm As String = ""
    Public Prefix_Meaning As String = ""
    Public MeaningWord As String = ""
    Public Suffix_Meaning As String = ""
    Public Display_Meaning As String = ""
    Public Sub New()
        ' IR is created here so that ToString can call IR.ToString on a new entry.
        IR = New INFLECTION_RECORD
    End Sub
    Public Sub New(ByVal U As UNIQUES_ENTRY)
        UNIQUE_WORD = U.UNIQUE_WORD
        IR = New INFLECTION_RECORD(U.IR)
        MEAN = U.MEAN
        MNPC = U.MNPC
        skip = U.skip
        Unique_Word_Norm = U.Unique_Word_Norm
        Prefix_Meaning = U.Prefix_Meaning
        MeaningWord = U.MeaningWord
        Suffix_Meaning = U.Suffix_Meaning
        Display_Meaning = U.Display_Meaning
    End Sub
    Public Function uniqueWordPut() As String

        ' PadRight only widens, so a word of 25 characters stays 25 and pushes the later columns
        ' right.
        Return UNIQUE_WORD.PadRight(20)
    End Function
    Public Overrides Function ToString() As String
        ' The normalized word and the prefix, suffix and display meanings are left out of this
        ' line.
        Return uniqueWordPut() & " " & IR.ToString & " " & MEAN & " " & skip
    End Function
End Class
