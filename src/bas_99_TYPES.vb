''' <summary>
''' Defines the string codes for moods, voices, tenses, parts of speech and cases that grammatical
''' records are compared against, plus the pronoun-number enum and the phrase record structure.
''' </summary>
Public Module bas_99_TYPES

    Public Const IND = "IND"
    Public Const INF = "INF"
    ''' <summary>
    ''' The name differs from the value here: IMPR stands for the code IMP, and SUBJ for SUB.
    ''' </summary>
    Public Const IMPR = "IMP"
    Public Const SUBJ = "SUB"
    Public Const PPL = "PPL"
    Public Const ACTIVE = "ACTIVE"
    Public Const PASSIVE = "PASSIVE"
    Public Const PRES = "PRES"
    Public Const IMPF = "IMPF"
    Public Const FUT = "FUT"
    Public Const PERF = "PERF"
    Public Const FUTP = "FUTP"
    Public Const PLUP = "PLUP"
    ''' <summary>
    ''' Parts of speech: NOUN and VERB use the one-letter codes N and V, while each of the others
    ''' matches its constant name.
    ''' </summary>
    Public Const NOUN = "N"
    Public Const VERB = "V"
    Public Const VPAR = "VPAR"
    Public Const PRON = "PRON"
    Public Const CONJ = "CONJ"
    Public Const ADJ = "ADJ"
    Public Const ADV = "ADV"
    Public Const NUM = "NUM" '  Ambiguous codes: MDCCCLXVI, VIIII, XVIIII, etc.
    Public Const PACK = "PACK"
    Public Const INTERJ = "INTERJ"
    Public Const PREP = "PREP"
    Public Const SUPINE = "SUPINE"
    Public Const TACKON = "TACKON"
    Public Const NOM = "NOM"
    Public Const VOC = "VOC"
    Public Const ACC = "ACC"
    Public Const GEN = "GEN"
    Public Const LOC = "LOC"
    Public Const DAT = "DAT"
    Public Const ABL = "ABL"
    Public Const IMPERS = "IMPERS"

    ''' <summary>
    ''' The Decl.Which of a PACK tackon in addons.dit.json: which number of pronoun it goes with.
    ''' </summary>
    Public Enum PronounNumberEnum
        ''' <summary>
        ''' Values start at 1, so a Which of zero matches neither member.
        ''' </summary>
        Singular = 1
        Plural = 2
    End Enum

    ''' <summary>
    ''' Element type of PHRASE_ARRAY, holding a Latin text with its English and meaning strings.
    ''' </summary>
    Public Structure PhraseRecord
        Dim Latin As String
        Dim English As String
        Dim Mean As String
    End Structure

End Module
