<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.BtnEnc = New System.Windows.Forms.Button()
        Me.BtnDecr = New System.Windows.Forms.Button()
        Me.OpnFil1 = New System.Windows.Forms.OpenFileDialog()
        Me.SavFil1 = New System.Windows.Forms.SaveFileDialog()
        Me.TmrExit = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAbout = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BtnRegHnd = New System.Windows.Forms.Button()
        Me.BtnUnRegHnd = New System.Windows.Forms.Button()
        Me.BtnUpdt = New System.Windows.Forms.Button()
        Me.BtnDecFol = New System.Windows.Forms.Button()
        Me.BtnEncFol = New System.Windows.Forms.Button()
        Me.PicTitle = New System.Windows.Forms.PictureBox()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TmrProgress = New System.Windows.Forms.Timer(Me.components)
        Me.FolDlgEncFol = New System.Windows.Forms.FolderBrowserDialog()
        Me.BtnHelp = New System.Windows.Forms.Button()
        CType(Me.PicTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnEnc
        '
        Me.BtnEnc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnEnc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEnc.Image = CType(resources.GetObject("BtnEnc.Image"), System.Drawing.Image)
        Me.BtnEnc.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnEnc.Location = New System.Drawing.Point(25, 139)
        Me.BtnEnc.Name = "BtnEnc"
        Me.BtnEnc.Size = New System.Drawing.Size(142, 68)
        Me.BtnEnc.TabIndex = 0
        Me.BtnEnc.Text = "&Encrypt File"
        Me.BtnEnc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnEnc, "Encrypt File with Password")
        Me.BtnEnc.UseVisualStyleBackColor = True
        '
        'BtnDecr
        '
        Me.BtnDecr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDecr.Image = CType(resources.GetObject("BtnDecr.Image"), System.Drawing.Image)
        Me.BtnDecr.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnDecr.Location = New System.Drawing.Point(173, 139)
        Me.BtnDecr.Name = "BtnDecr"
        Me.BtnDecr.Size = New System.Drawing.Size(142, 68)
        Me.BtnDecr.TabIndex = 1
        Me.BtnDecr.Text = "&Decrypt File"
        Me.BtnDecr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnDecr, "Decrypt Encrypted File")
        Me.BtnDecr.UseVisualStyleBackColor = True
        '
        'OpnFil1
        '
        Me.OpnFil1.Title = "Select File"
        '
        'SavFil1
        '
        Me.SavFil1.SupportMultiDottedExtensions = True
        Me.SavFil1.Title = "Save File"
        '
        'TmrExit
        '
        Me.TmrExit.Interval = 1000
        '
        'BtnAbout
        '
        Me.BtnAbout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAbout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAbout.Image = CType(resources.GetObject("BtnAbout.Image"), System.Drawing.Image)
        Me.BtnAbout.Location = New System.Drawing.Point(173, 350)
        Me.BtnAbout.Name = "BtnAbout"
        Me.BtnAbout.Size = New System.Drawing.Size(142, 35)
        Me.BtnAbout.TabIndex = 7
        Me.BtnAbout.Text = "&About"
        Me.BtnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnAbout, "About Software")
        Me.BtnAbout.UseVisualStyleBackColor = True
        '
        'BtnRegHnd
        '
        Me.BtnRegHnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRegHnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRegHnd.Image = CType(resources.GetObject("BtnRegHnd.Image"), System.Drawing.Image)
        Me.BtnRegHnd.Location = New System.Drawing.Point(25, 309)
        Me.BtnRegHnd.Name = "BtnRegHnd"
        Me.BtnRegHnd.Size = New System.Drawing.Size(142, 35)
        Me.BtnRegHnd.TabIndex = 4
        Me.BtnRegHnd.Text = "&Register Handler"
        Me.BtnRegHnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnRegHnd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnRegHnd, "Register .snkef file extension and File Context menu(File Right Click menu)")
        Me.BtnRegHnd.UseVisualStyleBackColor = True
        '
        'BtnUnRegHnd
        '
        Me.BtnUnRegHnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUnRegHnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUnRegHnd.Image = CType(resources.GetObject("BtnUnRegHnd.Image"), System.Drawing.Image)
        Me.BtnUnRegHnd.Location = New System.Drawing.Point(173, 309)
        Me.BtnUnRegHnd.Name = "BtnUnRegHnd"
        Me.BtnUnRegHnd.Size = New System.Drawing.Size(142, 35)
        Me.BtnUnRegHnd.TabIndex = 5
        Me.BtnUnRegHnd.Text = "&Unregister Handler"
        Me.BtnUnRegHnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnUnRegHnd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnUnRegHnd, "Unregister .snkef file extension and File Context menu(File Right Click menu)")
        Me.BtnUnRegHnd.UseVisualStyleBackColor = True
        '
        'BtnUpdt
        '
        Me.BtnUpdt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUpdt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUpdt.Image = CType(resources.GetObject("BtnUpdt.Image"), System.Drawing.Image)
        Me.BtnUpdt.Location = New System.Drawing.Point(25, 350)
        Me.BtnUpdt.Name = "BtnUpdt"
        Me.BtnUpdt.Size = New System.Drawing.Size(142, 35)
        Me.BtnUpdt.TabIndex = 6
        Me.BtnUpdt.Text = "&Check For Updates"
        Me.BtnUpdt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnUpdt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnUpdt, "About Software")
        Me.BtnUpdt.UseVisualStyleBackColor = True
        '
        'BtnDecFol
        '
        Me.BtnDecFol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDecFol.Image = CType(resources.GetObject("BtnDecFol.Image"), System.Drawing.Image)
        Me.BtnDecFol.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnDecFol.Location = New System.Drawing.Point(173, 213)
        Me.BtnDecFol.Name = "BtnDecFol"
        Me.BtnDecFol.Size = New System.Drawing.Size(142, 68)
        Me.BtnDecFol.TabIndex = 3
        Me.BtnDecFol.Text = "Decrypt F&older"
        Me.BtnDecFol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnDecFol, "Decrypt Encrypted Folder")
        Me.BtnDecFol.UseVisualStyleBackColor = True
        '
        'BtnEncFol
        '
        Me.BtnEncFol.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnEncFol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEncFol.Image = CType(resources.GetObject("BtnEncFol.Image"), System.Drawing.Image)
        Me.BtnEncFol.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnEncFol.Location = New System.Drawing.Point(25, 213)
        Me.BtnEncFol.Name = "BtnEncFol"
        Me.BtnEncFol.Size = New System.Drawing.Size(142, 68)
        Me.BtnEncFol.TabIndex = 2
        Me.BtnEncFol.Text = "Encrypt &Folder"
        Me.BtnEncFol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.BtnEncFol, "Encrypt Folder and Files inside the Folder with Password")
        Me.BtnEncFol.UseVisualStyleBackColor = True
        '
        'PicTitle
        '
        Me.PicTitle.Image = CType(resources.GetObject("PicTitle.Image"), System.Drawing.Image)
        Me.PicTitle.Location = New System.Drawing.Point(120, 12)
        Me.PicTitle.Name = "PicTitle"
        Me.PicTitle.Size = New System.Drawing.Size(100, 69)
        Me.PicTitle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicTitle.TabIndex = 3
        Me.PicTitle.TabStop = False
        '
        'LblTitle
        '
        Me.LblTitle.AutoSize = True
        Me.LblTitle.Font = New System.Drawing.Font("Times New Roman", 21.75!, CType(((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) _
                    Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(23, 84)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(294, 33)
        Me.LblTitle.TabIndex = 4
        Me.LblTitle.Text = "Simple File Encryption"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Panel1.Location = New System.Drawing.Point(2, 302)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 1)
        Me.Panel1.TabIndex = 7
        '
        'TmrProgress
        '
        Me.TmrProgress.Interval = 2000
        '
        'FolDlgEncFol
        '
        Me.FolDlgEncFol.Description = "Select folder to Encrypt"
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.Location = New System.Drawing.Point(308, 2)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(30, 30)
        Me.BtnHelp.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.BtnHelp, "Help")
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(340, 394)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnDecFol)
        Me.Controls.Add(Me.BtnEncFol)
        Me.Controls.Add(Me.BtnUpdt)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnUnRegHnd)
        Me.Controls.Add(Me.BtnRegHnd)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.PicTitle)
        Me.Controls.Add(Me.BtnAbout)
        Me.Controls.Add(Me.BtnDecr)
        Me.Controls.Add(Me.BtnEnc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Simple File Encryption"
        CType(Me.PicTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnEnc As System.Windows.Forms.Button
    Friend WithEvents BtnDecr As System.Windows.Forms.Button
    Friend WithEvents OpnFil1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SavFil1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TmrExit As System.Windows.Forms.Timer
    Friend WithEvents BtnAbout As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PicTitle As System.Windows.Forms.PictureBox
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents BtnRegHnd As System.Windows.Forms.Button
    Friend WithEvents BtnUnRegHnd As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnUpdt As System.Windows.Forms.Button
    Friend WithEvents TmrProgress As System.Windows.Forms.Timer
    Friend WithEvents BtnDecFol As System.Windows.Forms.Button
    Friend WithEvents BtnEncFol As System.Windows.Forms.Button
    Friend WithEvents FolDlgEncFol As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BtnHelp As System.Windows.Forms.Button

End Class
