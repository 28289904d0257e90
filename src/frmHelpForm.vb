Imports System.Text.RegularExpressions

''' <summary>
''' The pop-up grammar help that frmMain places under the pointer over the Grammar box. It shows
''' the help page of helpKey as text and never takes the focus from frmMain.
''' </summary>
Public Class frmHelpForm

    Public helpKey As HelpKeyEnum = HelpKeyEnum.BAD_LINK

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub showHelp()
        Dim page As String = ""
        If Not IntellisenseMap.TryGetValue(helpKey, page) Then Exit Sub
        ' The pages are HTML: tags are dropped and the usual entities restored.
        Dim text As String = Regex.Replace(page, "<head>.*?</head>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        text = Regex.Replace(text, "<(br|/p|/h\d|/li)[^>]*>", vbLf, RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "<[^>]*>", "")
        text = System.Net.WebUtility.HtmlDecode(text)
        HelpTextBox.Text = Regex.Replace(text, "\n\s*\n+", vbLf).Trim()
        Me.Show()
    End Sub

End Class
