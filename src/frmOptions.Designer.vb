<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
	Public WithEvents SyncopationCheck As System.Windows.Forms.CheckBox
	Public WithEvents AlternateCheck As System.Windows.Forms.CheckBox
	Public WithEvents SaveFontsCheck As System.Windows.Forms.CheckBox
	Public WithEvents SyntaxNoteDisplayCheck As System.Windows.Forms.CheckBox
	Public WithEvents DebugCheck As System.Windows.Forms.CheckBox
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents WindowCheck As System.Windows.Forms.CheckBox
    Public WithEvents PhraseOnCheck As System.Windows.Forms.CheckBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents TintCheck As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents UnknownsOnlyCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TwoWordsCheck As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.SyncopationCheck = New System.Windows.Forms.CheckBox
        Me.AlternateCheck = New System.Windows.Forms.CheckBox
        Me.SaveFontsCheck = New System.Windows.Forms.CheckBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.UnknownsOnlyCheck = New System.Windows.Forms.CheckBox
        Me.SyntaxNoteDisplayCheck = New System.Windows.Forms.CheckBox
        Me.DebugCheck = New System.Windows.Forms.CheckBox
        Me.WindowCheck = New System.Windows.Forms.CheckBox
        Me.PhraseOnCheck = New System.Windows.Forms.CheckBox
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.TintCheck = New System.Windows.Forms.CheckBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TwoWordsCheck = New System.Windows.Forms.CheckBox
        Me.Frame4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SyncopationCheck
        '
        Me.SyncopationCheck.BackColor = System.Drawing.SystemColors.Control
        Me.SyncopationCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.SyncopationCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyncopationCheck.Location = New System.Drawing.Point(309, 167)
        Me.SyncopationCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.SyncopationCheck.Name = "SyncopationCheck"
        Me.SyncopationCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyncopationCheck.Size = New System.Drawing.Size(267, 21)
        Me.SyncopationCheck.TabIndex = 9
        Me.SyncopationCheck.Text = "Search for syncopated verbs (ii -> ivi)"
        Me.SyncopationCheck.UseVisualStyleBackColor = False
        '
        'AlternateCheck
        '
        Me.AlternateCheck.BackColor = System.Drawing.SystemColors.Control
        Me.AlternateCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.AlternateCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AlternateCheck.Location = New System.Drawing.Point(309, 138)
        Me.AlternateCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.AlternateCheck.Name = "AlternateCheck"
        Me.AlternateCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AlternateCheck.Size = New System.Drawing.Size(247, 21)
        Me.AlternateCheck.TabIndex = 8
        Me.AlternateCheck.Text = "Alternate Latin/English in output"
        Me.AlternateCheck.UseVisualStyleBackColor = False
        '
        'SaveFontsCheck
        '
        Me.SaveFontsCheck.BackColor = System.Drawing.SystemColors.Control
        Me.SaveFontsCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.SaveFontsCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SaveFontsCheck.Location = New System.Drawing.Point(21, 167)
        Me.SaveFontsCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveFontsCheck.Name = "SaveFontsCheck"
        Me.SaveFontsCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaveFontsCheck.Size = New System.Drawing.Size(193, 21)
        Me.SaveFontsCheck.TabIndex = 6
        Me.SaveFontsCheck.Text = "Save Font Choices"
        Me.SaveFontsCheck.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.TwoWordsCheck)
        Me.Frame4.Controls.Add(Me.UnknownsOnlyCheck)
        Me.Frame4.Controls.Add(Me.SyntaxNoteDisplayCheck)
        Me.Frame4.Controls.Add(Me.DebugCheck)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(11, 108)
        Me.Frame4.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(577, 151)
        Me.Frame4.TabIndex = 14
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Miscellaneous"
        '
        'UnknownsOnlyCheck
        '
        Me.UnknownsOnlyCheck.AutoSize = True
        Me.UnknownsOnlyCheck.Location = New System.Drawing.Point(298, 89)
        Me.UnknownsOnlyCheck.Name = "UnknownsOnlyCheck"
        Me.UnknownsOnlyCheck.Size = New System.Drawing.Size(128, 21)
        Me.UnknownsOnlyCheck.TabIndex = 8
        Me.UnknownsOnlyCheck.Text = "&Unknowns Only"
        Me.UnknownsOnlyCheck.UseVisualStyleBackColor = True
        '
        'SyntaxNoteDisplayCheck
        '
        Me.SyntaxNoteDisplayCheck.BackColor = System.Drawing.SystemColors.Control
        Me.SyntaxNoteDisplayCheck.Checked = True
        Me.SyntaxNoteDisplayCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SyntaxNoteDisplayCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.SyntaxNoteDisplayCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyntaxNoteDisplayCheck.Location = New System.Drawing.Point(11, 89)
        Me.SyntaxNoteDisplayCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.SyntaxNoteDisplayCheck.Name = "SyntaxNoteDisplayCheck"
        Me.SyntaxNoteDisplayCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyntaxNoteDisplayCheck.Size = New System.Drawing.Size(257, 21)
        Me.SyntaxNoteDisplayCheck.TabIndex = 7
        Me.SyntaxNoteDisplayCheck.Text = "Display Syntax Notes"
        Me.SyntaxNoteDisplayCheck.UseVisualStyleBackColor = False
        '
        'DebugCheck
        '
        Me.DebugCheck.BackColor = System.Drawing.SystemColors.Control
        Me.DebugCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.DebugCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DebugCheck.Location = New System.Drawing.Point(11, 30)
        Me.DebugCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.DebugCheck.Name = "DebugCheck"
        Me.DebugCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DebugCheck.Size = New System.Drawing.Size(193, 21)
        Me.DebugCheck.TabIndex = 5
        Me.DebugCheck.Text = "Full debugging to log file"
        Me.DebugCheck.UseVisualStyleBackColor = False
        '
        'WindowCheck
        '
        Me.WindowCheck.BackColor = System.Drawing.SystemColors.Control
        Me.WindowCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.WindowCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WindowCheck.Location = New System.Drawing.Point(21, 39)
        Me.WindowCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.WindowCheck.Name = "WindowCheck"
        Me.WindowCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WindowCheck.Size = New System.Drawing.Size(241, 21)
        Me.WindowCheck.TabIndex = 2
        Me.WindowCheck.Text = "Save Window + Splitter Positions"
        Me.WindowCheck.UseVisualStyleBackColor = False
        '
        'PhraseOnCheck
        '
        Me.PhraseOnCheck.BackColor = System.Drawing.SystemColors.Control
        Me.PhraseOnCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.PhraseOnCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PhraseOnCheck.Location = New System.Drawing.Point(309, 37)
        Me.PhraseOnCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.PhraseOnCheck.Name = "PhraseOnCheck"
        Me.PhraseOnCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PhraseOnCheck.Size = New System.Drawing.Size(197, 21)
        Me.PhraseOnCheck.TabIndex = 4
        Me.PhraseOnCheck.Text = "Initial phrase displayed"
        Me.PhraseOnCheck.UseVisualStyleBackColor = False
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(484, 319)
        Me.CancelButton_Renamed.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(87, 31)
        Me.CancelButton_Renamed.TabIndex = 1
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(388, 319)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(87, 31)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TintCheck)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(11, 10)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(268, 90)
        Me.Frame1.TabIndex = 12
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Panels"
        '
        'TintCheck
        '
        Me.TintCheck.BackColor = System.Drawing.SystemColors.Control
        Me.TintCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.TintCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TintCheck.Location = New System.Drawing.Point(11, 59)
        Me.TintCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.TintCheck.Name = "TintCheck"
        Me.TintCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TintCheck.Size = New System.Drawing.Size(240, 21)
        Me.TintCheck.TabIndex = 3
        Me.TintCheck.Text = "Tinted panels"
        Me.TintCheck.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(288, 10)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(300, 90)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Defaults"
        '
        'TwoWordsCheck
        '
        Me.TwoWordsCheck.AutoSize = True
        Me.TwoWordsCheck.Location = New System.Drawing.Point(298, 119)
        Me.TwoWordsCheck.Name = "TwoWordsCheck"
        Me.TwoWordsCheck.Size = New System.Drawing.Size(101, 21)
        Me.TwoWordsCheck.TabIndex = 9
        Me.TwoWordsCheck.Text = "&Two Words"
        Me.TwoWordsCheck.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(599, 356)
        Me.Controls.Add(Me.SyncopationCheck)
        Me.Controls.Add(Me.AlternateCheck)
        Me.Controls.Add(Me.SaveFontsCheck)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.WindowCheck)
        Me.Controls.Add(Me.PhraseOnCheck)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(161, 116)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Options"
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
