''' <summary>
''' Exercises the main menu's tools and dialogs: the stem list, the meaning-base editor, the help
''' editor, About, saving grammar, the log, the help file, and editing a one-word meaning. Private
''' click handlers are reached through Gui.Invoke, and modal dialogs are answered by setting
''' Gui.DuringWork before the click. Tests that write data run inside OnDevMachineWithDataCopy. It
''' points the shared file path and drataraHomeDir at temporary folders and reloads from the shipped
''' folder in Finally, so written files land in the copy.
''' </summary>
Public Class MenuTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    ''' <summary>Runs a job that writes data files against a copy of the data folder, on a dev machine.</summary>
    Private Sub OnDevMachineWithDataCopy(job As Action(Of String))
        ' The shipped path is read before any change so Finally can put it back.
        Dim shipped As String = SpringFilePathConfig.getLocationOfFiles()
        ' The trailing backslash is needed because callers append file names straight onto the
        ' folder; CopyDirectory with overwrite True reuses the same temp folder across runs.
        Dim copy As String = IO.Path.Combine(IO.Path.GetTempPath(), "ql-dit-copy") & "\"
        My.Computer.FileSystem.CopyDirectory(shipped, copy, True)
        Dim home As String = drataraHomeDir
        ' drataraHomeDir is a global; it is swapped for a temporary folder that gets a help
        ' subfolder, and it is restored in Finally.
        drataraHomeDir = IO.Path.Combine(IO.Path.GetTempPath(), "ql-dev-home")
        IO.Directory.CreateDirectory(drataraHomeDir & "/help")
        Dim loader As New bas_80_InitAddonsUniques(SpringFilePathConfig)
        Try
            SpringFilePathConfig.setLocationOfFiles(copy)
            ' Loading from the copy before the job means the job edits and rereads the same files.
            loader.Initialise_Addons_Uniques()
            job(copy)
        Finally
            drataraHomeDir = home
            SpringFilePathConfig.setLocationOfFiles(shipped)
            loader.Initialise_Addons_Uniques()
        End Try
    End Sub

    <Fact>
    Public Sub StemListListsEveryStem()
        Gui.Run(Sub()
                    Gui.Forms.frmMain.StemListToolStripMenuItem.PerformClick()
                    ' The list must hold one item for each entry of STEMLIST_LIST, including a
                    ' known stem.
                    Assert.Equal(STEMLIST_LIST.Count, Gui.Forms.frmStemList.StemListBox.Items.Count)
                    Assert.Contains("puell", Gui.Forms.frmStemList.StemListBox.Items.Cast(Of String))
                    Gui.Forms.frmStemList.Hide()
                End Sub)
    End Sub

    <Fact>
    Public Sub MeanBaseEditorHasARowPerEntry()
        Gui.Run(Sub()
                    Gui.Invoke(Gui.Forms.frmMain, "MeanBaseEditorToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                    Dim grid = Gui.Forms.frmMeanBaseEditor.DataGridView1
                    ' The grid's blank new-row line is subtracted when adding rows is allowed, so
                    ' the count compares with DE_LIST alone.
                    Assert.Equal(DE_LIST.Count, grid.Rows.Count - If(grid.AllowUserToAddRows, 1, 0))
                    Assert.Equal("girl", grid.Rows(1).Cells("OneWordMeaning").Value)
                    Assert.Equal(DataGridViewAutoSizeColumnMode.Fill, grid.Columns(3).AutoSizeMode)
                    Gui.Forms.frmMeanBaseEditor.Hide()
                    ' Opening the editor a second time must not add the rows again.
                    Gui.Invoke(Gui.Forms.frmMain, "MeanBaseEditorToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                    Assert.Equal(DE_LIST.Count, grid.Rows.Count - If(grid.AllowUserToAddRows, 1, 0))
                    Gui.Forms.frmMeanBaseEditor.Hide()
                End Sub)
    End Sub

    <Fact>
    Public Sub IntellisenseEditSavedReachesItsHelpFile()
        Gui.Run(Sub()
                    OnDevMachineWithDataCopy(Sub(folder)
                                                 Gui.Invoke(Gui.Forms.frmMain, "IntellisenseEditorToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                                                 Dim editor = Gui.Forms.frmIntellisenseHelpEditor
                                                 editor.KeyListBox.SelectedItem = HelpKeyEnum.LICET
                                                 Assert.Contains("It is allowed", editor.HelpTextBox.Text)
                                                 Dim original As String = editor.HelpTextBox.Text
                                                 editor.HelpTextBox.Text = "<p>edited page</p>"
                                                 editor.SaveButton.PerformClick()
                                                 ' The saved page is written to the copy's help
                                                 ' folder under the key's name.
                                                 Assert.Equal("<p>edited page</p>", IO.File.ReadAllText(folder & "help/LICET.htm"))
                                                 ' The in-memory map is reset by hand, because the
                                                 ' edited page exists only in the copy.
                                                 IntellisenseMap(HelpKeyEnum.LICET) = original
                                                 editor.Hide()
                                             End Sub)
                End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersion()
        Gui.Run(Sub()
                    Dim shown As String = ""
                    ' The About box is modal, so the timer tick reads its labels and presses OK
                    ' while mnuAbout.PerformClick is still waiting.
                    Gui.DuringWork = Sub()
                                         shown = Gui.Forms.frmAboutForm.NameLabel.Text & " " & Gui.Forms.frmAboutForm.VersionLabel.Text
                                         Gui.Forms.frmAboutForm.OK_Button.PerformClick()
                                     End Sub
                    Gui.Forms.frmMain.mnuAbout.PerformClick()
                    Assert.StartsWith("QuickLatin Version 2.2", shown)
                End Sub)
    End Sub

    <Fact>
    Public Sub SaveGrammarUsesTheRightNeighbour()
        Gui.Run(Sub()
                    Gui.Translate("puella amata est")
                    Dim file As String = IO.Path.GetTempFileName()
                    ' This writes the grammar of the translated words to the file, and amata's
                    ' line is chosen by looking at the word that follows it.
                    LatinWordWhitakerToFile(file)
                    Dim saved As String = IO.File.ReadAllText(file)
                    ' "amata" followed by "est" is shown as the perfect passive they make together.
                    Assert.Contains("PPL+est.           V      1 1 PERF PASSIVE IND 3 S", saved)
                    Assert.Contains("[he/she/it has been loved]", saved)
                End Sub)
    End Sub

    <Fact>
    Public Sub ShowLogOpensTheLogInTheNotepadStandIn()
        Gui.Run(Sub()
                    Dim stubs As String = IO.Path.GetFullPath("../../../../../stubs")
                    ' The stubs folder goes first on PATH, so the viewer the program starts is
                    ' found there; the test then waits for an xmessage process.
                    Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
                    Gui.Messages.Clear()
                    Gui.Invoke(Gui.Forms.frmMain, "ShowLogToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                    Dim shown As Process = Nothing
                    Assert.True(Gui.WaitFor(Function()
                                                shown = Process.GetProcesses().FirstOrDefault(Function(p) p.ProcessName.EndsWith("xmessage"))
                                                Return shown IsNot Nothing
                                            End Function, 5000))
                    ' The started process's arguments, read from /proc, must name the log file in
                    ' the QuickLatin folder.
                    Assert.Contains("/QuickLatin/ql.log", IO.File.ReadAllText("/proc/" & shown.Id & "/cmdline"))
                    shown.Kill()
                    ' The timer records every message box, so an empty list means opening the log
                    ' showed none.
                    Assert.Empty(Gui.Messages)
                    Assert.True(IO.File.Exists(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QuickLatin", "ql.log")))
                End Sub)
    End Sub

    <Fact>
    Public Sub HelpContentsAndIndexOpenTheShippedHelpFile()
        Gui.Run(Sub()
                    Gui.Messages.Clear()
                    Assert.True(IO.File.Exists(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ql.chm")))
                    Gui.Forms.frmMain.mnuHelp.PerformClick()
                    Gui.Forms.frmMain.mnuHelpIndex.PerformClick()
                    ' Both help items must open the help file without raising a message box.
                    Assert.Empty(Gui.Messages)
                End Sub)
    End Sub

    <Fact>
    Public Sub EditedOneWordMeaningIsSavedAndShown()
        Gui.Run(Sub()
                    OnDevMachineWithDataCopy(Sub(folder)
                                                 Dim f = Gui.Forms.frmMain
                                                 Gui.Translate("puella")
                                                 Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("NOM"))
                                                 ' A right-button MouseDown on the output box fills
                                                 ' the context menu's InfoBox item with the line
                                                 ' under the pointer.
                                                 Gui.Invoke(f, "OutBox_MouseDown1", f.OutBox, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                                 Assert.StartsWith("Right-clicked on puell.a", f.OutBoxContextMenuStrip.Items("InfoBox").Text)
                                                 f.OutBoxContextMenuStrip.Close()
                                                 Gui.DuringWork = Sub()
                                                                      Gui.Forms.frmMeanBaseEditorDlg.MeanBaseBox.Text = "maiden"
                                                                      Gui.Forms.frmMeanBaseEditorDlg.OK_Button.PerformClick()
                                                                  End Sub
                                                 ' OK, pressed by the queued action, stores maiden,
                                                 ' and the output box shows it straight away.
                                                 Gui.Invoke(f, "EditMeanBaseToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                                                 Assert.Contains("[the maiden]", f.OutBox.Text)
                                                 ' Reloading from the copy shows that the edit
                                                 ' reached the data file and was not only kept in
                                                 ' memory.
                                                 LoadDictionary()
                                                 Assert.Equal("maiden", DE_LIST(1).MeanBase)
                                                 Assert.Equal("puella, puellae; F", DE_LIST(1).Form)

                                                 ' A refused (not generated) entry: OK in the dialog writes nothing.
                                                 Gui.Translate("alte")
                                                 Gui.PointAt(f.OutBox, f.OutBox.Text.IndexOf("SUFFIX"))
                                                 Gui.Invoke(f, "OutBox_MouseDown1", f.OutBox, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                                 ' For the suffix line of alte, the dialog shows the
                                                 ' refusal text instead of an entry's form.
                                                 Assert.Equal("Editing this entry is not allowed.", Gui.Forms.frmMeanBaseEditorDlg.FormBox.Text)
                                                 f.OutBoxContextMenuStrip.Close()
                                                 Gui.DuringWork = Sub() Gui.Forms.frmMeanBaseEditorDlg.OK_Button.PerformClick()
                                                 Gui.Invoke(f, "EditMeanBaseToolStripMenuItem_Click", Nothing, EventArgs.Empty)
                                                 ' Exactly one entry still has maiden, so OK on the
                                                 ' refused entry changed nothing.
                                                 Assert.Single(DE_LIST, Function(d) d.MeanBase = "maiden")
                                             End Sub)
                End Sub)
    End Sub
End Class
