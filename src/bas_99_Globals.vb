''' <summary>
''' Holds program-wide constants and shared state: the program name and version, the names of the
''' data files it loads, the log file name, placeholder texts, a default data directory, and a saved
''' error number and description.
''' </summary>
Public Module bas_99_Globals
    Public Const ProgName = "QuickLatin"
    Public Const ProgVersion = "2.2" ' May need to check All cases of ProgVersion if need to correct
    Public Const WhitakerVersion = "1.97FC" ' dated 10/29/17
    ''' <summary>
    ''' Starts as True; the other Boolean flags start as False and the Integer fields as zero.
    ''' </summary>
    Public GlobalAddSyntaxNotes As Boolean = True
    Public GlobalSyncopationOn As Integer
    Public GlobalShutdownRunning As Boolean
    Public GlobalCancelPressed As Boolean

    Public Const GlobalAddonsFileName = "addons.dit.json"
    Public Const GlobalDictionaryFileName = "dictline.gen.json"
    Public Const GlobalInflectsFileName = "inflects.dit.json"
    Public Const GlobalUniquesFileName = "uniques.dit.json"
    Public Const GlobalTVerbFileName = "t_verb.csv"
    Public Const GlobalPhraseFileName = "phrase.dit"
    Public Const GlobalEnglishVerbForms = "verbs-all.json"

    Public Const GlobalLogFileName = "ql.log"

    Public Const GlobalNull = "[No output]"

    Public Const GlobalLatinBoxStartText = "Type Latin Text Here"

    ''' <summary>
    ''' The file-name constants above hold bare names, while this holds a fixed absolute Windows
    ''' path.
    ''' </summary>
    Public drataraHomeDir As String = "D:\dratara_big\ql12.net\DIT"

    Public SavedErrno As Integer
    Public SavedErrdesc As String

End Module
