<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSearch))
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.TxtBxSearch = New System.Windows.Forms.TextBox()
        Me.ChkBxSubDir = New System.Windows.Forms.CheckBox()
        Me.RdBtnSrchAll = New System.Windows.Forms.RadioButton()
        Me.RdBtnCurFol = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnSearch
        '
        Me.BtnSearch.Location = New System.Drawing.Point(353, 19)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(75, 23)
        Me.BtnSearch.TabIndex = 5
        Me.BtnSearch.Text = "&Search"
        Me.BtnSearch.UseVisualStyleBackColor = True
        '
        'TxtBxSearch
        '
        Me.TxtBxSearch.Location = New System.Drawing.Point(80, 21)
        Me.TxtBxSearch.Name = "TxtBxSearch"
        Me.TxtBxSearch.Size = New System.Drawing.Size(266, 20)
        Me.TxtBxSearch.TabIndex = 1
        '
        'ChkBxSubDir
        '
        Me.ChkBxSubDir.AutoSize = True
        Me.ChkBxSubDir.Checked = True
        Me.ChkBxSubDir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBxSubDir.Location = New System.Drawing.Point(308, 58)
        Me.ChkBxSubDir.Name = "ChkBxSubDir"
        Me.ChkBxSubDir.Size = New System.Drawing.Size(120, 17)
        Me.ChkBxSubDir.TabIndex = 4
        Me.ChkBxSubDir.Text = "Include Sub &Folders"
        Me.ChkBxSubDir.UseVisualStyleBackColor = True
        '
        'RdBtnSrchAll
        '
        Me.RdBtnSrchAll.AutoSize = True
        Me.RdBtnSrchAll.Location = New System.Drawing.Point(12, 56)
        Me.RdBtnSrchAll.Name = "RdBtnSrchAll"
        Me.RdBtnSrchAll.Size = New System.Drawing.Size(123, 17)
        Me.RdBtnSrchAll.TabIndex = 2
        Me.RdBtnSrchAll.Text = "Search in &Whole File"
        Me.RdBtnSrchAll.UseVisualStyleBackColor = True
        '
        'RdBtnCurFol
        '
        Me.RdBtnCurFol.AutoSize = True
        Me.RdBtnCurFol.Checked = True
        Me.RdBtnCurFol.Location = New System.Drawing.Point(141, 57)
        Me.RdBtnCurFol.Name = "RdBtnCurFol"
        Me.RdBtnCurFol.Size = New System.Drawing.Size(161, 17)
        Me.RdBtnCurFol.TabIndex = 3
        Me.RdBtnCurFol.TabStop = True
        Me.RdBtnCurFol.Text = "Search in &Current Folder only"
        Me.RdBtnCurFol.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Se&arch For: "
        '
        'FrmSearch
        '
        Me.AcceptButton = Me.BtnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 85)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RdBtnCurFol)
        Me.Controls.Add(Me.RdBtnSrchAll)
        Me.Controls.Add(Me.ChkBxSubDir)
        Me.Controls.Add(Me.TxtBxSearch)
        Me.Controls.Add(Me.BtnSearch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents TxtBxSearch As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxSubDir As System.Windows.Forms.CheckBox
    Friend WithEvents RdBtnSrchAll As System.Windows.Forms.RadioButton
    Friend WithEvents RdBtnCurFol As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
