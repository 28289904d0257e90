Imports log4net

Friend Class frmSplashForm
	Inherits System.Windows.Forms.Form

    Private ReadOnly log As ILog = LogManager.GetLogger("frmSplashForm")

    Public Sub CenterForm(ByVal frm As System.Windows.Forms.Form, Optional ByVal parent As System.Windows.Forms.Form = Nothing)
		Dim rc As Rectangle

        If Not parent Is Nothing Then
            rc = parent.RectangleToScreen(parent.ClientRectangle)
        Else
            ' With no parent, the screen holding the form's top-left corner is used.
            rc = Screen.FromPoint(frm.Location).WorkingArea
        End If

        ' Integer division; e.g. area Left 0, Width 1000 and form Width 400 give x = 300.
        Dim x As Int32 = rc.Left + (rc.Width - frm.Width) \ 2
        Dim y As Int32 = rc.Top + (rc.Height - frm.Height) \ 2
        frm.Location = New Point(x, y)
    End Sub

    Private Sub frmSplashForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

		Try

            log.Debug("frmSplashForm_Load: Loading splash")
            CopyrightLabel.Text = "© BraleLia, 2022.  All Rights Reserved"

            CenterForm(Me)

            log.Debug("frmSplashForm_Load: Starting timer")
			SplashTimer.Interval = 400
			SplashTimer.Start()

		Catch ex As Exception
            log.[Error](ex)
		End Try
	End Sub

	Private Sub SplashTimer_Tick(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles SplashTimer.Tick

        Try
            ' Stopped first so later ticks can't show the main form again.
            SplashTimer.Stop()

            log.Debug("SplashTimer_Tick: Timer has run")

            Me.Hide()

            log.Debug("SplashTimer_Tick: About to show frmMain")
            My.Forms.frmMain.Show()
            My.Forms.frmMain.LatinBox.Focus()
        Catch ex As Exception
            log.[Error](ex)
        End Try
	End Sub
End Class
