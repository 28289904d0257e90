''' <summary>
''' Reads and edits the help pages of IntellisenseMap; Save writes the edit back into the map
''' and the map to DIT\help through bas_80_LoadHelp.saveHelp.
''' </summary>
Public Class frmIntellisenseHelpEditor

    Private helpService As New bas_80_LoadHelp

    Private Sub frmIntellisenseHelpEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        KeyListBox.Items.Clear()
        For Each key As HelpKeyEnum In IntellisenseMap.Keys
            KeyListBox.Items.Add(key)
        Next
    End Sub

    Private Sub KeyListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KeyListBox.SelectedIndexChanged
        If KeyListBox.SelectedItem Is Nothing Then Exit Sub
        HelpTextBox.Text = IntellisenseMap(CType(KeyListBox.SelectedItem, HelpKeyEnum))
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        If KeyListBox.SelectedItem Is Nothing Then Exit Sub
        IntellisenseMap(CType(KeyListBox.SelectedItem, HelpKeyEnum)) = HelpTextBox.Text
        helpService.saveHelp()
    End Sub

End Class
