''' <summary>
''' Records what lies under the mouse pointer in a RichTextBox as plain fields: the character index,
''' the word there with its neighbours, and the line number, line start, column and line count.
''' isOddConditions then tells whether the line number can be used as an index into a caller's
''' array.
''' </summary>
Public Class rtbMouseInfo


    Public CharIndex As Integer = 0

    Public txt As String = ""
    Public nextWord As String = ""
    Public previousWord As String = ""

    Public LineNo As Integer = 0
    Public LineStart As Integer = 0
    Public LineCnt As Integer = 0
    Public LineCol As Integer = 0


    Public Sub New()
        Me.CharIndex = 0

        Me.txt = ""
        Me.nextWord = ""
        Me.previousWord = ""

        Me.LineNo = 0
        Me.LineStart = 0
        Me.LineCnt = 0
        Me.LineCol = 0
    End Sub

    Public Sub New(ByVal rtb As RichTextBox)
        Me.New()

        ' Takes the screen position of the mouse pointer and converts it to the box's coordinates;
        ' the text caret is not used.
        CharIndex = getTextCursorPosition(rtb)

        txt = RichWordOver(removeMacronsAndStuff(rtb.Text), CharIndex)
        nextWord = findNextWord(removeMacronsAndStuff(rtb.Text), CharIndex)
        previousWord = findPreviousWord(removeMacronsAndStuff(rtb.Text), CharIndex)

        LineNo = rtb.GetLineFromCharIndex(CharIndex)
        LineStart = rtb.GetFirstCharIndexFromLine(LineNo)
        ' The column is the offset from the line's first character; for example, index 57 on a
        ' line starting at 50 gives column 7.
        LineCol = CharIndex - LineStart
        LineCnt = rtb.Lines.Count
    End Sub

    Public Function getTextCursorPosition(ByVal rtb As RichTextBox) As Integer
        Dim m As Point = Cursor.Position
        Dim x As Point = rtb.PointToClient(m)
        Return rtb.GetCharIndexFromPosition(x)
    End Function

    Public Function isOddConditions(ByVal OutBoxArrayCount As Integer) As Boolean
        If LineCnt = 0 Then
            Return True
        End If
        If LineNo < 0 Then
            Return True
        End If

        If LineNo > LineCnt Then
            Return True
        End If

        If LineNo >= OutBoxArrayCount Then
            Return True
        End If

        Return False
    End Function

End Class
