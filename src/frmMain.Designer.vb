Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHBF0 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuTranslate As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHBF1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuSaveOutput As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSaveMorphology As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHBF2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHB3 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuClrPaste As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuEng As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuGeneral As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLatinBoxFont As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuEnglishBoxFont As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMiddleBoxFont As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpIndex As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mmnuHB1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHlp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHBF0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTranslate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHBF1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSaveOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveMorphology = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHBF2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHB3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClrPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEng = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGeneral = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLatinBoxFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnglishBoxFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiddleBoxFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.DictionaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StemListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeanBaseEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IntellisenseEditorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHlp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mmnuHB1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.EnglishBox = New System.Windows.Forms.RichTextBox()
        Me.SplitContainerHorizontal = New System.Windows.Forms.SplitContainer()
        Me.SplitContainerVertical = New System.Windows.Forms.SplitContainer()
        Me.LatinBox = New System.Windows.Forms.RichTextBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusBarLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LineCol = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.WordsToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.WordTotalToolStripLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OutBox = New System.Windows.Forms.RichTextBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TranslateButton1 = New System.Windows.Forms.ToolStripButton()
        Me.StopButton1 = New System.Windows.Forms.ToolStripButton()
        Me.CloseButton1 = New System.Windows.Forms.ToolStripButton()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.CommonDialog1Font = New System.Windows.Forms.FontDialog()
        Me.OutBoxContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditMeanBaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoBox = New System.Windows.Forms.ToolStripTextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1.SuspendLayout()
        CType(Me.SplitContainerHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerHorizontal.Panel1.SuspendLayout()
        Me.SplitContainerHorizontal.Panel2.SuspendLayout()
        Me.SplitContainerHorizontal.SuspendLayout()
        CType(Me.SplitContainerVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerVertical.Panel1.SuspendLayout()
        Me.SplitContainerVertical.Panel2.SuspendLayout()
        Me.SplitContainerVertical.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.OutBoxContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Dock = System.Windows.Forms.DockStyle.None
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuOptions, Me.DictionaryToolStripMenuItem, Me.mnuHlp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 27)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1571, 28)
        Me.MainMenu1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.SaveToolStripMenuItem, Me.mnuHBF0, Me.mnuTranslate, Me.mnuHBF1, Me.mnuSaveOutput, Me.mnuSaveAs, Me.mnuSaveMorphology, Me.mnuHBF2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(44, 24)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(208, 24)
        Me.mnuOpen.Text = "&Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'mnuHBF0
        '
        Me.mnuHBF0.Name = "mnuHBF0"
        Me.mnuHBF0.Size = New System.Drawing.Size(205, 6)
        '
        'mnuTranslate
        '
        Me.mnuTranslate.Name = "mnuTranslate"
        Me.mnuTranslate.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuTranslate.Size = New System.Drawing.Size(208, 24)
        Me.mnuTranslate.Text = "&Translate"
        '
        'mnuHBF1
        '
        Me.mnuHBF1.Name = "mnuHBF1"
        Me.mnuHBF1.Size = New System.Drawing.Size(205, 6)
        '
        'mnuSaveOutput
        '
        Me.mnuSaveOutput.Name = "mnuSaveOutput"
        Me.mnuSaveOutput.Size = New System.Drawing.Size(208, 24)
        Me.mnuSaveOutput.Text = "&Save Output ..."
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(208, 24)
        Me.mnuSaveAs.Text = "Save Output &As ..."
        '
        'mnuSaveMorphology
        '
        Me.mnuSaveMorphology.Name = "mnuSaveMorphology"
        Me.mnuSaveMorphology.Size = New System.Drawing.Size(208, 24)
        Me.mnuSaveMorphology.Text = "Save &Grammar As ..."
        '
        'mnuHBF2
        '
        Me.mnuHBF2.Name = "mnuHBF2"
        Me.mnuHBF2.Size = New System.Drawing.Size(205, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(208, 24)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPaste, Me.mnuHB3, Me.mnuClear, Me.mnuClrPaste, Me.mnuEng})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(47, 24)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(320, 24)
        Me.mnuPaste.Text = "&Paste"
        '
        'mnuHB3
        '
        Me.mnuHB3.Name = "mnuHB3"
        Me.mnuHB3.Size = New System.Drawing.Size(317, 6)
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuClear.Size = New System.Drawing.Size(320, 24)
        Me.mnuClear.Text = "&Clear All Text Boxes"
        '
        'mnuClrPaste
        '
        Me.mnuClrPaste.Name = "mnuClrPaste"
        Me.mnuClrPaste.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuClrPaste.Size = New System.Drawing.Size(320, 24)
        Me.mnuClrPaste.Text = "Clear &All and Paste into Latin box"
        '
        'mnuEng
        '
        Me.mnuEng.Name = "mnuEng"
        Me.mnuEng.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuEng.Size = New System.Drawing.Size(320, 24)
        Me.mnuEng.Text = "C&opy English to Clipboard"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGeneral, Me.mnuLatinBoxFont, Me.mnuEnglishBoxFont, Me.mnuMiddleBoxFont})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(73, 24)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuGeneral
        '
        Me.mnuGeneral.Name = "mnuGeneral"
        Me.mnuGeneral.Size = New System.Drawing.Size(208, 24)
        Me.mnuGeneral.Text = "&General Options"
        '
        'mnuLatinBoxFont
        '
        Me.mnuLatinBoxFont.Name = "mnuLatinBoxFont"
        Me.mnuLatinBoxFont.Size = New System.Drawing.Size(208, 24)
        Me.mnuLatinBoxFont.Text = "&Latin Box Font"
        '
        'mnuEnglishBoxFont
        '
        Me.mnuEnglishBoxFont.Name = "mnuEnglishBoxFont"
        Me.mnuEnglishBoxFont.Size = New System.Drawing.Size(208, 24)
        Me.mnuEnglishBoxFont.Text = "&English Box Font"
        '
        'mnuMiddleBoxFont
        '
        Me.mnuMiddleBoxFont.Name = "mnuMiddleBoxFont"
        Me.mnuMiddleBoxFont.Size = New System.Drawing.Size(208, 24)
        Me.mnuMiddleBoxFont.Text = "&Dictionary Box Font"
        '
        'DictionaryToolStripMenuItem
        '
        Me.DictionaryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StemListToolStripMenuItem, Me.MeanBaseEditorToolStripMenuItem, Me.IntellisenseEditorToolStripMenuItem})
        Me.DictionaryToolStripMenuItem.Name = "DictionaryToolStripMenuItem"
        Me.DictionaryToolStripMenuItem.Size = New System.Drawing.Size(89, 24)
        Me.DictionaryToolStripMenuItem.Text = "&Dictionary"
        '
        'StemListToolStripMenuItem
        '
        Me.StemListToolStripMenuItem.Name = "StemListToolStripMenuItem"
        Me.StemListToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.StemListToolStripMenuItem.Size = New System.Drawing.Size(266, 24)
        Me.StemListToolStripMenuItem.Text = "Stem list"
        '
        'MeanBaseEditorToolStripMenuItem
        '
        Me.MeanBaseEditorToolStripMenuItem.Name = "MeanBaseEditorToolStripMenuItem"
        Me.MeanBaseEditorToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F11), System.Windows.Forms.Keys)
        Me.MeanBaseEditorToolStripMenuItem.Size = New System.Drawing.Size(266, 24)
        Me.MeanBaseEditorToolStripMenuItem.Text = "Mean base editor"
        '
        'IntellisenseEditorToolStripMenuItem
        '
        Me.IntellisenseEditorToolStripMenuItem.Name = "IntellisenseEditorToolStripMenuItem"
        Me.IntellisenseEditorToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.IntellisenseEditorToolStripMenuItem.Size = New System.Drawing.Size(266, 24)
        Me.IntellisenseEditorToolStripMenuItem.Text = "Intellisense Editor"
        '
        'mnuHlp
        '
        Me.mnuHlp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.mnuHelpIndex, Me.mmnuHB1, Me.mnuAbout, Me.ShowLogToolStripMenuItem})
        Me.mnuHlp.Name = "mnuHlp"
        Me.mnuHlp.Size = New System.Drawing.Size(53, 24)
        Me.mnuHlp.Text = "&Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp.Size = New System.Drawing.Size(169, 24)
        Me.mnuHelp.Text = "&Contents..."
        '
        'mnuHelpIndex
        '
        Me.mnuHelpIndex.Name = "mnuHelpIndex"
        Me.mnuHelpIndex.Size = New System.Drawing.Size(169, 24)
        Me.mnuHelpIndex.Text = "&Index..."
        '
        'mmnuHB1
        '
        Me.mmnuHB1.Name = "mmnuHB1"
        Me.mmnuHB1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(169, 24)
        Me.mnuAbout.Text = "&About"
        '
        'ShowLogToolStripMenuItem
        '
        Me.ShowLogToolStripMenuItem.Name = "ShowLogToolStripMenuItem"
        Me.ShowLogToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.ShowLogToolStripMenuItem.Size = New System.Drawing.Size(169, 24)
        Me.ShowLogToolStripMenuItem.Text = "Show log"
        '
        'EnglishBox
        '
        Me.EnglishBox.BackColor = System.Drawing.Color.White
        Me.EnglishBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnglishBox.Location = New System.Drawing.Point(0, 0)
        Me.EnglishBox.Margin = New System.Windows.Forms.Padding(4)
        Me.EnglishBox.Name = "EnglishBox"
        Me.EnglishBox.Size = New System.Drawing.Size(1048, 407)
        Me.EnglishBox.TabIndex = 4
        Me.EnglishBox.Tag = "MiddleBox"
        Me.EnglishBox.Text = ""
        '
        'SplitContainerHorizontal
        '
        Me.SplitContainerHorizontal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerHorizontal.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerHorizontal.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainerHorizontal.Name = "SplitContainerHorizontal"
        Me.SplitContainerHorizontal.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerHorizontal.Panel1
        '
        Me.SplitContainerHorizontal.Panel1.Controls.Add(Me.SplitContainerVertical)
        '
        'SplitContainerHorizontal.Panel2
        '
        Me.SplitContainerHorizontal.Panel2.Controls.Add(Me.StatusStrip)
        Me.SplitContainerHorizontal.Panel2.Controls.Add(Me.OutBox)
        Me.SplitContainerHorizontal.Size = New System.Drawing.Size(1571, 603)
        Me.SplitContainerHorizontal.SplitterDistance = 407
        Me.SplitContainerHorizontal.SplitterWidth = 5
        Me.SplitContainerHorizontal.TabIndex = 12
        '
        'SplitContainerVertical
        '
        Me.SplitContainerVertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerVertical.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerVertical.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainerVertical.Name = "SplitContainerVertical"
        '
        'SplitContainerVertical.Panel1
        '
        Me.SplitContainerVertical.Panel1.Controls.Add(Me.LatinBox)
        '
        'SplitContainerVertical.Panel2
        '
        Me.SplitContainerVertical.Panel2.Controls.Add(Me.EnglishBox)
        Me.SplitContainerVertical.Size = New System.Drawing.Size(1571, 407)
        Me.SplitContainerVertical.SplitterDistance = 518
        Me.SplitContainerVertical.SplitterWidth = 5
        Me.SplitContainerVertical.TabIndex = 1
        '
        'LatinBox
        '
        Me.LatinBox.BackColor = System.Drawing.Color.White
        Me.LatinBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LatinBox.Location = New System.Drawing.Point(0, 0)
        Me.LatinBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LatinBox.Name = "LatinBox"
        Me.LatinBox.Size = New System.Drawing.Size(518, 407)
        Me.LatinBox.TabIndex = 0
        Me.LatinBox.Text = ""
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarLabel, Me.ToolStripProgressBar1, Me.WordsToolStripLabel, Me.ToolStripStatusLabel1, Me.WordTotalToolStripLabel, Me.LineCol})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 166)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1571, 25)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusBarLabel
        '
        Me.StatusBarLabel.AutoSize = False
        Me.StatusBarLabel.Name = "StatusBarLabel"
        Me.StatusBarLabel.Size = New System.Drawing.Size(500, 20)
        Me.StatusBarLabel.Text = "Info:"
        Me.StatusBarLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LineCol
        '
        Me.LineCol.AutoSize = False
        Me.LineCol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.LineCol.Name = "LineCol"
        Me.LineCol.Size = New System.Drawing.Size(300, 20)
        Me.LineCol.Text = "[Message]"
        Me.LineCol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(300, 19)
        '
        'WordsToolStripLabel
        '
        Me.WordsToolStripLabel.Name = "WordsToolStripLabel"
        Me.WordsToolStripLabel.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.WordsToolStripLabel.Size = New System.Drawing.Size(21, 20)
        Me.WordsToolStripLabel.Text = "   "
        Me.WordsToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(23, 20)
        Me.ToolStripStatusLabel1.Text = "of"
        '
        'WordTotalToolStripLabel
        '
        Me.WordTotalToolStripLabel.Name = "WordTotalToolStripLabel"
        Me.WordTotalToolStripLabel.Size = New System.Drawing.Size(21, 20)
        Me.WordTotalToolStripLabel.Text = "   "
        Me.WordTotalToolStripLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OutBox
        '
        Me.OutBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OutBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutBox.Location = New System.Drawing.Point(0, 0)
        Me.OutBox.Margin = New System.Windows.Forms.Padding(4)
        Me.OutBox.Name = "OutBox"
        Me.OutBox.ReadOnly = True
        Me.OutBox.RightMargin = 10000
        Me.OutBox.Size = New System.Drawing.Size(1571, 191)
        Me.OutBox.TabIndex = 6
        Me.OutBox.Tag = "OutBox"
        Me.OutBox.Text = ""
        Me.OutBox.WordWrap = False
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.AllowDrop = True
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainerHorizontal)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1571, 603)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1571, 658)
        Me.ToolStripContainer1.TabIndex = 13
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MainMenu1)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TranslateButton1, Me.StopButton1, Me.CloseButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(177, 27)
        Me.ToolStrip1.TabIndex = 1
        '
        'TranslateButton1
        '
        Me.TranslateButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TranslateButton1.Image = CType(resources.GetObject("TranslateButton1.Image"), System.Drawing.Image)
        Me.TranslateButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TranslateButton1.Name = "TranslateButton1"
        Me.TranslateButton1.Size = New System.Drawing.Size(72, 24)
        Me.TranslateButton1.Text = "&Translate"
        Me.TranslateButton1.ToolTipText = "Translate"
        '
        'StopButton1
        '
        Me.StopButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StopButton1.Image = CType(resources.GetObject("StopButton1.Image"), System.Drawing.Image)
        Me.StopButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StopButton1.Name = "StopButton1"
        Me.StopButton1.Size = New System.Drawing.Size(44, 24)
        Me.StopButton1.Text = "&Stop"
        '
        'CloseButton1
        '
        Me.CloseButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CloseButton1.Image = CType(resources.GetObject("CloseButton1.Image"), System.Drawing.Image)
        Me.CloseButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseButton1.Name = "CloseButton1"
        Me.CloseButton1.Size = New System.Drawing.Size(49, 24)
        Me.CloseButton1.Text = "&Close"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "ql.chm"
        '
        'OutBoxContextMenuStrip
        '
        Me.OutBoxContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMeanBaseToolStripMenuItem, Me.ToolStripSeparator1, Me.InfoBox})
        Me.OutBoxContextMenuStrip.Name = "OutBoxContextMenuStrip"
        Me.OutBoxContextMenuStrip.Size = New System.Drawing.Size(1061, 63)
        '
        'EditMeanBaseToolStripMenuItem
        '
        Me.EditMeanBaseToolStripMenuItem.Name = "EditMeanBaseToolStripMenuItem"
        Me.EditMeanBaseToolStripMenuItem.Size = New System.Drawing.Size(1060, 24)
        Me.EditMeanBaseToolStripMenuItem.Text = "Edit One-word Meaning"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(1057, 6)
        '
        'InfoBox
        '
        Me.InfoBox.Name = "InfoBox"
        Me.InfoBox.Size = New System.Drawing.Size(1000, 27)
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1571, 658)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(113, 128)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QuickLatin"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.SplitContainerHorizontal.Panel1.ResumeLayout(False)
        Me.SplitContainerHorizontal.Panel2.ResumeLayout(False)
        Me.SplitContainerHorizontal.Panel2.PerformLayout()
        CType(Me.SplitContainerHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerHorizontal.ResumeLayout(False)
        Me.SplitContainerVertical.Panel1.ResumeLayout(False)
        Me.SplitContainerVertical.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerVertical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerVertical.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.OutBoxContextMenuStrip.ResumeLayout(False)
        Me.OutBoxContextMenuStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
    Public WithEvents EnglishBox As System.Windows.Forms.RichTextBox
	Friend WithEvents SplitContainerHorizontal As System.Windows.Forms.SplitContainer
	Public WithEvents OutBox As System.Windows.Forms.RichTextBox
	Friend WithEvents SplitContainerVertical As System.Windows.Forms.SplitContainer
	Public WithEvents LatinBox As System.Windows.Forms.RichTextBox
	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents TranslateButton1 As System.Windows.Forms.ToolStripButton
	Friend WithEvents StopButton1 As System.Windows.Forms.ToolStripButton
	Friend WithEvents CloseButton1 As System.Windows.Forms.ToolStripButton
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Public WithEvents CommonDialog1Font As System.Windows.Forms.FontDialog
	Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents StatusBarLabel As ToolStripStatusLabel
    Friend WithEvents LineCol As ToolStripStatusLabel
    Friend WithEvents DictionaryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StemListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MeanBaseEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OutBoxContextMenuStrip As ContextMenuStrip
    Friend WithEvents EditMeanBaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents InfoBox As ToolStripTextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents IntellisenseEditorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents WordsToolStripLabel As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents WordTotalToolStripLabel As ToolStripStatusLabel
End Class
