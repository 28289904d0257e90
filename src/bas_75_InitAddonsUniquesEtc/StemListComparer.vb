Imports QuickLatin.bas_90_Startup

Namespace bas_75_InitAddonsUniquesEtc

  Public Class StemListComparer
    Implements IComparer(Of STEMLIST_RECORD)

    ' Compare the stems of the two records as strings.
    Public Function Compare(ByVal one As STEMLIST_RECORD, ByVal other As STEMLIST_RECORD) _
                       As Integer Implements IComparer(Of STEMLIST_RECORD).Compare

      ' Uses the current culture and is case-sensitive; a Nothing stem sorts before any other
      ' stem.
      Return String.Compare(one.Stem, other.Stem)
    End Function ' Compare

  End Class ' StemListComparer

End Namespace
