' Dialog whose OK and Cancel buttons set the matching DialogResult and then close the form, so a
' caller can read the choice; the public group entry field is left for callers to set or read.
Imports log4net

Public Class frmMeanBaseEditorDlg

    Private ReadOnly log As ILog = _
        LogManager.GetLogger("frmMeanBaseEditorDlg")

    Public sameMNPCGroup As bas_40_ShowGrammar.SameMnpcGroupEntry

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' DialogResult is set before Close, so ShowDialog returns OK; any exception is logged,
            ' not rethrown.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            log.Error(ex)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            log.Error(ex)
        End Try
    End Sub

End Class
