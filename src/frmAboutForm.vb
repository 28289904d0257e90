''' <summary>
''' Fills the About box's name and version labels from global values on load.
''' </summary>
Public Class frmAboutForm

    Private Sub frmAboutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NameLabel.Text = ProgName
        VersionLabel.Text = "Version " & ProgVersion & vbCrLf & WhitakerVersion
    End Sub

End Class
