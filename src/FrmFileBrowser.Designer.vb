Partial Class FrmFileBrowser
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure .Is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFileBrowser))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Refresh")
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImgListIconsSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnBack = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ClmName = New System.Windows.Forms.ColumnHeader
        Me.ClmSize = New System.Windows.Forms.ColumnHeader
        Me.ClmLastModified = New System.Windows.Forms.ColumnHeader
        Me.ClmCreated = New System.Windows.Forms.ColumnHeader
        Me.ClmExt = New System.Windows.Forms.ColumnHeader
        Me.ClmAttrib = New System.Windows.Forms.ColumnHeader
        Me.ImgListIconsLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.PicBxPreview = New System.Windows.Forms.PictureBox
        Me.LblFileName = New System.Windows.Forms.Label
        Me.LblFileSize = New System.Windows.Forms.Label
        Me.LblLastModifi = New System.Windows.Forms.Label
        Me.CombBoxView = New System.Windows.Forms.ComboBox
        Me.LblView = New System.Windows.Forms.Label
        Me.ChkBxPreview = New System.Windows.Forms.CheckBox
        Me.RchTxtBxPreview = New System.Windows.Forms.RichTextBox
        Me.LblDimensions = New System.Windows.Forms.Label
        Me.GrpBxProperties = New System.Windows.Forms.GroupBox
        Me.LblDateCreated = New System.Windows.Forms.Label
        Me.CmbBxDirList = New System.Windows.Forms.ComboBox
        Me.BtnExtr = New System.Windows.Forms.Button
        Me.BtnRename = New System.Windows.Forms.Button
        Me.BtnDelete = New System.Windows.Forms.Button
        Me.BtnAddFile = New System.Windows.Forms.Button
        Me.BtnNewFol = New System.Windows.Forms.Button
        Me.BtnAddFol = New System.Windows.Forms.Button
        Me.ChkBxSave = New System.Windows.Forms.CheckBox
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnRefresh = New System.Windows.Forms.Button
        Me.BtnOkDirList = New System.Windows.Forms.Button
        Me.NumbPreviewSize = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.LblNumSelFilsLV = New System.Windows.Forms.Label
        Me.LblNumTotFilsTV = New System.Windows.Forms.Label
        Me.BtnChngLog = New System.Windows.Forms.Button
        Me.ConMenuFiles = New System.Windows.Forms.ContextMenu
        Me.MenuItmOpen = New System.Windows.Forms.MenuItem
        Me.MenuItmExtr = New System.Windows.Forms.MenuItem
        Me.MenuItmRen = New System.Windows.Forms.MenuItem
        Me.MenuItmDel = New System.Windows.Forms.MenuItem
        Me.MenuItmSeparat = New System.Windows.Forms.MenuItem
        Me.MenuItmCut = New System.Windows.Forms.MenuItem
        Me.MenuItmCopy = New System.Windows.Forms.MenuItem
        Me.MenuItmPaste = New System.Windows.Forms.MenuItem
        Me.MenuItmSeparat2 = New System.Windows.Forms.MenuItem
        Me.MenuItmAddFol = New System.Windows.Forms.MenuItem
        Me.MenuItmAddFil = New System.Windows.Forms.MenuItem
        Me.MenuItmNewFol = New System.Windows.Forms.MenuItem
        Me.MenuItmSeparat1 = New System.Windows.Forms.MenuItem
        Me.MenuItmView = New System.Windows.Forms.MenuItem
        Me.MenuItmLargIcon = New System.Windows.Forms.MenuItem
        Me.MenuItmDetail = New System.Windows.Forms.MenuItem
        Me.MenuItmSmlIcon = New System.Windows.Forms.MenuItem
        Me.MenuItmList = New System.Windows.Forms.MenuItem
        Me.MenuItmTile = New System.Windows.Forms.MenuItem
        Me.MenuItmTree = New System.Windows.Forms.MenuItem
        Me.MenuItmSort = New System.Windows.Forms.MenuItem
        Me.MenuItmName = New System.Windows.Forms.MenuItem
        Me.MenuItmSize = New System.Windows.Forms.MenuItem
        Me.MenuItmModif = New System.Windows.Forms.MenuItem
        Me.MenuItmCreat = New System.Windows.Forms.MenuItem
        Me.MenuItmAttrib = New System.Windows.Forms.MenuItem
        Me.MenuItmRefresh = New System.Windows.Forms.MenuItem
        Me.LstViewSearch = New System.Windows.Forms.ListView
        Me.ClmNameSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmPathSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmSizeSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmModifSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmCreateSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmExtSrch = New System.Windows.Forms.ColumnHeader
        Me.ClmAttrbSrch = New System.Windows.Forms.ColumnHeader
        Me.LblNumSelFilsLVSrch = New System.Windows.Forms.Label
        Me.TmrListViewItmSel = New System.Windows.Forms.Timer(Me.components)
        Me.BtnSearch = New System.Windows.Forms.Button
        Me.FolBrFileExtrct = New System.Windows.Forms.FolderBrowserDialog
        Me.TmrProgress = New System.Windows.Forms.Timer(Me.components)
        Me.LblPicBxHelp = New System.Windows.Forms.Label
        Me.OpnFilDlgAddFil = New System.Windows.Forms.OpenFileDialog
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.TrVDrop = New System.Windows.Forms.TreeView
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.FolBrAddFol = New System.Windows.Forms.FolderBrowserDialog
        Me.TmrTrVDropExpand = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PicBxPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBxProperties.SuspendLayout()
        CType(Me.NumbPreviewSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        'TreeView1
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImgListIconsSmall
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(3, 32)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(470, 398)
        Me.TreeView1.TabIndex = 8
        'ImgListIconsSmall
        Me.ImgListIconsSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgListIconsSmall.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImgListIconsSmall.TransparentColor = System.Drawing.Color.Transparent
        'BtnBack
        Me.BtnBack.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnBack.BackgroundImage = CType(resources.GetObject("BtnBack.BackgroundImage"), System.Drawing.Image)
        Me.BtnBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBack.Location = New System.Drawing.Point(4, 6)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(29, 24)
        Me.BtnBack.TabIndex = 0
        Me.BtnBack.UseVisualStyleBackColor = False
        'ListView1
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.AllowDrop = True
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClmName, Me.ClmSize, Me.ClmLastModified, Me.ClmCreated, Me.ClmExt, Me.ClmAttrib})
        Me.ListView1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelEdit = True
        Me.ListView1.LargeImageList = Me.ImgListIconsLarge
        Me.ListView1.Location = New System.Drawing.Point(4, 32)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(470, 398)
        Me.ListView1.SmallImageList = Me.ImgListIconsSmall
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        'ClmName
        Me.ClmName.Text = "Name"
        Me.ClmName.Width = 260
        'ClmSize
        Me.ClmSize.Text = "Size"
        Me.ClmSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'ClmLastModified
        Me.ClmLastModified.Text = "Last Modified"
        Me.ClmLastModified.Width = 135
        'ClmCreated
        Me.ClmCreated.Text = "Date Created"
        Me.ClmCreated.Width = 135
        'ClmExt
        Me.ClmExt.DisplayIndex = 5
        Me.ClmExt.Text = "Extension"
        'ClmAttrib
        Me.ClmAttrib.DisplayIndex = 4
        Me.ClmAttrib.Text = "Attributes"
        Me.ClmAttrib.Width = 135
        'ImgListIconsLarge
        Me.ImgListIconsLarge.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgListIconsLarge.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImgListIconsLarge.TransparentColor = System.Drawing.Color.Transparent
        'PicBxPreview
        Me.PicBxPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicBxPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicBxPreview.ErrorImage = CType(resources.GetObject("PicBxPreview.ErrorImage"), System.Drawing.Image)
        Me.PicBxPreview.Location = New System.Drawing.Point(3, 16)
        Me.PicBxPreview.Name = "PicBxPreview"
        Me.PicBxPreview.Size = New System.Drawing.Size(291, 269)
        Me.PicBxPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBxPreview.TabIndex = 4
        Me.PicBxPreview.TabStop = False
        'LblFileName
        Me.LblFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFileName.AutoEllipsis = True
        Me.LblFileName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblFileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFileName.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblFileName.Location = New System.Drawing.Point(6, 16)
        Me.LblFileName.Name = "LblFileName"
        Me.LblFileName.Size = New System.Drawing.Size(286, 17)
        Me.LblFileName.TabIndex = 0
        Me.LblFileName.Text = "Name: "
        Me.LblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblFileSize
        Me.LblFileSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFileSize.AutoEllipsis = True
        Me.LblFileSize.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblFileSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFileSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFileSize.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblFileSize.Location = New System.Drawing.Point(6, 38)
        Me.LblFileSize.Name = "LblFileSize"
        Me.LblFileSize.Size = New System.Drawing.Size(286, 17)
        Me.LblFileSize.TabIndex = 1
        Me.LblFileSize.Text = "Size: "
        Me.LblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'LblLastModifi
        Me.LblLastModifi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblLastModifi.AutoEllipsis = True
        Me.LblLastModifi.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblLastModifi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblLastModifi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLastModifi.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblLastModifi.Location = New System.Drawing.Point(6, 82)
        Me.LblLastModifi.Name = "LblLastModifi"
        Me.LblLastModifi.Size = New System.Drawing.Size(286, 17)
        Me.LblLastModifi.TabIndex = 2
        Me.LblLastModifi.Text = "Last Modified: "
        Me.LblLastModifi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CombBoxView
        Me.CombBoxView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CombBoxView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombBoxView.FormattingEnabled = True
        Me.CombBoxView.Items.AddRange(New Object() {"Large Icon", "Details", "Small Icon", "List", "Tile", "TreeView", "Search"})
        Me.CombBoxView.Location = New System.Drawing.Point(381, 6)
        Me.CombBoxView.Name = "CombBoxView"
        Me.CombBoxView.Size = New System.Drawing.Size(91, 21)
        Me.CombBoxView.TabIndex = 5
        'LblView
        Me.LblView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblView.AutoSize = True
        Me.LblView.Location = New System.Drawing.Point(339, 9)
        Me.LblView.Name = "LblView"
        Me.LblView.Size = New System.Drawing.Size(36, 13)
        Me.LblView.TabIndex = 4
        Me.LblView.Text = "&View: "
        'ChkBxPreview
        Me.ChkBxPreview.AutoSize = True
        Me.ChkBxPreview.Checked = True
        Me.ChkBxPreview.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBxPreview.Location = New System.Drawing.Point(6, 3)
        Me.ChkBxPreview.Name = "ChkBxPreview"
        Me.ChkBxPreview.Size = New System.Drawing.Size(182, 17)
        Me.ChkBxPreview.TabIndex = 12
        Me.ChkBxPreview.Text = "&Preview if the file size is less then"
        Me.ChkBxPreview.UseVisualStyleBackColor = True
        'RchTxtBxPreview
        Me.RchTxtBxPreview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RchTxtBxPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RchTxtBxPreview.Location = New System.Drawing.Point(3, 16)
        Me.RchTxtBxPreview.Name = "RchTxtBxPreview"
        Me.RchTxtBxPreview.Size = New System.Drawing.Size(291, 269)
        Me.RchTxtBxPreview.TabIndex = 6
        Me.RchTxtBxPreview.Text = ""
        'LblDimensions
        Me.LblDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDimensions.AutoEllipsis = True
        Me.LblDimensions.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblDimensions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblDimensions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDimensions.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblDimensions.Location = New System.Drawing.Point(6, 104)
        Me.LblDimensions.Name = "LblDimensions"
        Me.LblDimensions.Size = New System.Drawing.Size(286, 17)
        Me.LblDimensions.TabIndex = 3
        Me.LblDimensions.Text = "Dimensions: "
        Me.LblDimensions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'GrpBxProperties
        Me.GrpBxProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GrpBxProperties.Controls.Add(Me.LblDateCreated)
        Me.GrpBxProperties.Controls.Add(Me.LblFileName)
        Me.GrpBxProperties.Controls.Add(Me.LblDimensions)
        Me.GrpBxProperties.Controls.Add(Me.LblFileSize)
        Me.GrpBxProperties.Controls.Add(Me.LblLastModifi)
        Me.GrpBxProperties.Location = New System.Drawing.Point(1, 1)
        Me.GrpBxProperties.Name = "GrpBxProperties"
        Me.GrpBxProperties.Size = New System.Drawing.Size(298, 129)
        Me.GrpBxProperties.TabIndex = 23
        Me.GrpBxProperties.TabStop = False
        Me.GrpBxProperties.Text = "Properties"
        'LblDateCreated
        Me.LblDateCreated.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDateCreated.AutoEllipsis = True
        Me.LblDateCreated.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblDateCreated.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblDateCreated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDateCreated.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblDateCreated.Location = New System.Drawing.Point(6, 60)
        Me.LblDateCreated.Name = "LblDateCreated"
        Me.LblDateCreated.Size = New System.Drawing.Size(286, 17)
        Me.LblDateCreated.TabIndex = 4
        Me.LblDateCreated.Text = "Date Created: "
        Me.LblDateCreated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CmbBxDirList
        Me.CmbBxDirList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBxDirList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.CmbBxDirList.Location = New System.Drawing.Point(38, 6)
        Me.CmbBxDirList.Name = "CmbBxDirList"
        Me.CmbBxDirList.Size = New System.Drawing.Size(241, 21)
        Me.CmbBxDirList.Sorted = True
        Me.CmbBxDirList.TabIndex = 1
        'BtnExtr
        Me.BtnExtr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnExtr.Image = CType(resources.GetObject("BtnExtr.Image"), System.Drawing.Image)
        Me.BtnExtr.Location = New System.Drawing.Point(261, 2)
        Me.BtnExtr.Name = "BtnExtr"
        Me.BtnExtr.Size = New System.Drawing.Size(80, 47)
        Me.BtnExtr.TabIndex = 3
        Me.BtnExtr.Text = "E&xtract"
        Me.BtnExtr.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnExtr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnExtr.UseCompatibleTextRendering = True
        Me.BtnExtr.UseVisualStyleBackColor = False
        'BtnRename
        Me.BtnRename.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnRename.Image = CType(resources.GetObject("BtnRename.Image"), System.Drawing.Image)
        Me.BtnRename.Location = New System.Drawing.Point(346, 2)
        Me.BtnRename.Name = "BtnRename"
        Me.BtnRename.Size = New System.Drawing.Size(80, 47)
        Me.BtnRename.TabIndex = 4
        Me.BtnRename.Text = "&Rename"
        Me.BtnRename.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnRename.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnRename.UseCompatibleTextRendering = True
        Me.BtnRename.UseVisualStyleBackColor = False
        'BtnDelete
        Me.BtnDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnDelete.Image = CType(resources.GetObject("BtnDelete.Image"), System.Drawing.Image)
        Me.BtnDelete.Location = New System.Drawing.Point(432, 2)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(80, 47)
        Me.BtnDelete.TabIndex = 5
        Me.BtnDelete.Text = "Dele&te"
        Me.BtnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnDelete.UseCompatibleTextRendering = True
        Me.BtnDelete.UseVisualStyleBackColor = False
        'BtnAddFile
        Me.BtnAddFile.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnAddFile.Image = CType(resources.GetObject("BtnAddFile.Image"), System.Drawing.Image)
        Me.BtnAddFile.Location = New System.Drawing.Point(3, 2)
        Me.BtnAddFile.Name = "BtnAddFile"
        Me.BtnAddFile.Size = New System.Drawing.Size(80, 47)
        Me.BtnAddFile.TabIndex = 0
        Me.BtnAddFile.Text = "Add &File"
        Me.BtnAddFile.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnAddFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnAddFile.UseCompatibleTextRendering = True
        Me.BtnAddFile.UseVisualStyleBackColor = False
        'BtnNewFol
        Me.BtnNewFol.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnNewFol.Image = CType(resources.GetObject("BtnNewFol.Image"), System.Drawing.Image)
        Me.BtnNewFol.Location = New System.Drawing.Point(175, 2)
        Me.BtnNewFol.Name = "BtnNewFol"
        Me.BtnNewFol.Size = New System.Drawing.Size(80, 47)
        Me.BtnNewFol.TabIndex = 2
        Me.BtnNewFol.Text = "&New Folder"
        Me.BtnNewFol.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnNewFol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnNewFol.UseCompatibleTextRendering = True
        Me.BtnNewFol.UseVisualStyleBackColor = False
        'BtnAddFol
        Me.BtnAddFol.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnAddFol.Image = CType(resources.GetObject("BtnAddFol.Image"), System.Drawing.Image)
        Me.BtnAddFol.Location = New System.Drawing.Point(89, 2)
        Me.BtnAddFol.Name = "BtnAddFol"
        Me.BtnAddFol.Size = New System.Drawing.Size(80, 47)
        Me.BtnAddFol.TabIndex = 1
        Me.BtnAddFol.Text = "Add F&older"
        Me.BtnAddFol.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnAddFol.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnAddFol.UseCompatibleTextRendering = True
        Me.BtnAddFol.UseVisualStyleBackColor = False
        'ChkBxSave
        Me.ChkBxSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChkBxSave.AutoSize = True
        Me.ChkBxSave.Location = New System.Drawing.Point(397, 436)
        Me.ChkBxSave.Name = "ChkBxSave"
        Me.ChkBxSave.Size = New System.Drawing.Size(76, 17)
        Me.ChkBxSave.TabIndex = 11
        Me.ChkBxSave.Text = "&Auto Save"
        Me.ChkBxSave.UseVisualStyleBackColor = True
        'BtnSave
        Me.BtnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSave.Location = New System.Drawing.Point(316, 432)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(75, 23)
        Me.BtnSave.TabIndex = 10
        Me.BtnSave.Text = "&Save"
        Me.BtnSave.UseVisualStyleBackColor = False
        'BtnRefresh
        Me.BtnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRefresh.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnRefresh.BackgroundImage = CType(resources.GetObject("BtnRefresh.BackgroundImage"), System.Drawing.Image)
        Me.BtnRefresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BtnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRefresh.Location = New System.Drawing.Point(312, 6)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(21, 21)
        Me.BtnRefresh.TabIndex = 3
        Me.BtnRefresh.UseVisualStyleBackColor = False
        'BtnOkDirList
        Me.BtnOkDirList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOkDirList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnOkDirList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOkDirList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOkDirList.Location = New System.Drawing.Point(285, 6)
        Me.BtnOkDirList.Name = "BtnOkDirList"
        Me.BtnOkDirList.Size = New System.Drawing.Size(21, 21)
        Me.BtnOkDirList.TabIndex = 3
        Me.BtnOkDirList.Text = ">"
        Me.BtnOkDirList.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnOkDirList.UseVisualStyleBackColor = False
        'NumbPreviewSize
        Me.NumbPreviewSize.Location = New System.Drawing.Point(194, 2)
        Me.NumbPreviewSize.Name = "NumbPreviewSize"
        Me.NumbPreviewSize.Size = New System.Drawing.Size(45, 20)
        Me.NumbPreviewSize.TabIndex = 13
        Me.NumbPreviewSize.Value = New Decimal(New Integer() {20, 0, 0, 0})
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(245, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "MB"
        'LblNumSelFilsLV
        Me.LblNumSelFilsLV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblNumSelFilsLV.AutoSize = True
        Me.LblNumSelFilsLV.Location = New System.Drawing.Point(3, 437)
        Me.LblNumSelFilsLV.Name = "LblNumSelFilsLV"
        Me.LblNumSelFilsLV.Size = New System.Drawing.Size(104, 13)
        Me.LblNumSelFilsLV.TabIndex = 21
        Me.LblNumSelFilsLV.Text = "0 of 0 items selected"
        Me.LblNumSelFilsLV.Visible = False
        'LblNumTotFilsTV
        Me.LblNumTotFilsTV.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblNumTotFilsTV.AutoSize = True
        Me.LblNumTotFilsTV.Location = New System.Drawing.Point(3, 437)
        Me.LblNumTotFilsTV.Name = "LblNumTotFilsTV"
        Me.LblNumTotFilsTV.Size = New System.Drawing.Size(55, 13)
        Me.LblNumTotFilsTV.TabIndex = 22
        Me.LblNumTotFilsTV.Text = "Total Files"
        Me.LblNumTotFilsTV.Visible = False
        'BtnChngLog
        Me.BtnChngLog.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnChngLog.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnChngLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnChngLog.Location = New System.Drawing.Point(223, 432)
        Me.BtnChngLog.Name = "BtnChngLog"
        Me.BtnChngLog.Size = New System.Drawing.Size(87, 23)
        Me.BtnChngLog.TabIndex = 9
        Me.BtnChngLog.Text = "Changes &Log"
        Me.BtnChngLog.UseVisualStyleBackColor = False
        'ConMenuFiles
        Me.ConMenuFiles.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItmOpen, Me.MenuItmExtr, Me.MenuItmRen, Me.MenuItmDel, Me.MenuItmSeparat, Me.MenuItmCut, Me.MenuItmCopy, Me.MenuItmPaste, Me.MenuItmSeparat2, Me.MenuItmAddFol, Me.MenuItmAddFil, Me.MenuItmNewFol, Me.MenuItmSeparat1, Me.MenuItmView, Me.MenuItmSort, Me.MenuItmRefresh})
        'MenuItmOpen
        Me.MenuItmOpen.Index = 0
        Me.MenuItmOpen.Text = "&Open (Temp)"
        'MenuItmExtr
        Me.MenuItmExtr.Index = 1
        Me.MenuItmExtr.Text = "E&xtract"
        'MenuItmRen
        Me.MenuItmRen.Index = 2
        Me.MenuItmRen.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MenuItmRen.Text = "&Rename"
        'MenuItmDel
        Me.MenuItmDel.Index = 3
        Me.MenuItmDel.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.MenuItmDel.Text = "&Delete"
        'MenuItmSeparat
        Me.MenuItmSeparat.Index = 4
        Me.MenuItmSeparat.Text = "-"
        'MenuItmCut
        Me.MenuItmCut.Index = 5
        Me.MenuItmCut.Text = "Cu&t"
        'MenuItmCopy
        Me.MenuItmCopy.Index = 6
        Me.MenuItmCopy.Text = "&Copy"
        'MenuItmPaste
        Me.MenuItmPaste.Index = 7
        Me.MenuItmPaste.Text = "&Paste"
        'MenuItmSeparat2
        Me.MenuItmSeparat2.Index = 8
        Me.MenuItmSeparat2.Text = "-"
        'MenuItmAddFol
        Me.MenuItmAddFol.Index = 9
        Me.MenuItmAddFol.Text = "Add F&older"
        'MenuItmAddFil
        Me.MenuItmAddFil.Index = 10
        Me.MenuItmAddFil.Text = "Add &Files"
        'MenuItmNewFol
        Me.MenuItmNewFol.Index = 11
        Me.MenuItmNewFol.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.MenuItmNewFol.Text = "&New Folder"
        'MenuItmSeparat1
        Me.MenuItmSeparat1.Index = 12
        Me.MenuItmSeparat1.Text = "-"
        'MenuItmView
        Me.MenuItmView.Index = 13
        Me.MenuItmView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItmLargIcon, Me.MenuItmDetail, Me.MenuItmSmlIcon, Me.MenuItmList, Me.MenuItmTile, Me.MenuItmTree})
        Me.MenuItmView.Text = "&View"
        'MenuItmLargIcon
        Me.MenuItmLargIcon.Index = 0
        Me.MenuItmLargIcon.Text = "Large &Icon"
        'MenuItmDetail
        Me.MenuItmDetail.Index = 1
        Me.MenuItmDetail.Text = "De&tails"
        'MenuItmSmlIcon
        Me.MenuItmSmlIcon.Index = 2
        Me.MenuItmSmlIcon.Text = "S&mall Icon"
        'MenuItmList
        Me.MenuItmList.Index = 3
        Me.MenuItmList.Text = "&List"
        'MenuItmTile
        Me.MenuItmTile.Index = 4
        Me.MenuItmTile.Text = "&Tile"
        'MenuItmTree
        Me.MenuItmTree.Index = 5
        Me.MenuItmTree.Text = "T&ree View"
        'MenuItmSort
        Me.MenuItmSort.Index = 14
        Me.MenuItmSort.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItmName, Me.MenuItmSize, Me.MenuItmModif, Me.MenuItmCreat, Me.MenuItmAttrib})
        Me.MenuItmSort.Text = "&Sort By"
        'MenuItmName
        Me.MenuItmName.Index = 0
        Me.MenuItmName.Text = "Na&me"
        'MenuItmSize
        Me.MenuItmSize.Index = 1
        Me.MenuItmSize.Text = "Si&ze"
        'MenuItmModif
        Me.MenuItmModif.Index = 2
        Me.MenuItmModif.Text = "Last &Modified"
        'MenuItmCreat
        Me.MenuItmCreat.Index = 3
        Me.MenuItmCreat.Text = "Date &Created"
        'MenuItmAttrib
        Me.MenuItmAttrib.Index = 4
        Me.MenuItmAttrib.Text = "&Attributes"
        'MenuItmRefresh
        Me.MenuItmRefresh.Index = 15
        Me.MenuItmRefresh.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.MenuItmRefresh.Text = "R&efresh"
        'LstViewSearch
        Me.LstViewSearch.AllowColumnReorder = True
        Me.LstViewSearch.AllowDrop = True
        Me.LstViewSearch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstViewSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstViewSearch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClmNameSrch, Me.ClmPathSrch, Me.ClmSizeSrch, Me.ClmModifSrch, Me.ClmCreateSrch, Me.ClmExtSrch, Me.ClmAttrbSrch})
        Me.LstViewSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstViewSearch.FullRowSelect = True
        Me.LstViewSearch.GridLines = True
        Me.LstViewSearch.HideSelection = False
        Me.LstViewSearch.LabelEdit = True
        Me.LstViewSearch.LargeImageList = Me.ImgListIconsLarge
        Me.LstViewSearch.Location = New System.Drawing.Point(3, 32)
        Me.LstViewSearch.Name = "LstViewSearch"
        Me.LstViewSearch.ShowItemToolTips = True
        Me.LstViewSearch.Size = New System.Drawing.Size(470, 398)
        Me.LstViewSearch.SmallImageList = Me.ImgListIconsSmall
        Me.LstViewSearch.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LstViewSearch.TabIndex = 6
        Me.LstViewSearch.UseCompatibleStateImageBehavior = False
        Me.LstViewSearch.View = System.Windows.Forms.View.Details
        'ClmNameSrch
        Me.ClmNameSrch.Text = "Name"
        Me.ClmNameSrch.Width = 260
        'ClmPathSrch
        Me.ClmPathSrch.Text = "Path"
        Me.ClmPathSrch.Width = 135
        'ClmSizeSrch
        Me.ClmSizeSrch.Text = "Size"
        Me.ClmSizeSrch.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'ClmModifSrch
        Me.ClmModifSrch.Text = "Last Modified"
        Me.ClmModifSrch.Width = 135
        'ClmCreateSrch
        Me.ClmCreateSrch.Text = "Date Created"
        Me.ClmCreateSrch.Width = 135
        'ClmExtSrch
        Me.ClmExtSrch.DisplayIndex = 6
        Me.ClmExtSrch.Text = "Extension"
        'ClmAttrbSrch
        Me.ClmAttrbSrch.DisplayIndex = 5
        Me.ClmAttrbSrch.Text = "Attributes"
        'LblNumSelFilsLVSrch
        Me.LblNumSelFilsLVSrch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblNumSelFilsLVSrch.AutoSize = True
        Me.LblNumSelFilsLVSrch.Location = New System.Drawing.Point(3, 437)
        Me.LblNumSelFilsLVSrch.Name = "LblNumSelFilsLVSrch"
        Me.LblNumSelFilsLVSrch.Size = New System.Drawing.Size(104, 13)
        Me.LblNumSelFilsLVSrch.TabIndex = 24
        Me.LblNumSelFilsLVSrch.Text = "0 of 0 items selected"
        Me.LblNumSelFilsLVSrch.Visible = False
        'TmrListViewItmSel
        Me.TmrListViewItmSel.Interval = 10
        'BtnSearch
        Me.BtnSearch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnSearch.Image = CType(resources.GetObject("BtnSearch.Image"), System.Drawing.Image)
        Me.BtnSearch.Location = New System.Drawing.Point(518, 2)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(80, 47)
        Me.BtnSearch.TabIndex = 6
        Me.BtnSearch.Text = "Sear&ch"
        Me.BtnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BtnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtnSearch.UseCompatibleTextRendering = True
        Me.BtnSearch.UseVisualStyleBackColor = False
        'FolBrFileExtrct
        Me.FolBrFileExtrct.Description = "Select folder in which you want to extract selected files/folders"
        'TmrProgress
        Me.TmrProgress.Interval = 1000
        'LblPicBxHelp
        Me.LblPicBxHelp.AutoSize = True
        Me.LblPicBxHelp.BackColor = System.Drawing.Color.PeachPuff
        Me.LblPicBxHelp.Location = New System.Drawing.Point(7, 18)
        Me.LblPicBxHelp.Name = "LblPicBxHelp"
        Me.LblPicBxHelp.Size = New System.Drawing.Size(195, 39)
        Me.LblPicBxHelp.TabIndex = 26
        Me.LblPicBxHelp.Text = "- Click Picture = Full Screen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Ctrl+Click Picture = Change Size Mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Click He" & _
            "re = Hide this message"
        'OpnFilDlgAddFil
        Me.OpnFilDlgAddFil.Multiselect = True
        Me.OpnFilDlgAddFil.Title = "Select files to add"
        'SplitContainer1
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer1.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnExtr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnRename)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnDelete)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnAddFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnNewFol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnAddFol)
        'SplitContainer1.Panel2
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 517)
        Me.SplitContainer1.SplitterDistance = 51
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
        'SplitContainer2
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        'SplitContainer2.Panel1
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrVDrop)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnChngLog)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnSave)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnBack)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ChkBxSave)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LstViewSearch)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblNumTotFilsTV)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnOkDirList)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblNumSelFilsLV)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CombBoxView)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblView)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmbBxDirList)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblNumSelFilsLVSrch)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnRefresh)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer2.Panel1MinSize = 250
        'SplitContainer2.Panel2
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(784, 462)
        Me.SplitContainer2.SplitterDistance = 477
        Me.SplitContainer2.TabIndex = 0
        'TrVDrop
        Me.TrVDrop.AllowDrop = True
        Me.TrVDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrVDrop.BackColor = System.Drawing.Color.GreenYellow
        Me.TrVDrop.HideSelection = False
        Me.TrVDrop.Location = New System.Drawing.Point(3, 33)
        Me.TrVDrop.Name = "TrVDrop"
        TreeNode1.Name = "Node0"
        TreeNode1.Tag = ""
        TreeNode1.Text = "Refresh"
        Me.TrVDrop.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.TrVDrop.Size = New System.Drawing.Size(15, 397)
        Me.TrVDrop.TabIndex = 25
        Me.TrVDrop.Visible = False
        'SplitContainer3
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer3.Panel1
        Me.SplitContainer3.Panel1.Controls.Add(Me.GrpBxProperties)
        'SplitContainer3.Panel2
        Me.SplitContainer3.Panel2.Controls.Add(Me.ChkBxPreview)
        Me.SplitContainer3.Panel2.Controls.Add(Me.NumbPreviewSize)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer3.Size = New System.Drawing.Size(301, 460)
        Me.SplitContainer3.SplitterDistance = 139
        Me.SplitContainer3.TabIndex = 27
        Me.SplitContainer3.TabStop = False
        'GroupBox1
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LblPicBxHelp)
        Me.GroupBox1.Controls.Add(Me.PicBxPreview)
        Me.GroupBox1.Controls.Add(Me.RchTxtBxPreview)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(297, 288)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Preview"
        'FolBrAddFol
        Me.FolBrAddFol.Description = "Select Folder to add in current Encrypted Folder"
        'TmrTrVDropExpand
        Me.TmrTrVDropExpand.Interval = 1000
        'FrmFileBrowser
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(784, 517)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(615, 530)
        Me.Name = "FrmFileBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Browser"
        CType(Me.PicBxPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBxProperties.ResumeLayout(False)
        CType(Me.NumbPreviewSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
