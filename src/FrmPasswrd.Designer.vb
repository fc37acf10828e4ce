<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPasswrd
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPasswrd))
        Me.BtnOK = New System.Windows.Forms.Button
        Me.TxtBxPass = New System.Windows.Forms.TextBox
        Me.LblPass = New System.Windows.Forms.Label
        Me.LblMsg = New System.Windows.Forms.Label
        Me.TxtBxMsg = New System.Windows.Forms.TextBox
        Me.LblFile = New System.Windows.Forms.Label
        Me.ChkAddExt = New System.Windows.Forms.CheckBox
        Me.LblSaveTo = New System.Windows.Forms.Label
        Me.LblPassCon = New System.Windows.Forms.Label
        Me.TxtBxPassCon = New System.Windows.Forms.TextBox
        Me.ChkBxOpnFil = New System.Windows.Forms.CheckBox
        Me.ChkBxShwPwrd = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOK.Location = New System.Drawing.Point(179, 232)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "O&K"
        Me.ToolTip1.SetToolTip(Me.BtnOK, "Start Process")
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'TxtBxPass
        '
        Me.TxtBxPass.Location = New System.Drawing.Point(113, 42)
        Me.TxtBxPass.Name = "TxtBxPass"
        Me.TxtBxPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtBxPass.Size = New System.Drawing.Size(309, 20)
        Me.TxtBxPass.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.TxtBxPass, "Set Password")
        '
        'LblPass
        '
        Me.LblPass.AutoSize = True
        Me.LblPass.Location = New System.Drawing.Point(10, 45)
        Me.LblPass.Name = "LblPass"
        Me.LblPass.Size = New System.Drawing.Size(59, 13)
        Me.LblPass.TabIndex = 1
        Me.LblPass.Text = "&Password: "
        '
        'LblMsg
        '
        Me.LblMsg.AutoSize = True
        Me.LblMsg.Location = New System.Drawing.Point(10, 97)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(80, 13)
        Me.LblMsg.TabIndex = 5
        Me.LblMsg.Text = "&Hint/Message: "
        '
        'TxtBxMsg
        '
        Me.TxtBxMsg.Location = New System.Drawing.Point(113, 94)
        Me.TxtBxMsg.MaxLength = 252
        Me.TxtBxMsg.Name = "TxtBxMsg"
        Me.TxtBxMsg.Size = New System.Drawing.Size(309, 20)
        Me.TxtBxMsg.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.TxtBxMsg, "Show Hint/Message for Password when Decrypting file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Helps if you forget the Passwo" & _
                "rd)")
        '
        'LblFile
        '
        Me.LblFile.AutoEllipsis = True
        Me.LblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile.Location = New System.Drawing.Point(10, 16)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(412, 23)
        Me.LblFile.TabIndex = 0
        Me.LblFile.Text = "File: "
        '
        'ChkAddExt
        '
        Me.ChkAddExt.AutoSize = True
        Me.ChkAddExt.Location = New System.Drawing.Point(13, 65)
        Me.ChkAddExt.Name = "ChkAddExt"
        Me.ChkAddExt.Size = New System.Drawing.Size(94, 17)
        Me.ChkAddExt.TabIndex = 2
        Me.ChkAddExt.Text = "Add &Extension"
        Me.ToolTip1.SetToolTip(Me.ChkAddExt, "Add "".snkef"" Extension to the encrypted file" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for Decrypt and Open the decrypted file " & _
                "directly" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from Windows Explorer")
        Me.ChkAddExt.UseVisualStyleBackColor = True
        '
        'LblSaveTo
        '
        Me.LblSaveTo.AutoEllipsis = True
        Me.LblSaveTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSaveTo.Location = New System.Drawing.Point(10, 39)
        Me.LblSaveTo.Name = "LblSaveTo"
        Me.LblSaveTo.Size = New System.Drawing.Size(412, 23)
        Me.LblSaveTo.TabIndex = 1
        Me.LblSaveTo.Text = "SaveTo: "
        '
        'LblPassCon
        '
        Me.LblPassCon.AutoSize = True
        Me.LblPassCon.Location = New System.Drawing.Point(10, 71)
        Me.LblPassCon.Name = "LblPassCon"
        Me.LblPassCon.Size = New System.Drawing.Size(97, 13)
        Me.LblPassCon.TabIndex = 3
        Me.LblPassCon.Text = "&Confirm Password: "
        '
        'TxtBxPassCon
        '
        Me.TxtBxPassCon.Location = New System.Drawing.Point(113, 68)
        Me.TxtBxPassCon.Name = "TxtBxPassCon"
        Me.TxtBxPassCon.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtBxPassCon.Size = New System.Drawing.Size(309, 20)
        Me.TxtBxPassCon.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TxtBxPassCon, "Confirm Password")
        '
        'ChkBxOpnFil
        '
        Me.ChkBxOpnFil.AutoSize = True
        Me.ChkBxOpnFil.Location = New System.Drawing.Point(113, 65)
        Me.ChkBxOpnFil.Name = "ChkBxOpnFil"
        Me.ChkBxOpnFil.Size = New System.Drawing.Size(71, 17)
        Me.ChkBxOpnFil.TabIndex = 3
        Me.ChkBxOpnFil.Text = "&Open File"
        Me.ToolTip1.SetToolTip(Me.ChkBxOpnFil, "Open File After Decryption Done")
        Me.ChkBxOpnFil.UseVisualStyleBackColor = True
        '
        'ChkBxShwPwrd
        '
        Me.ChkBxShwPwrd.AutoSize = True
        Me.ChkBxShwPwrd.ForeColor = System.Drawing.Color.Red
        Me.ChkBxShwPwrd.Location = New System.Drawing.Point(320, 19)
        Me.ChkBxShwPwrd.Name = "ChkBxShwPwrd"
        Me.ChkBxShwPwrd.Size = New System.Drawing.Size(102, 17)
        Me.ChkBxShwPwrd.TabIndex = 0
        Me.ChkBxShwPwrd.Text = "&Show Password"
        Me.ToolTip1.SetToolTip(Me.ChkBxShwPwrd, "Show Entered Password")
        Me.ChkBxShwPwrd.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblFile)
        Me.GroupBox1.Controls.Add(Me.ChkAddExt)
        Me.GroupBox1.Controls.Add(Me.ChkBxOpnFil)
        Me.GroupBox1.Controls.Add(Me.LblSaveTo)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 92)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkBxShwPwrd)
        Me.GroupBox2.Controls.Add(Me.TxtBxPass)
        Me.GroupBox2.Controls.Add(Me.LblPassCon)
        Me.GroupBox2.Controls.Add(Me.LblPass)
        Me.GroupBox2.Controls.Add(Me.TxtBxPassCon)
        Me.GroupBox2.Controls.Add(Me.LblMsg)
        Me.GroupBox2.Controls.Add(Me.TxtBxMsg)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(430, 125)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Password/Message"
        '
        'FrmPasswrd
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(436, 261)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmPasswrd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Password"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents TxtBxPass As System.Windows.Forms.TextBox
    Friend WithEvents LblPass As System.Windows.Forms.Label
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents TxtBxMsg As System.Windows.Forms.TextBox
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents ChkAddExt As System.Windows.Forms.CheckBox
    Friend WithEvents LblSaveTo As System.Windows.Forms.Label
    Friend WithEvents LblPassCon As System.Windows.Forms.Label
    Friend WithEvents TxtBxPassCon As System.Windows.Forms.TextBox
    Friend WithEvents ChkBxOpnFil As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBxShwPwrd As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
