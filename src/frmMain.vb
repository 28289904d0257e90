' Shows a Latin box, a grammar box (OutBox) and an English box, with menus for files, fonts, help
' and dictionary editors. Translating, or hovering over a Latin word, looks the word up in
' LatinWordParseResultsDictionary and renders its parse in OutBox through setOutboxText, which
' also rebuilds OutBoxArray with one entry per rendered line. The OutBox mouse handlers index
' OutBoxArray by the pointer's line to pick status text, and for some lines hand off to
' OutBox_MouseMove_Delegate, which records the line and position in globalOutboxLineNumber and
' globalOldXY and starts Timer1; the tick shows frmHelpForm only if pointer, focus and help key
' still allow it. A right-click on a grammar line loads frmMeanBaseEditorDlg from DE_LIST, and the
' Edit Mean Base menu writes it back, saves and re-renders. Load restores fonts, colours and
' bounds, Shown restores splitters, and FormClosing saves settings and ends the process.
Option Explicit On

Imports log4net
Imports System.Reflection
Imports System.ComponentModel
Imports QuickLatin.form.main

Friend Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Named logger shared by every instance; ErrorHandler sends each caught exception here before
    ''' showing the generic message box.
    ''' </summary>
    Private Shared ReadOnly log As ILog = LogManager.GetLogger("frmMain")

    ''' <summary>
    ''' One entry per line currently shown in OutBox, indexed by the line number that rtbMouseInfo
    ''' reports. setOutboxText replaces it on every render, and stays empty when a word has no
    ''' results, which makes the right-click and timer handlers exit early.
    ''' </summary>
    Private OutBoxArray As List(Of bas_40_ShowGrammar.OBType) = New List(Of bas_40_ShowGrammar.OBType)

    Private translateService As basTranslate = New basTranslate
    Private bas40ShowGrammarService As bas_40_ShowGrammarService = New bas_40_ShowGrammarService
    Private outboxWhatTypeService As basOutbox_WhatType = New basOutbox_WhatType
    Private bas80InitAddonsUniquesService As bas_80_InitAddonsUniques = New bas_80_InitAddonsUniques
    Private outBoxContextHelpBean As OutBoxIntellisenseService = New OutBoxIntellisenseService

    ''' <summary>
    ''' Shared so the mean base editor form can reach the grid's data;
    ''' MeanBaseEditorToolStripMenuItem_Click replaces it with a new list each time the editor is
    ''' opened.
    ''' </summary>
    Public Shared myBindingList As BindingList(Of MeanBaseEditorData) = New BindingList(Of MeanBaseEditorData)
    ''' <summary>
    ''' Backing list for myBindingList; it is cleared and refilled from DE_LIST on each opening of
    ''' the editor.
    ''' </summary>
    Public myList As List(Of MeanBaseEditorData) = New List(Of MeanBaseEditorData)

    ''' <summary>
    ''' Win32 call returning the handle of the window that currently has the foreground, compared
    ''' against Me.Handle in isQuickLatinTheTopmostApp.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32.dll" Alias "GetForegroundWindow" () As System.IntPtr

    ''' <summary>
    ''' Used by almost every handler here; the user sees only a fixed message, while the exception
    ''' detail goes to the log.
    ''' </summary>
    Private Sub ErrorHandler(functionName As String, ex As Exception)
        log.Error(ex)
        MsgBox("Unexpected error", MsgBoxStyle.Critical, "QuickLatin")
    End Sub

    ''' <summary>
    ''' Empties all three text boxes and resets the progress bar and word-count labels. Errors here
    ''' are logged through Err rather than shown to the user.
    ''' </summary>
    Private Sub ClearBoxes()
        Try
            OutBox.Text = ""
            EnglishBox_Clear()
            LatinBox_Clear()

            ToolStripProgressBar1.Value = 0
            WordsToolStripLabel.Text = "   "
            WordTotalToolStripLabel.Text = "   "
        Catch
            LogMessage("frmMain.ClearBoxes:" & Err.Number & "-" & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts clipboard text at the selection of whichever box is the active control of
    ''' SplitContainerVertical; any other active control, or none, inserts nothing. Errors are
    ''' skipped by On Error Resume Next, so a missing active control simply ends the call.
    ''' </summary>
    Private Sub PasteText()
        On Error Resume Next
        If Not My.Computer.Clipboard.ContainsText Then Exit Sub
        Select Case SplitContainerVertical.ActiveControl.Name
            Case "LatinBox"
                LatinBox.SelectedText = My.Computer.Clipboard.GetText
            Case "EnglishBox"
                EnglishBox.SelectedText = My.Computer.Clipboard.GetText
        End Select
    End Sub

    ''' <summary>
    ''' Shared by the Translate button and the mnuSaveOutput item. For input that is not a single
    ''' word, only a two-word result shows in OutBox: e.g. "arma virumque" gives LatinWordArray of
    ''' length 3, so entry 1 is rendered with entry 2 passed as its next word. Any other length
    ''' leaves OutBox as it was.
    ''' </summary>
    Sub runTranslate()

        ' The placeholder text means nothing has been typed yet, so translation is skipped.
        If (LatinBox.Text = "Type Latin Text Here") Then
            Exit Sub
        Else
            translateService.translate()

            ' A single word is looked up by its trimmed text with no neighbouring words.
            If isSingleWord(LatinBox.Text) Then
                setOutboxText(LatinBox.Text.Trim, "", "")
            Else
                If LatinWordArray Is Nothing Then
                    Exit Sub
                End If
                If (LatinWordArray.Length - 1 = 2) Then
                    setOutboxText(LatinWordArray(1).LatinWord, LatinWordArray(2).LatinWord, "")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores saved bounds when SaveWindowPositions is set, otherwise uses a default 800x600
    ''' window, shrinking either to fit the working area of the screen the form currently sits on.
    ''' IIf evaluates both arms and returns Object, converted back to Integer on assignment.
    ''' </summary>
    Sub PositionTheMainWindow()
        Const MIN_HEIGHT = 600
        Const MIN_WIDTH = 800
        Dim w As Integer 'width
        Dim h As Integer 'height

        ' Chosen from the form's current location, before it is moved, so the limits below come
        ' from that screen.
        Dim scrn As Screen = Screen.FromPoint(Me.Location)

        With Me
            If My.Settings.SaveWindowPositions Then
                ' A saved top or left edge at or beyond the working area's far edge falls back to
                ' 10 pixels, so the window does not open off-screen.
                h = IIf(My.Settings.WindowTop < scrn.WorkingArea.Bottom,
                        My.Settings.WindowTop,
                        10)
                w = IIf(My.Settings.WindowLeft < scrn.WorkingArea.Right,
                        My.Settings.WindowLeft,
                        10)
                .Location = New Point(w, h)
                ' Oversized saved heights or widths are cut to the working area less 20: a saved
                ' height of 1200 on a 1040-high working area gives 1020.
                .Height = IIf(My.Settings.WindowHeight < scrn.WorkingArea.Height, _
                              My.Settings.WindowHeight, _
                              scrn.WorkingArea.Height - 20)
                .Width = IIf(My.Settings.WindowWidth < scrn.WorkingArea.Width, _
                             My.Settings.WindowWidth, _
                             scrn.WorkingArea.Width - 20)
                ' Maximized is applied after the normal bounds are set, so those bounds become the
                ' restore size.
                If My.Settings.Maximized Then
                    .WindowState = FormWindowState.Maximized
                End If
            Else
                'use screen
                h = IIf(10 < scrn.WorkingArea.Bottom,
                        10,
                        10)
                w = IIf(10 < scrn.WorkingArea.Right,
                        10,
                        10)
                .Location = New Point(w, h)

                ' 600 high unless the working area is 600 or less; a 560-high working area gives
                ' 540.
                .Height = IIf(MIN_HEIGHT < scrn.WorkingArea.Height, _
                              MIN_HEIGHT, _
                              scrn.WorkingArea.Height - 20)
                .Width = IIf(MIN_WIDTH < scrn.WorkingArea.Width, _
                             MIN_WIDTH, _
                             scrn.WorkingArea.Width - 20)
            End If
        End With
    End Sub

    ''' <summary>
    ''' DoEvents lets the label repaint while a long loop, such as the grid load, keeps the UI
    ''' thread busy.
    ''' </summary>
    Public Sub QLSetStatusBar(ByRef Intext As String)
        StatusBarLabel.Text = Intext
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' DoEvents first processes waiting clicks, so a press of StopButton1, which sets
    ''' GlobalCancelPressed, is seen by the loop polling this function.
    ''' </summary>
    Public Function QLCancelPressed() As Boolean
        Application.DoEvents()
        QLCancelPressed = GlobalCancelPressed
    End Function

    'UPGRADE_WARNING: Event LatinBox.MouseMove may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub LatinBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LatinBox.MouseMove
        ' Shift held down freezes OutBox on the last word, letting the pointer leave the Latin box
        ' without the grammar changing.
        Dim cursor As rtbMouseInfo

        Try

            LineCol.Text = "LineCol:"

            ' The help popup belongs to OutBox, so moving over the Latin box hides it.
            If frmHelpForm.Visible Then
                outBoxContextHelpBean.debugIt("over Latinbox - hiding")
                frmHelpForm.Hide()
            End If

            If My.Computer.Keyboard.ShiftKeyDown Then
                Return
            End If

            If LatinBox.Text = "Type Latin Text Here" Then
                If StatusBarLabel.Text <> "Enter Latin text here" Then
                    StatusBarLabel.Text = "Enter Latin text here"
                End If
                Return
            End If

            ' cursor.txt is read as the word under the pointer, with nextWord and previousWord
            ' passed on as context for ShowGrammarW.
            cursor = New rtbMouseInfo(LatinBox)

            ' The status label is set to the word under the pointer, or to the Shift hint naming it,
            ' so comparing against both skips a re-parse while the pointer stays on the same word.
            Dim shiftHint As String = "Hold down [Shift] key and move cursor out of Latin Box to keep looking at " & cursor.txt
            If cursor.txt <> "" And StatusBarLabel.Text <> cursor.txt And StatusBarLabel.Text <> shiftHint Then

                ' OutBox is empty after this only if setOutboxText left it empty, and then the
                ' status just names the word.
                setOutboxText(cursor.txt, cursor.nextWord, cursor.previousWord)

                If OutBox.Text <> "" Then
                    StatusBarLabel.Text = shiftHint
                Else
                    StatusBarLabel.Text = cursor.txt
                End If
                Return
            End If

            ' Reached when there is no word under the pointer, or the status already shows this
            ' word or its hint; only the first case changes the status.
            If LatinBox.Text = "" Or cursor.txt = "" Then
                If StatusBarLabel.Text <> "Enter Latin text here" Then
                    StatusBarLabel.Text = "Enter Latin text here"
                End If
                Return
            End If

        Catch ex As Exception
            ErrorHandler("frmMain.LatinBox_MouseMove", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the parse of txt into OutBox and rebuilds OutBoxArray to match it, so line numbers
    ''' used by the mouse handlers and Timer1_Tick refer to the new text. A word missing from the
    ''' dictionary and a word stored with Nothing give two different bracketed messages.
    ''' </summary>
    Private Sub setOutboxText(txt As String, ByVal nextWord As String, previousWord As String)

        Dim s As String = ""
        Dim results() As PARSE_RECORD = Nothing

        ' Reset before the lookup, so when there are no results the array is empty rather than
        ' describing the previous word's lines.
        OutBoxArray = New List(Of bas_40_ShowGrammar.OBType)
        If Not LatinWordParseResultsDictionary.ContainsKey(txt) Then
            s = "[No results for " & txt & "]"
        Else
            results = LatinWordParseResultsDictionary(txt)

            If Not results Is Nothing Then
                ' ShowGrammarW builds both the display text and the per-line OBArray that is read
                ' back on the next line, so the two stay in the same order.
                s = bas40ShowGrammarService.ShowGrammarW(results, txt, nextWord, previousWord)
                'get the values back from the called function
                OutBoxArray = bas40ShowGrammarService.OBArray.OBArray
            Else
                s = "[No results found for " & txt & "]"
            End If
        End If

        ' OutBox is rewritten only when the text changes or the box is empty, which avoids
        ' redrawing and losing the scroll position on every mouse move over the same word. An
        ' empty s never replaces existing text.
        If (OutBox.Text <> s Or OutBox.Text = "") And s <> "" Then
            OutBox.Text = ""
            OutBox.SelectionStart = 1
            OutBox.SelectionLength = 1
            ' Setting the colour on the selection before inserting makes the new text black
            ' whatever formatting the box held before.
            OutBox.SelectionColor = Color.Black
            OutBox.SelectedText = s
            OutBox.SelectionStart = 1
        End If
    End Sub

    ''' <summary>
    ''' Selecting the whole placeholder on entry lets the first keystroke replace it; Len of the
    ''' placeholder is 20 characters.
    ''' </summary>
    Private Sub LatinBox_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LatinBox.Enter
        Try
            If (frmHelpForm.Visible) Then
                outBoxContextHelpBean.debugIt("over Latinbox - hiding")
                frmHelpForm.Hide()
            End If

            If LatinBox.Text = "Type Latin Text Here" Then
                LatinBox.Text = "Type Latin Text Here"
                LatinBox.SelectionStart = 0
                LatinBox.SelectionLength = Len("Type Latin Text Here")
            End If
        Catch ex As Exception
            ErrorHandler("frmMain.LatinBox_Enter", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the Latin box with the mouse hides the help popup, as the move handler does.
    ''' </summary>
    Private Sub LatinBox_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatinBox.MouseEnter
        Try
            If (frmHelpForm.Visible) Then
                outBoxContextHelpBean.debugIt("over Latinbox - hiding")
                frmHelpForm.Hide()
            End If

        Catch ex As Exception
            ErrorHandler("frmMain.LatinBox_MouseEnter", ex)
        End Try
    End Sub

    'UPGRADE_WARNING: Event EnglishBox.MouseMove may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub EnglishBox_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles EnglishBox.MouseMove
        ' Status text for the English box depends on the UnknownsOnly setting, and the label is
        ' written only when it differs.
        Dim DisplayString As String

        Try
            LineCol.Text = "LineCol:"

            DisplayString = "Edit your translation here"
            If My.Settings.UnknownsOnly Then
                DisplayString = "These words were not found in the dictionary"
            End If
            If StatusBarLabel.Text <> DisplayString Then StatusBarLabel.Text = DisplayString
        Catch ex As Exception
            ErrorHandler("frmMain.EnglishBox_MouseMove", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the status line while over the Translate button.
    ''' </summary>
    Private Sub TranslateButton1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TranslateButton1.MouseMove
        Try
            LineCol.Text = "LineCol:"

            If StatusBarLabel.Text <> "" Then StatusBarLabel.Text = ""
        Catch ex As Exception
            ErrorHandler("frmMain.TranslateButton_MouseMove", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the saved splitter distances only when window positions are saved, and only when
    ''' each fits: the saved value must be above 0 and below the client width (or height) less
    ''' Panel2MinSize. With a client width of 800, a saved 780 is not below 775 and is skipped,
    ''' while 500 is applied. Called from frmMain_Shown, after Load has sized the window.
    ''' </summary>
    Private Sub SetSplitterPositions()
        Const methodName As String = "frmMain.setSplitterPositions"
        Try
            If Not My.Settings.SaveWindowPositions Then Exit Sub
            DebugDump(methodName, "SaveWindowPositions = true")

            DebugDump(methodName, "Before - My.Settings.VerticalSplitterPosition=" & My.Settings.VerticalSplitterPosition)
            DebugDump(methodName, "Before - My.Settings.HorizontalSplitterPosition=" & My.Settings.HorizontalSplitterPosition)

            DebugDump(methodName, "Before - frmMain.SplitContainerVertical.SplitterDistance=" & SplitContainerVertical.SplitterDistance)
            DebugDump(methodName, "Before - frmMain.SplitContainerHorizontal.SplitterDistance=" & SplitContainerHorizontal.SplitterDistance)
            DebugDump(methodName, "Before - frmMain.ClientSize.Width=" & ClientSize.Width)
            DebugDump(methodName, "Before - frmMain.ClientSize.Height=" & ClientSize.Height)

            ' Minimum panel sizes are set before the distance so the range check below uses the
            ' same 25-pixel limit as the container.
            SplitContainerVertical.Panel1MinSize = 25
            SplitContainerVertical.Panel2MinSize = 25

            ' The check uses the form's ClientSize, not the container's own size; a distance the
            ' container still rejects throws and reaches ErrorHandler.
            If My.Settings.VerticalSplitterPosition > 0 AndAlso My.Settings.VerticalSplitterPosition < ClientSize.Width - SplitContainerVertical.Panel2MinSize Then
                SplitContainerVertical.SplitterDistance = My.Settings.VerticalSplitterPosition
            Else
                DebugDump(methodName, "Vertical.SplitterDistance not applied because position greater than width = " & ClientSize.Width & " - Panel2MinSize = " & SplitContainerVertical.Panel2MinSize)
            End If

            SplitContainerHorizontal.Panel1MinSize = 25
            SplitContainerHorizontal.Panel2MinSize = 25

            If My.Settings.HorizontalSplitterPosition > 0 AndAlso My.Settings.HorizontalSplitterPosition < ClientSize.Height - SplitContainerHorizontal.Panel2MinSize Then
                SplitContainerHorizontal.SplitterDistance = My.Settings.HorizontalSplitterPosition
            Else
                DebugDump(methodName, "Horizontal.SplitterDistance not applied because position greater than Height = " & ClientSize.Height & " - Panel2MinSize = " & SplitContainerHorizontal.Panel2MinSize)
            End If

            DebugDump(methodName, "After  - frmMain.SplitContainerVertical.SplitterDistance=" & SplitContainerVertical.SplitterDistance)
            DebugDump(methodName, "After  - frmMain.SplitContainerHorizontal.SplitterDistance=" & SplitContainerHorizontal.SplitterDistance)
        Catch ex As Exception
            ErrorHandler("frmMain.setSplitterPositionsCorrupt saved positions: ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Setting GlobalCancelPressed and pumping messages lets any loop polling QLCancelPressed stop
    ''' before settings are saved. Environment.Exit then ends the process whether or not a message
    ''' loop was running.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Application.Exit below raises FormClosing again; that second call has nothing to do.
            Static closing As Boolean
            If closing Then Exit Sub
            closing = True
            DebugDump("frmMain_FormClosing", "Closing starting")
            GlobalCancelPressed = True
            Application.DoEvents()
            basSettings.SaveMySettings()
            If Application.MessageLoop Then
                Application.Exit()
            End If
            DebugDump("frmMain_FormClosing", "Environment exit")
            Environment.Exit(0)
        Catch ex As Exception
            ErrorHandler("frmMain_FormClosing", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Startup order: fonts, window bounds, colours, menu visibility, English pane, syntax-note
    ''' flag, then the initial Latin text. Splitter positions wait until Shown.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If My.Settings.SaveFonts Then 'restore previous state
                LatinBox.Font = My.Settings.LatinBoxFont
                OutBox.Font = My.Settings.OutBoxFont
                EnglishBox.Font = My.Settings.EnglishBoxFont
            End If

            PositionTheMainWindow()
            ' Mono keeps the top tool strip panel one row high, which hides the toolbar's row.
            ToolStripContainer1.TopToolStripPanel.MinimumSize = New Size(0, ToolStrip1.Height + MainMenu1.Height)

            If My.Settings.TintedWindows Then
                ' RGB packs the colour in OLE order, which ColorTranslator.FromOle reads back as a
                ' light cyan tint.
                LatinBox.BackColor = ColorTranslator.FromOle(RGB(239, 255, 255))
            Else
                LatinBox.BackColor = Color.White
            End If

            ' Both editor menu items start hidden and are shown only when the machine check
            ' returns True.
            IntellisenseEditorToolStripMenuItem.Visible = False
            MeanBaseEditorToolStripMenuItem.Visible = False
            If isThisRogersDevMachine() Then
                IntellisenseEditorToolStripMenuItem.Visible = True
                MeanBaseEditorToolStripMenuItem.Visible = True
            End If

            ' Collapsing Panel2 of the vertical splitter hides its second pane.
            If Not My.Settings.ShowEnglishBox Then
                SplitContainerVertical.Panel2Collapsed = True
            End If

            ' GlobalAddSyntaxNotes mirrors the SyntaxNoteDisplayOn setting.
            GlobalAddSyntaxNotes = False
            If My.Settings.SyntaxNoteDisplayOn Then
                GlobalAddSyntaxNotes = True
            End If

            ' With ShowPhrase on, the placeholder is shown fully selected, the same way
            ' LatinBox_Enter leaves it.
            If My.Settings.ShowPhrase = False Then
                LatinBox.Text = ""
            Else
                LatinBox.Text = "Type Latin Text Here"
                LatinBox.SelectionStart = 0
                LatinBox.SelectionLength = Len("Type Latin Text Here")
            End If
        Catch ex As Exception
            ErrorHandler("frmMain_Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splitter positions are restored here rather than in Load so they are checked against the
    ''' client size of the shown window; the dumps record the distances before and after.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Const methodName As String = "frmMain_Shown"
        DebugDump(methodName, "Shown - frmMain.SplitContainerVertical.SplitterDistance=" & SplitContainerVertical.SplitterDistance)
        DebugDump(methodName, "Shown - frmMain.SplitContainerHorizontal.SplitterDistance=" & SplitContainerHorizontal.SplitterDistance)
        SetSplitterPositions()
        DebugDump(methodName, "Shown After  - frmMain.SplitContainerVertical.SplitterDistance=" & SplitContainerVertical.SplitterDistance)
        DebugDump(methodName, "Shown After  - frmMain.SplitContainerHorizontal.SplitterDistance=" & SplitContainerHorizontal.SplitterDistance)
    End Sub

    'UPGRADE_WARNING: Event frmMain.MouseMove may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmMain_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Moving over the form's background or the Close button resets both status labels.
        StatusBarLabel.Text = "Info:"
        LineCol.Text = "LineCol:"
    End Sub
    Private Sub CloseButton_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles CloseButton1.MouseMove
        StatusBarLabel.Text = "Info:"
        LineCol.Text = "LineCol:"
    End Sub

    ''' <summary>
    ''' Right-click on a grammar line: shows the context menu with a line description and preloads
    ''' frmMeanBaseEditorDlg for that line's meaning entry. It runs only when OutBox has text,
    ''' OutBoxArray has entries and the machine check passes.
    ''' </summary>
    Private Sub OutBox_MouseDown1(sender As Object, e As MouseEventArgs) Handles OutBox.MouseDown
        Try
            Const methodName As String = "frmMain.OutBox_MouseDown1 (Right click)"
            Dim strLineCode As String
            Dim itemn As Integer
            Dim currentCursorPosition As rtbMouseInfo
            Dim lineMessage As String

            If e.Button <> MouseButtons.Right Then Exit Sub
            If (Trim(OutBox.Text) = "") Then Exit Sub

            If OutBoxArray.Count <= 0 Then
                DebugDump(methodName, "OutboxArray is empty")
                Exit Sub
            End If

            If Not isThisRogersDevMachine() Then
                Exit Sub
            End If
            outBoxContextHelpBean.debugIt("right mousedown - hiding")
            frmHelpForm.Hide()

            currentCursorPosition = New rtbMouseInfo(OutBox)

            ' Exits when isOddConditions reports true for the array's count, before any
            ' OutBoxArray lookup by lineNo.
            If currentCursorPosition.isOddConditions(OutBoxArray.Count) Then
                Exit Sub
            End If

            ' The menu is shown first; its InfoBox item text is filled in just after.
            OutBoxContextMenuStrip.Show(sender, e.Location)

            lineMessage = "Right-clicked on " & OutBoxArray(currentCursorPosition.lineNo).lineText & " code=" & OutBoxArray(currentCursorPosition.lineNo).code & " MNPC=" & OutBoxArray(currentCursorPosition.lineNo).sameMnpcGroupFK.MNPC

            ' Lines with code 2 or 4 get no getInfoMessage text appended; the other codes do.
            If Not ((OutBoxArray(currentCursorPosition.lineNo).code = 2) Or (OutBoxArray(currentCursorPosition.lineNo).code = 4)) Then
                lineMessage &= " " & outboxWhatTypeService.getInfoMessage(currentCursorPosition.lineCol, OutBoxArray(currentCursorPosition.lineNo).lineText, currentCursorPosition.txt)
            End If

            OutBoxContextMenuStrip.Items("InfoBox").Text = lineMessage
            ' The MNPC box holds the DE_LIST index, one less than the group's MNPC: MNPC 12 loads
            ' DE_LIST(11) and writes "11", which EditMeanBaseToolStripMenuItem_Click later
            ' converts back to index 11.
            itemn = OutBoxArray(currentCursorPosition.lineNo).sameMnpcGroupFK.MNPC - 1 '(why that 1?)
            frmMeanBaseEditorDlg.MNPC.Text = CStr(itemn)
            'global - use within edit mean base
            frmMeanBaseEditorDlg.NextWord.Text = ""
            frmMeanBaseEditorDlg.PreviousWord.Text = ""
            frmMeanBaseEditorDlg.sameMNPCGroup = OutBoxArray(currentCursorPosition.lineNo).sameMnpcGroupFK
            ' Reads the first grammar record of the group; an empty list throws and ends in
            ' ErrorHandler.
            strLineCode = OutBoxArray(currentCursorPosition.lineNo).sameMnpcGroupFK.getGrammarDataList()(0).PR.D_K

            ' Only entries whose first grammar record has D_K "GEN" load their fields. For any
            ' other entry the form box shows the refusal text and the MNPC box is emptied, so OK
            ' in the dialog writes nothing.
            If strLineCode = "GEN" Then
                'only allow generated meanings to be editted
                frmMeanBaseEditorDlg.FormBox.Text = DE_LIST(itemn).Form
                frmMeanBaseEditorDlg.MeaningBox.Text = DE_LIST(itemn).Mean
                frmMeanBaseEditorDlg.MeanBaseBox.Text = DE_LIST(itemn).MeanBase
                frmMeanBaseEditorDlg.NotesBox.Text = DE_LIST(itemn).Notes
            Else
                frmMeanBaseEditorDlg.FormBox.Text = "Editing this entry is not allowed."
                frmMeanBaseEditorDlg.MNPC.Text = ""
                Exit Sub
            End If

        Catch ex As Exception
            ErrorHandler("frmMain.OutBox_MouseDown1 (Right click)", ex)
        End Try
    End Sub

    'UPGRADE_WARNING: Event OutBox.MouseMove may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub OutBox_MouseMove1(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles OutBox.MouseMove
        ' Sets status text from the kind of OutBox line under the pointer, taken from
        ' OutBoxArray's code for that line. Codes 1 and 4 can start the help popup through
        ' OutBox_MouseMove_Delegate, and code 9 can only hide it.
        Dim cursor As rtbMouseInfo
        Dim indexOfSemicolon As Integer

        Try
            cursor = New rtbMouseInfo(OutBox)

            ' When isOddConditions reports true, no OutBoxArray lookup is made; the status prompt
            ' is shown only if OutBox or the word under the pointer is empty.
            If cursor.isOddConditions(OutBoxArray.Count) Then
                If OutBox.Text = "" Or cursor.txt = "" Then
                    If StatusBarLabel.Text <> "Place mouse over a word in Grammar Box to see grammatical data: click on grammar box for pop-up help." Then
                        StatusBarLabel.Text = "Place mouse over a word in Grammar Box to see grammatical data: click on grammar box for pop-up help."
                    End If
                End If
                Exit Sub
            End If

            LineCol.Text = "Ln: " & CStr(cursor.LineNo) & " Col: " & CStr(cursor.lineCol)

            outBoxContextHelpBean.debugIt(LineCol.Text)

            Select Case OutBoxArray.Item(cursor.lineNo).code
                Case 0
                    'blank
                    StatusBarLabel.Text = "Messages"
                Case 1
                    ' The else arm runs when no word is under the pointer or the status already
                    ' equals that word; only that arm feeds the popup logic.
                    If cursor.txt <> "" And _
                    StatusBarLabel.Text <> cursor.txt Then
                        StatusBarLabel.Text = outboxWhatTypeService.getInfoMessage(cursor.lineCol, OutBoxArray(cursor.lineNo).lineText, cursor.txt)
                    Else
                        StatusBarLabel.Text = "Parsing information"
                        OutBox_MouseMove_Delegate(MouseIsOverControl(OutBox), Control.MousePosition, frmHelpForm.Location, frmHelpForm.Visible, OutBox.Font.Height, frmHelpForm.Width, frmHelpForm.Height, cursor.lineNo)
                    End If
                Case 2
                    'code
                    indexOfSemicolon = CInt(OutBoxArray.Item(cursor.lineNo).lineText.IndexOf(";"))
                    If indexOfSemicolon <> -1 AndAlso cursor.lineCol >= indexOfSemicolon Then
                        'after semicolon
                        StatusBarLabel.Text = "Part, declension/conjugation, etc"
                    Else
                        'before semicolon
                        StatusBarLabel.Text = "This is the grammatical form"
                    End If
                Case 3
                    'meaning
                    StatusBarLabel.Text = "This line is the meaning or meanings. (pl.) indicates a plural form with a singular meaning."
                Case 4
                    'syntax
                    StatusBarLabel.Text = "Syntactical information"
                    OutBox_MouseMove_Delegate(MouseIsOverControl(OutBox), Control.MousePosition, frmHelpForm.Location, frmHelpForm.Visible, OutBox.Font.Height, frmHelpForm.Width, frmHelpForm.Height, cursor.lineNo)
                ' Code 9 hides the popup only when doWeHideTheHelpForm agrees, measured against
                ' the last recorded position in globalOldXY.
                Case 9
                    outBoxContextHelpBean.debugIt("on blank line below text")
                    'on blank line below text
                    If outBoxContextHelpBean.doWeHideTheHelpForm(Control.MousePosition, frmHelpForm.Location, Me.FontHeight, frmHelpForm.Width, frmHelpForm.Height, globalOldXY) Then
                        outBoxContextHelpBean.debugIt("doWeHide on blank line below text = true - hiding")
                        frmHelpForm.Hide()
                    End If

            End Select

        Catch ex As Exception
            ErrorHandler("frmMain.outbox_MouseMove", ex)
        End Try

    End Sub

    'reset the timer when we go into outbox just in case we had been away a long time
    Private Sub OutBox_MouseEnter(sender As Object, e As EventArgs) Handles OutBox.MouseEnter
        'move form out of way if it is sitting over top of outboxctrl

        Timer1.Stop()
        outBoxContextHelpBean.debugIt(" Form1.OutBox: mouseenter")

        Dim Mouse, HelpLeft As Point
        Mouse = MousePosition 'screen coordinates
        HelpLeft = frmHelpForm.Location

        outBoxContextHelpBean.debugIt("mouse X=" & CStr(Mouse.X))
        outBoxContextHelpBean.debugIt("mouse Y=" & CStr(Mouse.Y))
        outBoxContextHelpBean.debugIt("helpform X=" & CStr(HelpLeft.X))
        outBoxContextHelpBean.debugIt("helpform Y=" & CStr(HelpLeft.Y))

        ' OutBox_MouseEnterHideHelp receives the pointer and popup bounds in screen coordinates.
        If outBoxContextHelpBean.OutBox_MouseEnterHideHelp(Mouse.X, Mouse.Y, HelpLeft.X, HelpLeft.Y, frmHelpForm.Width, frmHelpForm.Height) Then
            frmHelpForm.Hide()
            outBoxContextHelpBean.debugIt(" mouseenter=>HelpForm.HIDE")
        End If
        outBoxContextHelpBean.debugIt(" mouseenter=>ignore")
    End Sub

    ''' <summary>
    ''' MousePosition is in screen coordinates, so it is converted to the control's client
    ''' coordinates before testing against its client rectangle.
    ''' </summary>
    Public Function MouseIsOverControl(ByVal c As Control) As Boolean
        Return c.ClientRectangle.Contains(c.PointToClient(MousePosition))
    End Function

    ''' <summary>
    ''' Popup state step for a hover over a help-bearing line. Off OutBox, or with the popup hidden
    ''' and another window in front, the popup is hidden. With the popup shown, it may be hidden and
    ''' the position is recorded. Otherwise the position and line are stored for Timer1_Tick and the
    ''' timer is started unless already running, so its interval counts from the first move, not the
    ''' latest.
    ''' </summary>
    Private Sub OutBox_MouseMove_Delegate(isMouseOverOutBox As Boolean, mousePos As Point, helpFormLocationPos As Point, isHelpFormVisible As Boolean, fontHeight As Integer, helpFormWidth As Integer, helpformHeight As Integer, outboxLineNumber As Integer)

        Dim windowhandle As IntPtr

        If Not isMouseOverOutBox Then
            'mouse not over outbox, so can't see help anyway, so just hide
            outBoxContextHelpBean.debugIt("cursor not over textbox - hiding")
            frmHelpForm.Hide()
            StatusBarLabel.Text = "Not hovering over grammatical details."
            Exit Sub
        End If
        windowhandle = GetForegroundWindow()

        ''we checked for the parent control (Form1) for capture pixel color and location, but what if a different application window is on top?
        If Not isHelpFormVisible And Not isQuickLatinTheTopmostApp() Then
            outBoxContextHelpBean.debugIt("Not top window - hiding")
            frmHelpForm.Hide()
            StatusBarLabel.Text = "This application is not the active, topmost app."
            Exit Sub
        End If

        If isHelpFormVisible Then
            If outBoxContextHelpBean.doWeHideTheHelpForm(mousePos, helpFormLocationPos, fontHeight, helpFormWidth, helpformHeight, globalOldXY) Then
                outBoxContextHelpBean.debugIt("doWeHide - hiding")
                frmHelpForm.Hide()
            End If
            ' Recorded after the hide test, so the next call compares against this position.
            globalOldXY = mousePos

            'timer is already on. give up if mouse is moved again
            'timer is reset by going outside of outbox textbox e.g. in form1.lostfocus
        Else

            globalOldXY = mousePos
            globalOutboxLineNumber = outboxLineNumber
            If Timer1.Enabled = False Then
                Timer1.Start()
                outBoxContextHelpBean.debugIt(" Form1 timer started")
            End If
        End If

    End Sub

    ''' <summary>
    ''' True only when the foreground window is this form itself; any other foreground window,
    ''' including another form of this program such as frmHelpForm or a dialog, gives False. An
    ''' exception is logged and the function then returns the Boolean default, False.
    ''' </summary>
    Private Function isQuickLatinTheTopmostApp() As Boolean
        Dim methodName As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim topProcessHandle As IntPtr

        Try
            '1. get the current top window
            topProcessHandle = GetForegroundWindow()
            '2. compare handle to current process
            '2a. if null, return false
            If topProcessHandle.Equals(IntPtr.Zero) Then
                Return False
            End If

            '2b. if not current process, return false
            If Me.Handle <> topProcessHandle Then
                Return False
            End If

            Return True
        Catch iE As Exception
            DebugDump(methodName, iE.Message)
        End Try
    End Function

    ''' <summary>
    ''' One-shot tick: the timer is disabled first, so each start gives at most one popup attempt.
    ''' It shows help for the line stored in globalOutboxLineNumber only if OutBoxArray still has
    ''' that line, the line has a help key other than BAD_LINK, and focus is in this form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim methodName As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        'on reaching 1 sec, Timer has stopped, so see if the mouse pointer has moved. if not, show help

        Dim currentOutBoxItem As bas_40_ShowGrammar.OBType

        Try
            'its disabled until mouse moves in again
            Timer1.Enabled = False
            outBoxContextHelpBean.debugIt(" Form1 timer disabled")

            If (OutBoxArray Is Nothing) OrElse OutBoxArray.Count = 0 Then
                outBoxContextHelpBean.debugIt("Nothing in OutboxArray - exiting")
                Exit Sub
            End If

            currentOutBoxItem = New bas_40_ShowGrammar.OBType
            Try
                ' OutBoxArray may have been rebuilt since the line number was stored; an index out
                ' of range ends the tick quietly.
                currentOutBoxItem = OutBoxArray(globalOutboxLineNumber)
            Catch ex As Exception
                outBoxContextHelpBean.debugIt("Bad offset in OutboxArray " & CStr(globalOutboxLineNumber) & " - exiting. " & ex.Message)
                Exit Sub
            End Try

            If currentOutBoxItem Is Nothing OrElse currentOutBoxItem.helpKey = HelpKeyEnum.BAD_LINK Then
                outBoxContextHelpBean.debugIt("no help key defined")
                Exit Sub
            End If

            If Not isFocusedOnQuickLatin() Then
                outBoxContextHelpBean.debugIt("Window has lost focus")
                StatusBarLabel.Text = "Window has lost focus"
                Exit Sub
            End If

            outBoxContextHelpBean.debugIt("Calling showHelp")
            showHelp(currentOutBoxItem.helpKey, MouseIsOverControl(OutBox), frmHelpForm.Visible, OutBox.Font.Height)
            Exit Sub
        Catch iE As Exception
            ErrorHandler(methodName, iE)
        End Try
    End Sub

    ''' <summary>
    ''' Focused is true only for the control that itself holds focus, so the form and each of the
    ''' three boxes are checked one by one.
    ''' </summary>
    Public Function isFocusedOnQuickLatin() As Boolean
        If Me.Focused Then
            Return True
        End If
        If LatinBox.Focused Then
            Return True
        End If
        If EnglishBox.Focused Then
            Return True
        End If
        If OutBox.Focused Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Rechecks pointer and popup state, since either may have changed while the timer ran, and
    ''' places the popup at the current pointer position rather than the stored one. helpKey is set
    ''' before frmHelpForm.showHelp reads it.
    ''' </summary>
    Private Sub showHelp(helpKey As HelpKeyEnum, isMouseOverOutBox As Boolean, isHelpFormVisible As Boolean, fontHeight As Integer)
        outBoxContextHelpBean.debugIt(" Form1 =>SHOW")

        If Not isMouseOverOutBox Then
            Exit Sub 'don't show help if not over outbox
        End If

        If isHelpFormVisible Then
            'if already showing, don't show again!
            outBoxContextHelpBean.debugIt(" Form1 help form visible so don't show it again")
            Exit Sub
        End If

        Dim MousePos As Point = MousePosition
        setHelpScreenLocationAndSize(MousePos, fontHeight)
        frmHelpForm.helpKey = helpKey
        frmHelpForm.showHelp()
    End Sub

    ''' <summary>
    ''' Places the popup one font height below the pointer. Only when maximized is it pulled back
    ''' inside the working area: pointer Y 1000 with font 16 gives 1016; with a 200-high popup and a
    ''' 1040-high working area the offset is 176, so Y becomes 840 and X moves 5 right. Y never goes
    ''' below 0.
    ''' </summary>
    Private Sub setHelpScreenLocationAndSize(mousePos As Point, fontheight As Integer)
        ' For windowed mouse pointers, the ptCursorPos member of the CursorInfo structure retrieved by the GetCursorInfo() function is the location of the upper-left corner of the pointer image and should GENERALLY NOT be compensated for the fact that the arrow is 2 pixels into the image. If you need to specify the exact pixel that is at the end of a pointer or the center of a crosshair pointer, however, you must still make adjustments.
        Dim helpPos As Point = New Point(mousePos.X, mousePos.Y + fontheight)
        If Me.WindowState = FormWindowState.Maximized Then
            Dim offset As Integer = (helpPos.Y + frmHelpForm.Height) - My.Computer.Screen.WorkingArea.Size.Height
            If offset > 0 Then
                helpPos.X = helpPos.X + 5
                helpPos.Y = helpPos.Y - offset
                If helpPos.Y < 0 Then helpPos.Y = 0
            End If
        End If
        frmHelpForm.Location = helpPos
    End Sub



    ''' <summary>
    ''' Re-enables both translate controls whenever the main window is activated.
    ''' </summary>
    Private Sub frmMain_Activated(eventSender As Object, eventArgs As EventArgs) Handles Me.Activated
        Try
            TranslateButton1.Enabled = True
            mnuTranslate.Enabled = True
        Catch ex As Exception
            ErrorHandler("frmMain.Form_Activate", ex)
        End Try
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        Try
            frmAboutForm.ShowDialog()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuAbout_Click", ex)
        End Try
    End Sub
    Public Sub mnuClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClear.Click
        Try
            ClearBoxes()
            LatinBox.Focus()

        Catch ex As Exception
            ErrorHandler("frmMain.mnuClear_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' LatinBox is focused before pasting because PasteText chooses its target from the active
    ''' control's name, so the clipboard text lands in the emptied Latin box.
    ''' </summary>
    Public Sub mnuClrPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClrPaste.Click
        Try
            ClearBoxes()
            LatinBox.Focus()
            PasteText()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuClrPaste_Click", ex)
        End Try
    End Sub
    Public Sub mnuEng_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEng.Click
        Try
            ' Copies the English box's whole text; an empty box makes SetText throw, which
            ' ErrorHandler reports.
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(EnglishBox.Text)
        Catch ex As Exception
            ErrorHandler("frmMain.mnuEng_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The font is also applied after the dialog closes; on Cancel the dialog still holds the font
    ''' copied from the box, so nothing changes.
    ''' </summary>
    Public Sub mnuEnglishBoxFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnglishBoxFont.Click
        Try
            CommonDialog1Font.Font = EnglishBox.Font
            If CommonDialog1Font.ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Settings.EnglishBoxFont = CommonDialog1Font.Font
                EnglishBox.Font = CommonDialog1Font.Font
            End If
            EnglishBox.Font = CommonDialog1Font.Font
        Catch ex As Exception
            ErrorHandler("frmMain.mnuEnglishBoxFont_Click", ex)
        End Try
    End Sub
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuExit_Click", ex)
        End Try
    End Sub

    Public Sub mnuGeneral_Click(eventSender As Object, eventArgs As EventArgs) Handles mnuGeneral.Click
        Try
            frmOptions.Show()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuGeneral_Click", ex)
        End Try
    End Sub

    Public Sub mnuHelp_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuHelp.Click
        Try
            ' ql.chm is expected beside the executable; this opens its table of contents and
            ' mnuHelpIndex_Click opens its index.
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\ql.chm", HelpNavigator.TableOfContents, "")
        Catch ex As Exception
            ErrorHandler("frmMain.mnuHelp_Click", ex)
        End Try
    End Sub
    Public Sub mnuHelpIndex_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpIndex.Click
        Try
            Help.ShowHelp(Me, My.Application.Info.DirectoryPath & "\ql.chm", HelpNavigator.Index, "")
        Catch ex As Exception
            ErrorHandler("frmMain.mnuHelpIndex_Click", ex)
        End Try
    End Sub
    Public Sub mnuLatinBoxFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLatinBoxFont.Click
        Try
            CommonDialog1Font.Font = LatinBox.Font
            If CommonDialog1Font.ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Settings.LatinBoxFont = CommonDialog1Font.Font
                LatinBox.Font = CommonDialog1Font.Font
            End If
        Catch ex As Exception
            ErrorHandler("frmMain.mnuLatinBoxFont_Click", ex)
        End Try
    End Sub
    Public Sub mnuMiddleBoxFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMiddleBoxFont.Click
        Try
            CommonDialog1Font.Font = OutBox.Font
            If CommonDialog1Font.ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Settings.OutBoxFont = CommonDialog1Font.Font
                OutBox.Font = CommonDialog1Font.Font
            End If
        Catch ex As Exception
            ErrorHandler("frmMain.mnuMiddleBoxFont_Click", ex)
        End Try
    End Sub

    Private Sub mnuOrder_Click()
        Try
            MsgBox("Please restart the program and press 'Purchase'")
        Catch ex As Exception
            ErrorHandler("frmMain.mnuOrder_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' FilterIndex is 1-based, so 2 preselects the text-file filter. The chosen file loads as plain
    ''' text into LatinBox, replacing its content; Cancel jumps to close_.
    ''' </summary>
    Public Sub mnuOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpen.Click
        Try
            Dim txt As String
            CommonDialog1Open.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
            CommonDialog1Open.FilterIndex = 2
            If CommonDialog1Open.ShowDialog() = Windows.Forms.DialogResult.Cancel Then GoTo close_
            txt = Trim(CommonDialog1Open.FileName)
            If txt <> "" Then
                LatinBox.LoadFile(txt, RichTextBoxStreamType.PlainText)
            End If
close_:
        Catch ex As Exception
            ErrorHandler("frmMain.mnuOpen_Click", ex)
        End Try
    End Sub
    Public Sub mnuPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPaste.Click
        Try
            PasteText()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuPaste_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the English box, not the Latin box, as plain text; SaveToolStripMenuItem_Click saves
    ''' the Latin box.
    ''' </summary>
    Public Sub mnuSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveAs.Click
        Try
            Dim txt As String
            CommonDialog1Save.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
            CommonDialog1Save.FilterIndex = 2
            If CommonDialog1Save.ShowDialog() = Windows.Forms.DialogResult.Cancel Then GoTo close_
            txt = Trim(CommonDialog1Save.FileName)
            If txt <> "" Then
                EnglishBox.SaveFile(txt, RichTextBoxStreamType.PlainText)
            End If
close_:
        Catch ex As Exception
            ErrorHandler("frmMain.mnuSaveAs_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the morphology output through LatinWordWhitakerToFile to the chosen file.
    ''' </summary>
    Public Sub mnuSaveMorphology_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveMorphology.Click
        Dim txt As String = ""
        Try
            CommonDialog1Save.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
            CommonDialog1Save.FilterIndex = 2
            If CommonDialog1Save.ShowDialog() = Windows.Forms.DialogResult.Cancel Then GoTo close_
            txt = Trim(CommonDialog1Save.FileName)
            If txt <> "" Then
                LatinWordWhitakerToFile(txt)
            End If
close_:
        Catch ex As Exception
            ErrorHandler("frmMain.mnuSaveMorphology_Click", ex)
        End Try
    End Sub
    Public Sub mnuSaveOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveOutput.Click
        'start translation manually
        Try
            ' Takes the same path as the Translate button.
            runTranslate()
        Catch ex As Exception
            ErrorHandler("frmMain.mnuSaveOutput_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats runTranslate's steps inline rather than calling it, so the two must be kept in step.
    ''' </summary>
    Public Sub mnuTranslate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTranslate.Click
        Try
            If (LatinBox.Text = "Type Latin Text Here") Then
                Exit Sub
            Else
                translateService.translate()
                If isSingleWord(LatinBox.Text) Then
                    setOutboxText(LatinBox.Text.Trim, "", "")
                Else
                    If LatinWordArray Is Nothing Then
                        Exit Sub
                    End If
                    If (LatinWordArray.Length - 1 = 2) Then
                        setOutboxText(LatinWordArray(1).LatinWord, LatinWordArray(2).LatinWord, "")
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandler("frmMain.mnuTranslate_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' LogFlush runs first so buffered lines reach ql.log before Notepad opens it. The log is
    ''' looked for under LocalApplicationData\QuickLatin.
    ''' </summary>
    Private Sub ShowLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowLogToolStripMenuItem.Click
        Dim logFile As String
        Dim sApplicationDataPath As String
        Dim ex As Exception

        Try
            LogFlush()
            sApplicationDataPath = AddTrailingSlash(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)) & "QuickLatin\"

            logFile = sApplicationDataPath & "ql.log"
            Try
                If Not My.Computer.FileSystem.FileExists(logFile) Then
                    MsgBox("Unable to read log from " & logFile)
                    Exit Sub
                End If
                ' Quoted, so a path with spaces or backslashes reaches notepad as one argument.
                Process.Start("notepad.exe", """" & logFile & """")
            Catch ex
                MsgBox("Unable to read log from " & logFile & " " & ex.Message)
            End Try
        Catch
            LogMessage("frmMain.ShowLogToolStripMenuItem_Click:" & Err.Number & "-" & Err.Description)
        End Try
    End Sub


    ''' <summary>
    ''' Last pointer position recorded by OutBox_MouseMove_Delegate, compared by doWeHideTheHelpForm
    ''' to decide whether the popup should go.
    ''' </summary>
    Private globalOldXY As New Point

    'can't use item info since it is a subroutine call
    'but we can capture it in a global
    Private globalOutboxLineNumber As Integer = 0

    ''' <summary>
    ''' The dictionary files are loaded on demand before the editor opens, as the stem list and mean
    ''' base editor items also do.
    ''' </summary>
    Private Sub IntellisenseEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IntellisenseEditorToolStripMenuItem.Click
        Dim methodName As String = System.Reflection.MethodBase.GetCurrentMethod.Name

        Try
            If Not bas80InitAddonsUniquesService.isDictionaryFilesAllLoaded(INFLECTS_LIST, UNIQUES_LIST) Then
                bas80InitAddonsUniquesService.Initialise_Addons_Uniques()
            End If
            frmIntellisenseHelpEditor.Show()
        Catch ex As Exception
            ErrorHandler(methodName, ex)
        End Try

    End Sub

    Private Sub TranslateButton1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TranslateButton1.Click
        Try
            runTranslate()
        Catch ex As Exception
            ErrorHandler("frmMain.TranslateButton_Click", ex)
        End Try
    End Sub
    Private Sub CloseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseButton1.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorHandler("frmMain.Closebutton_Click", ex)
        End Try
    End Sub

    Public Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            Dim txt As String
            CommonDialog1Save.Filter = "All Files (*.*)|*.*|Text Files (*.txt)|*.txt"
            CommonDialog1Save.FilterIndex = 2
            If CommonDialog1Save.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            txt = Trim(CommonDialog1Save.FileName)
            If txt <> "" Then
                LatinBox.SaveFile(txt, RichTextBoxStreamType.PlainText)
            End If
        Catch ex As Exception
            ErrorHandler("frmMain.SaveToolStripMenuItem_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the flag; running loops stop when they next poll QLCancelPressed.
    ''' </summary>
    Private Sub StopButton1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StopButton1.Click
        GlobalCancelPressed = True
    End Sub

    ''' <summary>
    ''' Fills the stem list once, on first opening while the list box is empty; later openings reuse
    ''' it. DoEvents per item keeps the window responsive during a long fill.
    ''' </summary>
    Private Sub StemListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StemListToolStripMenuItem.Click
        Dim Current_Record As STEMLIST_RECORD
        Dim itemn As Integer

        Try
            If Not bas80InitAddonsUniquesService.isDictionaryFilesAllLoaded(INFLECTS_LIST, UNIQUES_LIST) Then
                bas80InitAddonsUniquesService.Initialise_Addons_Uniques()
            End If
            frmStemList.Show()

            If frmStemList.StemListBox.Items.Count = 0 Then
                frmStemList.StemListProgressBar.Visible = True
                frmStemList.StemListProgressBar.Minimum = 0
                frmStemList.StemListProgressBar.Value = 0
                ' Maximum is Count + 10 while the highest Value set is Count - 1, so the bar never
                ' exceeds its range.
                frmStemList.StemListProgressBar.Maximum = STEMLIST_LIST.Count + 10

                itemn = 0
                For Each Current_Record In STEMLIST_LIST
                    frmStemList.StemListBox.Items.Add(Current_Record.Stem_Raw)
                    frmStemList.StemListProgressBar.Value = itemn
                    itemn = itemn + 1
                    Application.DoEvents()
                Next
                frmStemList.StemListProgressBar.Value = 0
                frmStemList.StemListProgressBar.Visible = False
            End If

        Catch ex As ArgumentException
            frmStemList.StemListBox.Items.Clear()
        Catch otherException As Exception
            frmStemList.StemListBox.Items.Clear()
            ' Other errors are rethrown as SystemException carrying only the original message.
            Throw New SystemException(otherException.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every DE_LIST entry into the mean base editor's grid, one row per entry, and reports
    ''' the time taken in the status bar. Any exception is caught and ignored.
    ''' </summary>
    Private Sub MeanBaseEditorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MeanBaseEditorToolStripMenuItem.Click
        Dim stopwatch As Stopwatch
        Try
            If Not bas80InitAddonsUniquesService.isDictionaryFilesAllLoaded(INFLECTS_LIST, UNIQUES_LIST) Then
                bas80InitAddonsUniquesService.Initialise_Addons_Uniques()
            End If
            frmMeanBaseEditor.Show()
            Application.DoEvents()

            QLSetStatusBar("Loading meanings to grid... may be slow")
            Application.DoEvents()

            stopwatch = Stopwatch.StartNew()
            ' Rownum keeps the DE_LIST index as text. The list is refilled on each opening.
            myList.Clear()
            For i As Integer = 0 To DE_LIST.Count - 1
                Dim item = New MeanBaseEditorData
                item.Rownum = CStr(i)
                item.Form = DE_LIST(i).Form
                item.OneWordMeaning = DE_LIST(i).MeanBase
                item.Meaning = DE_LIST(i).Mean
                myList.Add(item)
            Next
            ' The new BindingList wraps myList and replaces the shared one, so the grid binds to
            ' this fresh copy.
            myBindingList = New BindingList(Of MeanBaseEditorData)(myList)

            frmMeanBaseEditor.BindingSource1.DataSource = myBindingList
            ' The fourth column, index 3, fills the remaining grid width.
            frmMeanBaseEditor.DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            Application.DoEvents()
            QLSetStatusBar("Loaded " & myList.Count & " Meanings to Grid in " & stopwatch.ElapsedMilliseconds & " ms")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the mean base dialog modally; it acts on the entry that the last right-click in OutBox
    ''' preloaded.
    ''' </summary>
    Private Sub EditMeanBaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditMeanBaseToolStripMenuItem.Click
        Dim methodName As String = System.Reflection.MethodBase.GetCurrentMethod.Name
        Dim dlgResult As DialogResult

        Try
            'quickhelp from menu item

            dlgResult = frmMeanBaseEditorDlg.ShowDialog()
            ' On OK, the trimmed boxes go back into DE_LIST at the index left in the MNPC box, and
            ' SaveDictionary writes them out. The grammar box is then re-rendered for the same
            ' word so the new one-word meaning shows. An empty MNPC box (a refused entry) writes
            ' nothing.
            If dlgResult = Windows.Forms.DialogResult.OK AndAlso frmMeanBaseEditorDlg.MNPC.Text <> "" Then
                'save it back to live format
                DE_LIST(CInt(frmMeanBaseEditorDlg.MNPC.Text)).MeanBase = (frmMeanBaseEditorDlg.MeanBaseBox.Text).Trim
                DE_LIST(CInt(frmMeanBaseEditorDlg.MNPC.Text)).Mean = (frmMeanBaseEditorDlg.MeaningBox.Text).Trim
                DE_LIST(CInt(frmMeanBaseEditorDlg.MNPC.Text)).Notes = (frmMeanBaseEditorDlg.NotesBox.Text).Trim

                SaveDictionary()

                'redo mean base just selected
                If frmMeanBaseEditorDlg.sameMNPCGroup IsNot Nothing Then
                    ' The group's one-word meaning is changed in memory before the re-render, so
                    ' OutBox shows the new text without a new lookup.
                    frmMeanBaseEditorDlg.sameMNPCGroup.changeMeanBase(frmMeanBaseEditorDlg.MeanBaseBox.Text)

                    'we know grammar part is in position 0
                    setOutboxText(frmMeanBaseEditorDlg.sameMNPCGroup.getGrammarDataList()(0).PR.LatinWord, frmMeanBaseEditorDlg.NextWord.Text, frmMeanBaseEditorDlg.PreviousWord.Text)
                End If

            End If

        Catch ex As Exception
            ErrorHandler(methodName, ex)
        End Try

    End Sub

End Class
