<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgFileOverwrite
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.BtnOverAll = New System.Windows.Forms.Button
        Me.BtnRenAll = New System.Windows.Forms.Button
        Me.BtnSkipAll = New System.Windows.Forms.Button
        Me.BtnRen = New System.Windows.Forms.Button
        Me.BtnOver = New System.Windows.Forms.Button
        Me.BtnSkip = New System.Windows.Forms.Button
        Me.BtnCancelExtrct = New System.Windows.Forms.Button
        Me.TxtBxMsg = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOverAll, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnRenAll, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSkipAll, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnRen, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOver, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSkip, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnCancelExtrct, 1, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(138, 166)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(327, 95)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BtnOverAll
        '
        Me.BtnOverAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnOverAll.Location = New System.Drawing.Point(17, 35)
        Me.BtnOverAll.Name = "BtnOverAll"
        Me.BtnOverAll.Size = New System.Drawing.Size(75, 23)
        Me.BtnOverAll.TabIndex = 3
        Me.BtnOverAll.Text = "Overwrite All"
        '
        'BtnRenAll
        '
        Me.BtnRenAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnRenAll.Location = New System.Drawing.Point(126, 35)
        Me.BtnRenAll.Name = "BtnRenAll"
        Me.BtnRenAll.Size = New System.Drawing.Size(75, 23)
        Me.BtnRenAll.TabIndex = 4
        Me.BtnRenAll.Text = "Rename All"
        '
        'BtnSkipAll
        '
        Me.BtnSkipAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnSkipAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnSkipAll.Location = New System.Drawing.Point(235, 35)
        Me.BtnSkipAll.Name = "BtnSkipAll"
        Me.BtnSkipAll.Size = New System.Drawing.Size(75, 23)
        Me.BtnSkipAll.TabIndex = 5
        Me.BtnSkipAll.Text = "Skip All"
        '
        'BtnRen
        '
        Me.BtnRen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnRen.Location = New System.Drawing.Point(126, 4)
        Me.BtnRen.Name = "BtnRen"
        Me.BtnRen.Size = New System.Drawing.Size(75, 23)
        Me.BtnRen.TabIndex = 1
        Me.BtnRen.Text = "Rename"
        '
        'BtnOver
        '
        Me.BtnOver.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnOver.Location = New System.Drawing.Point(17, 4)
        Me.BtnOver.Name = "BtnOver"
        Me.BtnOver.Size = New System.Drawing.Size(75, 23)
        Me.BtnOver.TabIndex = 0
        Me.BtnOver.Text = "Overwrite"
        '
        'BtnSkip
        '
        Me.BtnSkip.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnSkip.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnSkip.Location = New System.Drawing.Point(235, 4)
        Me.BtnSkip.Name = "BtnSkip"
        Me.BtnSkip.Size = New System.Drawing.Size(75, 23)
        Me.BtnSkip.TabIndex = 2
        Me.BtnSkip.Text = "Skip"
        '
        'BtnCancelExtrct
        '
        Me.BtnCancelExtrct.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnCancelExtrct.Location = New System.Drawing.Point(112, 67)
        Me.BtnCancelExtrct.Name = "BtnCancelExtrct"
        Me.BtnCancelExtrct.Size = New System.Drawing.Size(102, 23)
        Me.BtnCancelExtrct.TabIndex = 6
        Me.BtnCancelExtrct.Text = "Cancel"
        '
        'TxtBxMsg
        '
        Me.TxtBxMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtBxMsg.Location = New System.Drawing.Point(12, 12)
        Me.TxtBxMsg.Multiline = True
        Me.TxtBxMsg.Name = "TxtBxMsg"
        Me.TxtBxMsg.ReadOnly = True
        Me.TxtBxMsg.ShortcutsEnabled = False
        Me.TxtBxMsg.Size = New System.Drawing.Size(579, 148)
        Me.TxtBxMsg.TabIndex = 7
        Me.TxtBxMsg.Text = "File Already Exist: "
        '
        'DlgFileOverwrite
        '
        Me.AcceptButton = Me.BtnOver
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnSkip
        Me.ClientSize = New System.Drawing.Size(603, 273)
        Me.Controls.Add(Me.TxtBxMsg)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgFileOverwrite"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Already Exist"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOver As System.Windows.Forms.Button
    Friend WithEvents BtnSkip As System.Windows.Forms.Button
    Friend WithEvents BtnRen As System.Windows.Forms.Button
    Friend WithEvents BtnOverAll As System.Windows.Forms.Button
    Friend WithEvents BtnRenAll As System.Windows.Forms.Button
    Friend WithEvents BtnSkipAll As System.Windows.Forms.Button
    Friend WithEvents TxtBxMsg As System.Windows.Forms.TextBox
    Friend WithEvents BtnCancelExtrct As System.Windows.Forms.Button
End Class
