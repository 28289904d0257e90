<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStemList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StemListBox = New System.Windows.Forms.ListBox()
        Me.StemListProgressBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'StemListBox
        '
        Me.StemListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StemListBox.Name = "StemListBox"
        Me.StemListBox.TabIndex = 0
        '
        'StemListProgressBar
        '
        Me.StemListProgressBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StemListProgressBar.Name = "StemListProgressBar"
        Me.StemListProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.StemListProgressBar.TabIndex = 1
        Me.StemListProgressBar.Visible = False
        '
        'frmStemList
        '
        Me.ClientSize = New System.Drawing.Size(300, 500)
        Me.Controls.Add(Me.StemListBox)
        Me.Controls.Add(Me.StemListProgressBar)
        Me.Name = "frmStemList"
        Me.Text = "Stem list"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents StemListBox As System.Windows.Forms.ListBox
    Friend WithEvents StemListProgressBar As System.Windows.Forms.ProgressBar
End Class
