<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntellisenseHelpEditor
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
        Me.KeyListBox = New System.Windows.Forms.ListBox()
        Me.HelpTextBox = New System.Windows.Forms.TextBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'KeyListBox
        '
        Me.KeyListBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.KeyListBox.Name = "KeyListBox"
        Me.KeyListBox.Size = New System.Drawing.Size(240, 460)
        Me.KeyListBox.TabIndex = 0
        '
        'HelpTextBox
        '
        Me.HelpTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpTextBox.Multiline = True
        Me.HelpTextBox.Name = "HelpTextBox"
        Me.HelpTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.HelpTextBox.TabIndex = 1
        '
        'SaveButton
        '
        Me.SaveButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.TabIndex = 2
        Me.SaveButton.Text = "Save"
        '
        'frmIntellisenseHelpEditor
        '
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.HelpTextBox)
        Me.Controls.Add(Me.KeyListBox)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "frmIntellisenseHelpEditor"
        Me.Text = "Intellisense Editor"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents KeyListBox As System.Windows.Forms.ListBox
    Friend WithEvents HelpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
End Class
