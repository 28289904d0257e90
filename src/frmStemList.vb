''' <summary>Lists every stem of the loaded dictionary; frmMain fills it.</summary>
Public Class frmStemList

End Class
