''' <summary>A grid of every dictionary entry; frmMain binds it to BindingSource1.</summary>
Public Class frmMeanBaseEditor

End Class
