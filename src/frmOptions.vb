' A settings dialog that mirrors stored options as checkboxes. Each time it becomes visible it
' fills the boxes from My.Settings and two global values. OK writes every box back, and also
' updates the Latin text box on frmMain so the phrase and tint changes show at once. Both buttons
' only hide the form, so the same instance is reused across showings.
Option Strict Off
Option Explicit On
Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every handler catches its own exceptions and logs them here instead of letting them reach
    ''' the caller.
    ''' </summary>
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger("frmOptions")
#Region "Event Handlers"
    ' ************************************
    '  Enable CancelButton For Form
    ' ************************************
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Try
            ' Cancel writes nothing, so the next showing loads the stored values again.
            Me.Hide()
        Catch ex As Exception
            log.Error(ex)
        End Try

    End Sub

    ' *************************************
    '   Startup
    ' *************************************
    Private Sub frmOptions_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        ' The checkboxes are loaded from settings each time the dialog is shown, and not when it
        ' only regains focus, so edits not yet confirmed are kept while the user switches away.
        Try
            ' VisibleChanged also fires when the form is hidden, so this guard stops a hide from
            ' reloading the boxes.
            If Not Me.Visible Then Exit Sub

            ' Startup Screen Positions
            If My.Settings.SaveWindowPositions Then
                WindowCheck.CheckState = CheckState.Checked
            Else
                WindowCheck.CheckState = CheckState.Unchecked
            End If
            ' Show phrase at print up
            If My.Settings.ShowPhrase Then
                PhraseOnCheck.CheckState = CheckState.Checked
            Else
                PhraseOnCheck.CheckState = CheckState.Unchecked
            End If
            ' Tinted screen
            If My.Settings.TintedWindows Then
                TintCheck.CheckState = CheckState.Checked
            Else
                TintCheck.CheckState = CheckState.Unchecked
            End If
            If My.Settings.SaveFonts Then
                SaveFontsCheck.CheckState = CheckState.Checked
            Else
                SaveFontsCheck.CheckState = CheckState.Unchecked
            End If
            If My.Settings.IsDebugDumpOn Then
                DebugCheck.CheckState = CheckState.Checked
            Else
                DebugCheck.CheckState = CheckState.Unchecked
            End If
            If My.Settings.AlternateLatinAndEnglish Then
                AlternateCheck.CheckState = CheckState.Checked
            Else
                AlternateCheck.CheckState = CheckState.Unchecked
            End If
            ' Syncopation is read from a global, not from My.Settings, and assigned without
            ' conversion checks because Option Strict is Off. The global must therefore hold a
            ' valid CheckState number: 0 for unchecked, 1 for checked, 2 for indeterminate.
            SyncopationCheck.CheckState = GlobalSyncopationOn

            If My.Settings.SyntaxNoteDisplayOn Then
                SyntaxNoteDisplayCheck.CheckState = CheckState.Checked
            Else
                SyntaxNoteDisplayCheck.CheckState = CheckState.Unchecked
            End If
            If My.Settings.UnknownsOnly Then
                UnknownsOnlyCheck.CheckState = CheckState.Checked
            Else
                UnknownsOnlyCheck.CheckState = CheckState.Unchecked
            End If
            If My.Settings.TwoWords Then
                TwoWordsCheck.CheckState = CheckState.Checked
            Else
                TwoWordsCheck.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            log.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any state other than Checked, including Indeterminate, is written as False for the Boolean
    ''' settings below.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Try

            If WindowCheck.CheckState = CheckState.Checked Then
                My.Settings.SaveWindowPositions = True
            Else
                My.Settings.SaveWindowPositions = False
            End If
            If PhraseOnCheck.CheckState = CheckState.Checked Then
                ' The placeholder is inserted only into an empty box. Its whole length, Len = 20
                ' characters, is selected, so the user's first keystroke replaces it.
                If frmMain.LatinBox.Text = "" Then
                    frmMain.LatinBox.Text = "Type Latin Text Here"
                    frmMain.LatinBox.SelectionStart = 0
                    frmMain.LatinBox.SelectionLength = Len("Type Latin Text Here")
                End If
                My.Settings.ShowPhrase = True
            Else
                ' The box is cleared only if it holds exactly the placeholder, so text the user
                ' typed is never removed.
                If frmMain.LatinBox.Text = "Type Latin Text Here" Then
                    frmMain.LatinBox.Text = ""
                End If
                My.Settings.ShowPhrase = False

            End If
            ' ShowEnglishBox is set to True on every OK, whatever the checkboxes say.
            My.Settings.ShowEnglishBox = True
            If TintCheck.CheckState = CheckState.Checked Then
                My.Settings.TintedWindows = True
                ' RGB puts red in the low byte, which is the layout FromOle expects. The result is
                ' the light tint (239, 255, 255), applied to the box immediately.
                frmMain.LatinBox.BackColor = ColorTranslator.FromOle(RGB(239, 255, 255))
            Else
                My.Settings.TintedWindows = False
                frmMain.LatinBox.BackColor = Color.White
            End If
            If SaveFontsCheck.CheckState = CheckState.Checked Then
                My.Settings.SaveFonts = True
            Else
                My.Settings.SaveFonts = False
            End If
            If DebugCheck.CheckState = CheckState.Checked Then
                My.Settings.IsDebugDumpOn = True
            Else
                My.Settings.IsDebugDumpOn = False
            End If
            If AlternateCheck.CheckState = CheckState.Checked Then
                My.Settings.AlternateLatinAndEnglish = True
            Else
                My.Settings.AlternateLatinAndEnglish = False
            End If
            ' This reverses the load step. The raw CheckState, including Indeterminate, goes back
            ' into the global, and no My.Settings entry is written here.
            GlobalSyncopationOn = SyncopationCheck.CheckState

            If SyntaxNoteDisplayCheck.CheckState = CheckState.Checked Then
                My.Settings.SyntaxNoteDisplayOn = True
                ' Syntax-note display is kept in two places, the persisted setting and the global
                ' flag, so both are updated together.
                GlobalAddSyntaxNotes = True
            Else
                My.Settings.SyntaxNoteDisplayOn = False
                GlobalAddSyntaxNotes = False
            End If
            If UnknownsOnlyCheck.CheckState = CheckState.Checked Then
                My.Settings.UnknownsOnly = True
            Else
                My.Settings.UnknownsOnly = False
            End If
            If TwoWordsCheck.CheckState = CheckState.Checked Then
                My.Settings.TwoWords = True
            Else
                My.Settings.TwoWords = False
            End If
        Catch ex As Exception
            log.Error(ex)
        End Try

        ' Hide sits outside the Try, so the dialog closes even when saving a setting throws and
        ' the error is only logged.
        Me.Hide()

    End Sub
#End Region
End Class
