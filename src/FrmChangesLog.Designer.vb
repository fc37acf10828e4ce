<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChangesLog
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
        Me.LblChanged = New System.Windows.Forms.Label()
        Me.RchTxtChanged = New System.Windows.Forms.RichTextBox()
        Me.LblChanges = New System.Windows.Forms.Label()
        Me.RchTxtChanges = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'LblChanged
        '
        Me.LblChanged.AutoSize = True
        Me.LblChanged.Location = New System.Drawing.Point(12, 9)
        Me.LblChanged.Name = "LblChanged"
        Me.LblChanged.Text = "Saved changes:"
        '
        'RchTxtChanged
        '
        Me.RchTxtChanged.Location = New System.Drawing.Point(12, 27)
        Me.RchTxtChanged.Name = "RchTxtChanged"
        Me.RchTxtChanged.ReadOnly = True
        Me.RchTxtChanged.Size = New System.Drawing.Size(460, 190)
        Me.RchTxtChanged.TabIndex = 0
        Me.RchTxtChanged.Text = ""
        '
        'LblChanges
        '
        Me.LblChanges.AutoSize = True
        Me.LblChanges.Location = New System.Drawing.Point(12, 226)
        Me.LblChanges.Name = "LblChanges"
        Me.LblChanges.Text = "Changes not saved yet:"
        '
        'RchTxtChanges
        '
        Me.RchTxtChanges.Location = New System.Drawing.Point(12, 244)
        Me.RchTxtChanges.Name = "RchTxtChanges"
        Me.RchTxtChanges.ReadOnly = True
        Me.RchTxtChanges.Size = New System.Drawing.Size(460, 190)
        Me.RchTxtChanges.TabIndex = 1
        Me.RchTxtChanges.Text = ""
        '
        'FrmChangesLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 446)
        Me.Controls.Add(Me.LblChanged)
        Me.Controls.Add(Me.RchTxtChanged)
        Me.Controls.Add(Me.LblChanges)
        Me.Controls.Add(Me.RchTxtChanges)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmChangesLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Changes Log"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblChanged As System.Windows.Forms.Label
    Friend WithEvents RchTxtChanged As System.Windows.Forms.RichTextBox
    Friend WithEvents LblChanges As System.Windows.Forms.Label
    Friend WithEvents RchTxtChanges As System.Windows.Forms.RichTextBox
End Class
