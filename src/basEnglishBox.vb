Module basEnglishBox
    Public Sub EnglishBox_Clear()
        With frmMain.EnglishBox
            .Text = ""
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
            .Font = My.Settings.EnglishBoxFont
        End With
    End Sub

    ''' <summary>
    ''' Puts the translation into the English box. With AlternateLatinAndEnglish set, each line of
    ''' the Latin box is followed by its English line. False when the box could not be filled.
    ''' </summary>
    Public Function EnglishBox_Populate(text As String) As Boolean
        Try
            If My.Settings.AlternateLatinAndEnglish Then
                Dim latinLines() As String = frmMain.LatinBox.Lines
                Dim englishLines() As String = Split(Replace(text, vbCr, ""), vbLf)
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To Math.Max(latinLines.Length, englishLines.Length) - 1
                    If i < latinLines.Length Then sb.AppendLine(latinLines(i))
                    If i < englishLines.Length Then sb.AppendLine(englishLines(i))
                Next
                text = sb.ToString.TrimEnd()
            End If
            frmMain.EnglishBox.Text = text
            Return True
        Catch ex As Exception
            LogMessage("EnglishBox_Populate:" & ex.Message)
            Return False
        End Try
    End Function
End Module
