''' <summary>
''' Holds the program's lookup tables as shared module-level globals. Each array comes paired with a
''' separate integer count or last index, and each List has a matching Dictionary that maps a string
''' key to a list of records.
''' </summary>
Public Module bas_99_Arrays
    Public ADDONS_ARRAY() As ADDONS_ENTRY, ADDONS_ARRAY_LAST As Integer
    Public PREFIX_MAP As Dictionary(Of String, List(Of PREFIX_ITEM))
    Public INFLECTS_LIST As List(Of INFLECTION_RECORD)
    ''' <summary>
    ''' A key maps to a List rather than to one record, so records that share a key are all kept.
    ''' </summary>
    Public INFLECTS_MAP As Dictionary(Of String, List(Of INFLECTION_RECORD))
    Public STEMLIST_LIST As List(Of STEMLIST_RECORD)
    Public STEMLIST_MAP As Dictionary(Of String, List(Of STEMLIST_RECORD))
    Public UNIQUES_LIST As List(Of UNIQUES_ENTRY)
    Public UNIQUES_MAP As Dictionary(Of String, List(Of UNIQUES_ENTRY))
    Public PHRASE_ARRAY() As PhraseRecord, PHRASE_ARRAY_LAST As Integer
    ''' <summary>
    ''' The addon tables that bas_80_LoadAddons fills: 1-based, each with its count.
    ''' </summary>
    Public TACKONS() As TACKON_ITEM, NUMBER_OF_TACKONS As Integer
    Public PACKONS() As TACKON_ITEM, NUMBER_OF_PACKONS As Integer
    Public TICKONS() As PREFIX_ITEM, NUMBER_OF_TICKONS As Integer
    Public PREFIXES() As PREFIX_ITEM, NUMBER_OF_PREFIXES As Integer
    Public SUFFIXES() As SUFFIX_ITEM, NUMBER_OF_SUFFIXES As Integer

End Module
