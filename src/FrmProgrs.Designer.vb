<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProgrs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProgrs))
        Me.LblWait = New System.Windows.Forms.Label()
        Me.LblFile = New System.Windows.Forms.Label()
        Me.LblSaveTo = New System.Windows.Forms.Label()
        Me.ProgBar1 = New System.Windows.Forms.ProgressBar()
        Me.LblProgrss = New System.Windows.Forms.Label()
        Me.LblProgrssFile = New System.Windows.Forms.Label()
        Me.ProgBarFile = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LblWait
        '
        Me.LblWait.AutoEllipsis = True
        Me.LblWait.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWait.Location = New System.Drawing.Point(13, 9)
        Me.LblWait.Name = "LblWait"
        Me.LblWait.Size = New System.Drawing.Size(388, 65)
        Me.LblWait.TabIndex = 0
        Me.LblWait.Text = "Please Wait..."
        Me.LblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblFile
        '
        Me.LblFile.AutoEllipsis = True
        Me.LblFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile.Location = New System.Drawing.Point(13, 84)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(388, 25)
        Me.LblFile.TabIndex = 1
        Me.LblFile.Text = "File:"
        Me.LblFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSaveTo
        '
        Me.LblSaveTo.AutoEllipsis = True
        Me.LblSaveTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSaveTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSaveTo.Location = New System.Drawing.Point(13, 112)
        Me.LblSaveTo.Name = "LblSaveTo"
        Me.LblSaveTo.Size = New System.Drawing.Size(388, 25)
        Me.LblSaveTo.TabIndex = 2
        Me.LblSaveTo.Text = "SaveTo: "
        Me.LblSaveTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgBar1
        '
        Me.ProgBar1.Location = New System.Drawing.Point(13, 167)
        Me.ProgBar1.Name = "ProgBar1"
        Me.ProgBar1.Size = New System.Drawing.Size(388, 23)
        Me.ProgBar1.TabIndex = 3
        '
        'LblProgrss
        '
        Me.LblProgrss.AutoSize = True
        Me.LblProgrss.Location = New System.Drawing.Point(13, 151)
        Me.LblProgrss.Name = "LblProgrss"
        Me.LblProgrss.Size = New System.Drawing.Size(104, 13)
        Me.LblProgrss.TabIndex = 4
        Me.LblProgrss.Text = "Overall Progress: 0%"
        '
        'LblProgrssFile
        '
        Me.LblProgrssFile.AutoSize = True
        Me.LblProgrssFile.Location = New System.Drawing.Point(13, 193)
        Me.LblProgrssFile.Name = "LblProgrssFile"
        Me.LblProgrssFile.Size = New System.Drawing.Size(124, 13)
        Me.LblProgrssFile.TabIndex = 6
        Me.LblProgrssFile.Text = "Current File Progress: 0%"
        '
        'ProgBarFile
        '
        Me.ProgBarFile.Location = New System.Drawing.Point(13, 209)
        Me.ProgBarFile.Name = "ProgBarFile"
        Me.ProgBarFile.Size = New System.Drawing.Size(388, 23)
        Me.ProgBarFile.TabIndex = 5
        '
        'FrmProgrs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 243)
        Me.Controls.Add(Me.LblProgrssFile)
        Me.Controls.Add(Me.ProgBarFile)
        Me.Controls.Add(Me.LblProgrss)
        Me.Controls.Add(Me.ProgBar1)
        Me.Controls.Add(Me.LblSaveTo)
        Me.Controls.Add(Me.LblFile)
        Me.Controls.Add(Me.LblWait)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmProgrs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Progress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblWait As System.Windows.Forms.Label
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents LblSaveTo As System.Windows.Forms.Label
    Friend WithEvents ProgBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LblProgrss As System.Windows.Forms.Label
    Friend WithEvents LblProgrssFile As System.Windows.Forms.Label
    Friend WithEvents ProgBarFile As System.Windows.Forms.ProgressBar
End Class
