<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashForm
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
	Public WithEvents SplashTimer As System.Windows.Forms.Timer
	Public WithEvents CopyrightLabel As System.Windows.Forms.Label
	Public WithEvents StatusLabel As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplashForm))
		Me.SplashTimer = New System.Windows.Forms.Timer(Me.components)
		Me.CopyrightLabel = New System.Windows.Forms.Label()
		Me.StatusLabel = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'SplashTimer
		'
		Me.SplashTimer.Interval = 400
		'
		'CopyrightLabel
		'
		Me.CopyrightLabel.BackColor = System.Drawing.Color.Transparent
		Me.CopyrightLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CopyrightLabel.ForeColor = System.Drawing.Color.White
		Me.CopyrightLabel.Location = New System.Drawing.Point(58, 424)
		Me.CopyrightLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.CopyrightLabel.Name = "CopyrightLabel"
		Me.CopyrightLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CopyrightLabel.Size = New System.Drawing.Size(385, 21)
		Me.CopyrightLabel.TabIndex = 1
		Me.CopyrightLabel.Text = "Copyright"
		Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'StatusLabel
		'
		Me.StatusLabel.BackColor = System.Drawing.Color.Transparent
		Me.StatusLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.StatusLabel.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.StatusLabel.Location = New System.Drawing.Point(128, 374)
		Me.StatusLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.StatusLabel.Name = "StatusLabel"
		Me.StatusLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StatusLabel.Size = New System.Drawing.Size(129, 21)
		Me.StatusLabel.TabIndex = 0
		Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmSplashForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.CausesValidation = False
		Me.ClientSize = New System.Drawing.Size(476, 492)
		Me.ControlBox = False
		Me.Controls.Add(Me.CopyrightLabel)
		Me.Controls.Add(Me.StatusLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(134, 106)
		Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSplashForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.TopMost = True
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
