Imports System.Collections.Generic

Public Module bas_40_LatinWordArray_Types

  ' LatinWordArray is an array of all of the words (dedicated type builds with just words - not HTML or whitespace etc.).
  Public LatinWordArray() As LatinWordType = Nothing

  ''' <summary>
  ''' Both start empty, never Nothing, so entries can be added without a check.
  ''' </summary>
  Public LatinWordParseResultsDictionary As New Dictionary(Of String, PARSE_RECORD())
  Public LatinWordCompoundPRDictionary As New Dictionary(Of String, PARSE_RECORD())

End Module
