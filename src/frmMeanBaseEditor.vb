''' <summary>A grid of every dictionary entry; frmMain binds it to BindingSource1.</summary>
Public Class frmMeanBaseEditor

    ''' <summary>The grid takes its columns from the list each time one is bound.</summary>
    Private Sub BindingSource1_DataSourceChanged(sender As Object, e As EventArgs) Handles BindingSource1.DataSourceChanged
        DataGridView1.DataSource = Nothing
        DataGridView1.DataSource = BindingSource1
    End Sub

End Class
