<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeanBaseEditorDlg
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.MNPC = New System.Windows.Forms.Label()
        Me.FormBox = New System.Windows.Forms.TextBox()
        Me.MeaningBox = New System.Windows.Forms.TextBox()
        Me.MeanBaseBox = New System.Windows.Forms.TextBox()
        Me.NotesBox = New System.Windows.Forms.RichTextBox()
        Me.NextWord = New System.Windows.Forms.Label()
        Me.PreviousWord = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(369, 248)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(195, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 4)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(89, 28)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(101, 4)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(89, 28)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'MNPC
        '
        Me.MNPC.AutoSize = True
        Me.MNPC.Location = New System.Drawing.Point(22, 267)
        Me.MNPC.Name = "MNPC"
        Me.MNPC.Size = New System.Drawing.Size(47, 17)
        Me.MNPC.TabIndex = 1
        Me.MNPC.Text = "MNPC"
        '
        'FormBox
        '
        Me.FormBox.Location = New System.Drawing.Point(25, 30)
        Me.FormBox.Name = "FormBox"
        Me.FormBox.ReadOnly = True
        Me.FormBox.Size = New System.Drawing.Size(539, 22)
        Me.FormBox.TabIndex = 2
        '
        'MeaningBox
        '
        Me.MeaningBox.Location = New System.Drawing.Point(25, 75)
        Me.MeaningBox.MaxLength = 200
        Me.MeaningBox.Name = "MeaningBox"
        Me.MeaningBox.Size = New System.Drawing.Size(539, 22)
        Me.MeaningBox.TabIndex = 3
        '
        'MeanBaseBox
        '
        Me.MeanBaseBox.Location = New System.Drawing.Point(25, 120)
        Me.MeanBaseBox.Name = "MeanBaseBox"
        Me.MeanBaseBox.Size = New System.Drawing.Size(539, 22)
        Me.MeanBaseBox.TabIndex = 4
        '
        'NotesBox
        '
        Me.NotesBox.Location = New System.Drawing.Point(25, 168)
        Me.NotesBox.Name = "NotesBox"
        Me.NotesBox.Size = New System.Drawing.Size(539, 76)
        Me.NotesBox.TabIndex = 5
        Me.NotesBox.Text = ""
        '
        'NextWord
        '
        Me.NextWord.AutoSize = True
        Me.NextWord.Location = New System.Drawing.Point(123, 266)
        Me.NextWord.Name = "NextWord"
        Me.NextWord.Size = New System.Drawing.Size(70, 17)
        Me.NextWord.TabIndex = 6
        Me.NextWord.Text = "NextWord"
        '
        'PreviousWord
        '
        Me.PreviousWord.AutoSize = True
        Me.PreviousWord.Location = New System.Drawing.Point(232, 266)
        Me.PreviousWord.Name = "PreviousWord"
        Me.PreviousWord.Size = New System.Drawing.Size(97, 17)
        Me.PreviousWord.TabIndex = 7
        Me.PreviousWord.Text = "PreviousWord"
        '
        'frmMeanBaseEditorDlg
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(580, 299)
        Me.Controls.Add(Me.PreviousWord)
        Me.Controls.Add(Me.NextWord)
        Me.Controls.Add(Me.NotesBox)
        Me.Controls.Add(Me.MeanBaseBox)
        Me.Controls.Add(Me.MeaningBox)
        Me.Controls.Add(Me.FormBox)
        Me.Controls.Add(Me.MNPC)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMeanBaseEditorDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MeanBaseEditorDlg"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents MNPC As System.Windows.Forms.Label
    Friend WithEvents FormBox As System.Windows.Forms.TextBox
    Friend WithEvents MeaningBox As System.Windows.Forms.TextBox
    Friend WithEvents MeanBaseBox As System.Windows.Forms.TextBox
    Friend WithEvents NotesBox As System.Windows.Forms.RichTextBox
    Friend WithEvents NextWord As System.Windows.Forms.Label
    Friend WithEvents PreviousWord As System.Windows.Forms.Label
End Class
