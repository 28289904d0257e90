''' <summary>
''' Drives the File, Edit, Options and font menus of the main form as a user would, and checks what
''' the boxes show and what lands in files, on the clipboard or in the stored settings. Dialogs are
''' answered by handing Gui.DuringWork an action, which the Gui timer runs while the modal dialog's
''' loop is pumping. Each AnswerDialog or PickFontSize call therefore has to come before the click
''' that opens the dialog. Tests that change options or fonts set them back before finishing,
''' because every test class shares the same forms and settings.
''' </summary>
Public Class FileEditOptionsTests
    Public Sub New()
        Gui.StartProgram()
    End Sub

    <Fact>
    Public Sub OpenSaveAndSaveOutputAsUsePlainTextFiles()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Dim latinFile As String = IO.Path.GetTempFileName()
                    IO.File.WriteAllText(latinFile, "puella rosam amat")
                    ' This is queued before the click because the open dialog blocks PerformClick;
                    ' the timer tick then fills the file name box and presses Open.
                    Gui.AnswerDialog(f.CommonDialog1Open, "fileNameComboBox", latinFile, "openSaveButton")
                    f.mnuOpen.PerformClick()
                    Assert.Equal("puella rosam amat", f.LatinBox.Text)

                    Dim savedLatin As String = latinFile & ".latin.txt"
                    Gui.AnswerDialog(f.CommonDialog1Save, "fileNameComboBox", savedLatin, "openSaveButton")
                    f.SaveToolStripMenuItem.PerformClick()
                    Assert.Equal("puella rosam amat", IO.File.ReadAllText(savedLatin).Trim())

                    ' Clicking Save Output first makes the following Save As write the English box
                    ' instead of the Latin text, as the last assertion shows.
                    f.mnuSaveOutput.PerformClick()
                    Dim savedEnglish As String = latinFile & ".english.txt"
                    Gui.AnswerDialog(f.CommonDialog1Save, "fileNameComboBox", savedEnglish, "openSaveButton")
                    f.mnuSaveAs.PerformClick()
                    Assert.Equal("the girl the rose he/she/it loves", IO.File.ReadAllText(savedEnglish).Trim())
                End Sub)
    End Sub

    <Fact>
    Public Sub EditMenuUsesTheClipboard()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Gui.Translate("puella")
                    f.mnuEng.PerformClick()
                    Assert.Equal("the girl", Clipboard.GetText())

                    Clipboard.SetText("rosam")
                    f.LatinBox.Focus()
                    f.LatinBox.Text = "puella "
                    ' The caret is placed after the trailing space at index 7, so the paste
                    ' appends rosam instead of replacing puella.
                    f.LatinBox.SelectionStart = 7
                    f.mnuPaste.PerformClick()
                    Assert.Equal("puella rosam", f.LatinBox.Text)

                    f.mnuClear.PerformClick()
                    Assert.Equal({"", "", ""}, {f.LatinBox.Text, f.EnglishBox.Text, f.OutBox.Text})

                    Gui.Translate("puella")
                    ' The clipboard still holds rosam, and clear-and-paste empties the boxes
                    ' first, so rosam replaces puella and the English box stays empty.
                    f.mnuClrPaste.PerformClick()
                    Assert.Equal({"rosam", ""}, {f.LatinBox.Text, f.EnglishBox.Text})
                End Sub)
    End Sub

    <Fact>
    Public Sub OptionsAreStoredAndTakeEffect()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Dim o = Gui.Forms.frmOptions
                    Try
                        f.mnuGeneral.PerformClick()
                        Gui.WaitFor(Function() o.Visible, 2000)
                        o.TintCheck.Checked = True
                        o.SyncopationCheck.Checked = False
                        o.SyntaxNoteDisplayCheck.Checked = False
                        o.TwoWordsCheck.Checked = False
                        o.PhraseOnCheck.Checked = True
                        ' The box is emptied before OK so the check below can see the placeholder
                        ' text that the options form writes into an empty Latin box.
                        f.LatinBox.Text = ""
                        o.OKButton.PerformClick()
                        Assert.True(Gui.Settings.TintedWindows)
                        Assert.Equal(ColorTranslator.FromOle(RGB(239, 255, 255)), f.LatinBox.BackColor)
                        ' The syncopation choice shows up as 0 in the global flag, not in
                        ' Settings.
                        Assert.Equal(0, GlobalSyncopationOn)
                        Assert.False(Gui.Settings.SyntaxNoteDisplayOn)
                        Assert.False(Gui.Settings.TwoWords)
                        Assert.Equal("Type Latin Text Here", f.LatinBox.Text)

                        Gui.Translate("amasti")
                        ' With syncopation off, the contracted perfect amasti has no reading; once
                        ' syncopation is back on, the same word gives you have loved at the end.
                        Assert.Equal("UNKNOWN==", f.EnglishBox.Text.Trim())
                        Gui.Translate("licet")
                        Assert.DoesNotContain("Impersonal verb w/licet", f.OutBox.Text)
                    Finally
                        f.mnuGeneral.PerformClick()
                        Gui.WaitFor(Function() o.Visible, 2000)
                        o.TintCheck.Checked = False
                        o.SyncopationCheck.Checked = True
                        o.SyntaxNoteDisplayCheck.Checked = True
                        o.TwoWordsCheck.Checked = True
                        o.OKButton.PerformClick()
                    End Try
                    Gui.Translate("amasti")
                    Assert.Equal("you have loved", f.EnglishBox.Text)
                End Sub)
    End Sub

    ''' <summary>Picks a size in the open font dialog's size list and presses OK.</summary>
    Private Sub PickFontSize(dialog As FontDialog, size As String)
        ' The action is stored rather than run, because the font dialog is modal; the timer tick
        ' runs it once the following menu click has opened the dialog.
        Gui.DuringWork = Sub()
                             Dim sizes = CType(Gui.Field(dialog, "fontsizeListBox"), ListBox)
                             ' This selects the list entry whose text equals the requested size;
                             ' IndexOf gives -1 if that size is not listed.
                             sizes.SelectedIndex = sizes.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList().IndexOf(size)
                             CType(Gui.Field(dialog, "okButton"), Button).PerformClick()
                         End Sub
    End Sub

    <Fact>
    Public Sub FontMenusSetTheBoxAndTheSetting()
        Gui.Run(Sub()
                    Dim f = Gui.Forms.frmMain
                    Dim before() As Font = {f.LatinBox.Font, f.EnglishBox.Font, f.OutBox.Font}
                    PickFontSize(f.CommonDialog1Font, "20")
                    f.mnuLatinBoxFont.PerformClick()
                    Assert.Equal(20, CInt(f.LatinBox.Font.Size))
                    Assert.Equal(20, CInt(Gui.Settings.LatinBoxFont.Size))
                    PickFontSize(f.CommonDialog1Font, "16")
                    f.mnuEnglishBoxFont.PerformClick()
                    Assert.Equal(16, CInt(Gui.Settings.EnglishBoxFont.Size))
                    PickFontSize(f.CommonDialog1Font, "9")
                    f.mnuMiddleBoxFont.PerformClick()
                    Assert.Equal(9, CInt(f.OutBox.Font.Size))
                    ' The three boxes get their earlier fonts back, so later tests measure and
                    ' point at text in its usual size.
                    f.LatinBox.Font = before(0) : f.EnglishBox.Font = before(1) : f.OutBox.Font = before(2)
                End Sub)
    End Sub
End Class
