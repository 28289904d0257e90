''' <summary>
''' Clears the main form's LatinBox, puts the caret at the start with nothing selected, and restores
''' the saved font.
''' </summary>
Module basLatinBox
    Public Sub LatinBox_Clear()
        With frmMain.LatinBox
            .Text = ""
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
            .Font = My.Settings.LatinBoxFont
        End With
    End Sub
End Module
