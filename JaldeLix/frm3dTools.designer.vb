Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeGroup = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.butViewDoc = New System.Windows.Forms.Button()
        Me.butRefreshFolders = New System.Windows.Forms.Button()
        Me.butDownload = New System.Windows.Forms.Button()
        Me.butDeleteFolder = New System.Windows.Forms.Button()
        Me.butAddFolder = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.butZipLAS = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.cboLasFiles = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkFolder = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.txtPointSize = New System.Windows.Forms.TextBox()
        Me.txtHtMax = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtHtMin = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cboPointCloud = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtDocDesc = New System.Windows.Forms.TextBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboBackground = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboLengthUnit = New System.Windows.Forms.ComboBox()
        Me.txtCameraTarget = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboPointBudget = New System.Windows.Forms.ComboBox()
        Me.txtCameraPosition = New System.Windows.Forms.TextBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDocName = New System.Windows.Forms.TextBox()
        Me.chkEDL = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboColorType = New System.Windows.Forms.ComboBox()
        Me.cboSizeType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkVolumeVisible = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtVolumeRotation = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtVolumeScale = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtVolumePosition = New System.Windows.Forms.TextBox()
        Me.chkVolume = New System.Windows.Forms.CheckBox()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.txtPointCloudList = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.chkListPointclouds = New System.Windows.Forms.CheckedListBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.butSaveXML = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkPublishData = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboGroup = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboReference = New System.Windows.Forms.ComboBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtUser1 = New System.Windows.Forms.TextBox()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txtBaseURL = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.chkPublishPointCloud = New System.Windows.Forms.CheckBox()
        Me.chkPublishHTML = New System.Windows.Forms.CheckBox()
        Me.chkMakeHTML = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.butScaleLAS = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtScaleZ = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtScaleY = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtScaleX = New System.Windows.Forms.TextBox()
        Me.cboLAS2 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.butDeleteFromCloud = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.chkUseLocalWebServer = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtLocalWebURL = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtLocalWebPath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLocalLASPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLocalPath = New System.Windows.Forms.TextBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.butCloudUpload = New System.Windows.Forms.Button()
        Me.butDownloadRefresh = New System.Windows.Forms.Button()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.status3DFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusPoints = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusRunning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage9.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(710, 492)
        Me.Panel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(710, 458)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Controls.Add(Me.butViewDoc)
        Me.TabPage1.Controls.Add(Me.butRefreshFolders)
        Me.TabPage1.Controls.Add(Me.butDownload)
        Me.TabPage1.Controls.Add(Me.butDeleteFolder)
        Me.TabPage1.Controls.Add(Me.butAddFolder)
        Me.TabPage1.Controls.Add(Me.RadioButton2)
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(702, 430)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(8, 66)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeGroup)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(686, 348)
        Me.SplitContainer1.SplitterDistance = 228
        Me.SplitContainer1.TabIndex = 8
        '
        'treeGroup
        '
        Me.treeGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeGroup.ImageIndex = 2
        Me.treeGroup.ImageList = Me.ImageList1
        Me.treeGroup.Location = New System.Drawing.Point(0, 0)
        Me.treeGroup.Name = "treeGroup"
        Me.treeGroup.SelectedImageIndex = 0
        Me.treeGroup.Size = New System.Drawing.Size(228, 348)
        Me.treeGroup.TabIndex = 9
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "check.png")
        Me.ImageList1.Images.SetKeyName(1, "cloud.png")
        Me.ImageList1.Images.SetKeyName(2, "folder.png")
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(454, 348)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 118
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Value"
        Me.ColumnHeader3.Width = 85
        '
        'butViewDoc
        '
        Me.butViewDoc.AutoSize = True
        Me.butViewDoc.Enabled = False
        Me.butViewDoc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butViewDoc.Location = New System.Drawing.Point(245, 11)
        Me.butViewDoc.Name = "butViewDoc"
        Me.butViewDoc.Size = New System.Drawing.Size(131, 38)
        Me.butViewDoc.TabIndex = 7
        Me.butViewDoc.Text = "View Point Cloud"
        Me.butViewDoc.UseVisualStyleBackColor = True
        '
        'butRefreshFolders
        '
        Me.butRefreshFolders.AutoSize = True
        Me.butRefreshFolders.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butRefreshFolders.Image = CType(resources.GetObject("butRefreshFolders.Image"), System.Drawing.Image)
        Me.butRefreshFolders.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butRefreshFolders.Location = New System.Drawing.Point(8, 11)
        Me.butRefreshFolders.Name = "butRefreshFolders"
        Me.butRefreshFolders.Size = New System.Drawing.Size(134, 38)
        Me.butRefreshFolders.TabIndex = 6
        Me.butRefreshFolders.Text = "Start 3D Tools..."
        Me.butRefreshFolders.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butRefreshFolders.UseVisualStyleBackColor = True
        '
        'butDownload
        '
        Me.butDownload.AutoSize = True
        Me.butDownload.Image = CType(resources.GetObject("butDownload.Image"), System.Drawing.Image)
        Me.butDownload.Location = New System.Drawing.Point(611, 21)
        Me.butDownload.Name = "butDownload"
        Me.butDownload.Size = New System.Drawing.Size(38, 38)
        Me.butDownload.TabIndex = 5
        Me.butDownload.UseVisualStyleBackColor = True
        Me.butDownload.Visible = False
        '
        'butDeleteFolder
        '
        Me.butDeleteFolder.AutoSize = True
        Me.butDeleteFolder.Image = CType(resources.GetObject("butDeleteFolder.Image"), System.Drawing.Image)
        Me.butDeleteFolder.Location = New System.Drawing.Point(567, 21)
        Me.butDeleteFolder.Name = "butDeleteFolder"
        Me.butDeleteFolder.Size = New System.Drawing.Size(38, 38)
        Me.butDeleteFolder.TabIndex = 4
        Me.butDeleteFolder.UseVisualStyleBackColor = True
        Me.butDeleteFolder.Visible = False
        '
        'butAddFolder
        '
        Me.butAddFolder.AutoSize = True
        Me.butAddFolder.Enabled = False
        Me.butAddFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butAddFolder.Image = CType(resources.GetObject("butAddFolder.Image"), System.Drawing.Image)
        Me.butAddFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butAddFolder.Location = New System.Drawing.Point(148, 11)
        Me.butAddFolder.Name = "butAddFolder"
        Me.butAddFolder.Size = New System.Drawing.Size(91, 38)
        Me.butAddFolder.TabIndex = 3
        Me.butAddFolder.Text = "Folder"
        Me.butAddFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butAddFolder.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(406, 21)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(57, 19)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Cloud"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(469, 21)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 19)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Local Web"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butZipLAS)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.cboProj4)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.ListBox1)
        Me.TabPage2.Controls.Add(Me.cboLasFiles)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.chkFolder)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(702, 430)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Convert"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butZipLAS
        '
        Me.butZipLAS.Location = New System.Drawing.Point(135, 217)
        Me.butZipLAS.Name = "butZipLAS"
        Me.butZipLAS.Size = New System.Drawing.Size(172, 32)
        Me.butZipLAS.TabIndex = 11
        Me.butZipLAS.Text = "Zip LAS Files (LAZ)"
        Me.butZipLAS.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkOverwrite)
        Me.GroupBox3.Location = New System.Drawing.Point(336, 79)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(172, 132)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        '
        'chkOverwrite
        '
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Checked = True
        Me.chkOverwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverwrite.Location = New System.Drawing.Point(18, 22)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(77, 19)
        Me.chkOverwrite.TabIndex = 6
        Me.chkOverwrite.Text = "Overwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'cboProj4
        '
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(18, 285)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(490, 23)
        Me.cboProj4.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 69)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 15)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "LAS Info:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 267)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(189, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Projection - Set using PROJ4 string"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(336, 26)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 32)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Convert LAS to POTREE"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 15
        Me.ListBox1.Location = New System.Drawing.Point(18, 87)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(289, 124)
        Me.ListBox1.TabIndex = 2
        '
        'cboLasFiles
        '
        Me.cboLasFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLasFiles.FormattingEnabled = True
        Me.cboLasFiles.Location = New System.Drawing.Point(18, 32)
        Me.cboLasFiles.Name = "cboLasFiles"
        Me.cboLasFiles.Size = New System.Drawing.Size(289, 23)
        Me.cboLasFiles.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "LAS File"
        '
        'chkFolder
        '
        Me.chkFolder.AutoSize = True
        Me.chkFolder.Location = New System.Drawing.Point(248, 12)
        Me.chkFolder.Name = "chkFolder"
        Me.chkFolder.Size = New System.Drawing.Size(59, 19)
        Me.chkFolder.TabIndex = 9
        Me.chkFolder.Text = "Folder"
        Me.chkFolder.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(702, 430)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Document"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 47)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(702, 383)
        Me.TabControl2.TabIndex = 36
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.txtPointSize)
        Me.TabPage7.Controls.Add(Me.txtHtMax)
        Me.TabPage7.Controls.Add(Me.Label40)
        Me.TabPage7.Controls.Add(Me.txtHtMin)
        Me.TabPage7.Controls.Add(Me.Label31)
        Me.TabPage7.Controls.Add(Me.cboPointCloud)
        Me.TabPage7.Controls.Add(Me.Label13)
        Me.TabPage7.Controls.Add(Me.txtDocDesc)
        Me.TabPage7.Controls.Add(Me.NumericUpDown3)
        Me.TabPage7.Controls.Add(Me.Label5)
        Me.TabPage7.Controls.Add(Me.Label19)
        Me.TabPage7.Controls.Add(Me.Label6)
        Me.TabPage7.Controls.Add(Me.cboBackground)
        Me.TabPage7.Controls.Add(Me.Label7)
        Me.TabPage7.Controls.Add(Me.Label16)
        Me.TabPage7.Controls.Add(Me.cboLengthUnit)
        Me.TabPage7.Controls.Add(Me.txtCameraTarget)
        Me.TabPage7.Controls.Add(Me.Label8)
        Me.TabPage7.Controls.Add(Me.Label15)
        Me.TabPage7.Controls.Add(Me.cboPointBudget)
        Me.TabPage7.Controls.Add(Me.txtCameraPosition)
        Me.TabPage7.Controls.Add(Me.NumericUpDown1)
        Me.TabPage7.Controls.Add(Me.Label9)
        Me.TabPage7.Controls.Add(Me.txtDocName)
        Me.TabPage7.Controls.Add(Me.chkEDL)
        Me.TabPage7.Controls.Add(Me.Label12)
        Me.TabPage7.Controls.Add(Me.Label10)
        Me.TabPage7.Controls.Add(Me.cboColorType)
        Me.TabPage7.Controls.Add(Me.cboSizeType)
        Me.TabPage7.Controls.Add(Me.Label11)
        Me.TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(694, 355)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Main"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'txtPointSize
        '
        Me.txtPointSize.Location = New System.Drawing.Point(420, 124)
        Me.txtPointSize.Name = "txtPointSize"
        Me.txtPointSize.Size = New System.Drawing.Size(77, 23)
        Me.txtPointSize.TabIndex = 40
        Me.txtPointSize.Text = "1"
        '
        'txtHtMax
        '
        Me.txtHtMax.Location = New System.Drawing.Point(501, 91)
        Me.txtHtMax.Name = "txtHtMax"
        Me.txtHtMax.Size = New System.Drawing.Size(77, 23)
        Me.txtHtMax.TabIndex = 39
        Me.txtHtMax.Text = "10000"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(333, 94)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(55, 15)
        Me.Label40.TabIndex = 38
        Me.Label40.Text = "Min-Max"
        '
        'txtHtMin
        '
        Me.txtHtMin.Location = New System.Drawing.Point(418, 91)
        Me.txtHtMin.Name = "txtHtMin"
        Me.txtHtMin.Size = New System.Drawing.Size(77, 23)
        Me.txtHtMin.TabIndex = 37
        Me.txtHtMin.Text = "0"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(13, 29)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(73, 15)
        Me.Label31.TabIndex = 36
        Me.Label31.Text = "Point Cloud:"
        '
        'cboPointCloud
        '
        Me.cboPointCloud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointCloud.FormattingEnabled = True
        Me.cboPointCloud.Items.AddRange(New Object() {"gradient"})
        Me.cboPointCloud.Location = New System.Drawing.Point(120, 26)
        Me.cboPointCloud.Name = "cboPointCloud"
        Me.cboPointCloud.Size = New System.Drawing.Size(209, 23)
        Me.cboPointCloud.TabIndex = 35
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(17, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 15)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Doc Name:"
        '
        'txtDocDesc
        '
        Me.txtDocDesc.Location = New System.Drawing.Point(120, 92)
        Me.txtDocDesc.Name = "txtDocDesc"
        Me.txtDocDesc.Size = New System.Drawing.Size(209, 23)
        Me.txtDocDesc.TabIndex = 4
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(420, 230)
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(75, 23)
        Me.NumericUpDown3.TabIndex = 34
        Me.NumericUpDown3.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Description:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(337, 232)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(51, 15)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "Opacity:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(74, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Background:"
        '
        'cboBackground
        '
        Me.cboBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackground.FormattingEnabled = True
        Me.cboBackground.Items.AddRange(New Object() {"gradient", "black", "white"})
        Me.cboBackground.Location = New System.Drawing.Point(120, 125)
        Me.cboBackground.Name = "cboBackground"
        Me.cboBackground.Size = New System.Drawing.Size(209, 23)
        Me.cboBackground.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 15)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Length Unit:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(335, 197)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 15)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Target:"
        '
        'cboLengthUnit
        '
        Me.cboLengthUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLengthUnit.FormattingEnabled = True
        Me.cboLengthUnit.Items.AddRange(New Object() {"ft", "m"})
        Me.cboLengthUnit.Location = New System.Drawing.Point(120, 159)
        Me.cboLengthUnit.Name = "cboLengthUnit"
        Me.cboLengthUnit.Size = New System.Drawing.Size(209, 23)
        Me.cboLengthUnit.TabIndex = 9
        '
        'txtCameraTarget
        '
        Me.txtCameraTarget.Location = New System.Drawing.Point(420, 194)
        Me.txtCameraTarget.Name = "txtCameraTarget"
        Me.txtCameraTarget.Size = New System.Drawing.Size(183, 23)
        Me.txtCameraTarget.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 196)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 15)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Point Budget:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(335, 162)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 15)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Postion:"
        '
        'cboPointBudget
        '
        Me.cboPointBudget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointBudget.FormattingEnabled = True
        Me.cboPointBudget.Items.AddRange(New Object() {"1*1000*1000", "2*1000*1000", "3*1000*1000", "4*1000*1000"})
        Me.cboPointBudget.Location = New System.Drawing.Point(120, 193)
        Me.cboPointBudget.Name = "cboPointBudget"
        Me.cboPointBudget.Size = New System.Drawing.Size(209, 23)
        Me.cboPointBudget.TabIndex = 11
        '
        'txtCameraPosition
        '
        Me.txtCameraPosition.Location = New System.Drawing.Point(420, 159)
        Me.txtCameraPosition.Name = "txtCameraPosition"
        Me.txtCameraPosition.Size = New System.Drawing.Size(183, 23)
        Me.txtCameraPosition.TabIndex = 26
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(120, 227)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(75, 23)
        Me.NumericUpDown1.TabIndex = 12
        Me.NumericUpDown1.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 229)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 15)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Field of View:"
        '
        'txtDocName
        '
        Me.txtDocName.Location = New System.Drawing.Point(120, 59)
        Me.txtDocName.Name = "txtDocName"
        Me.txtDocName.ReadOnly = True
        Me.txtDocName.Size = New System.Drawing.Size(209, 23)
        Me.txtDocName.TabIndex = 23
        '
        'chkEDL
        '
        Me.chkEDL.AutoSize = True
        Me.chkEDL.Location = New System.Drawing.Point(216, 231)
        Me.chkEDL.Name = "chkEDL"
        Me.chkEDL.Size = New System.Drawing.Size(91, 19)
        Me.chkEDL.TabIndex = 14
        Me.chkEDL.Text = "EDL Enabled"
        Me.chkEDL.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(335, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 15)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Point Size:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(333, 30)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 15)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Color Type:"
        '
        'cboColorType
        '
        Me.cboColorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorType.FormattingEnabled = True
        Me.cboColorType.Items.AddRange(New Object() {"RGB", "HEIGHT", "CLASSIFICATION", "RGB_HEIGHT"})
        Me.cboColorType.Location = New System.Drawing.Point(418, 26)
        Me.cboColorType.Name = "cboColorType"
        Me.cboColorType.Size = New System.Drawing.Size(183, 23)
        Me.cboColorType.TabIndex = 16
        '
        'cboSizeType
        '
        Me.cboSizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizeType.FormattingEnabled = True
        Me.cboSizeType.Items.AddRange(New Object() {"FIXED", "ADAPTIVE"})
        Me.cboSizeType.Location = New System.Drawing.Point(418, 59)
        Me.cboSizeType.Name = "cboSizeType"
        Me.cboSizeType.Size = New System.Drawing.Size(183, 23)
        Me.cboSizeType.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(335, 62)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 15)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Size Type:"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.DataGridView1)
        Me.TabPage8.Controls.Add(Me.Label17)
        Me.TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(694, 355)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Annotations"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(11, 57)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(654, 266)
        Me.DataGridView1.TabIndex = 32
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 39)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 15)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Annotations:"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label25)
        Me.TabPage9.Controls.Add(Me.Label24)
        Me.TabPage9.Controls.Add(Me.Label23)
        Me.TabPage9.Controls.Add(Me.chkVolumeVisible)
        Me.TabPage9.Controls.Add(Me.Label22)
        Me.TabPage9.Controls.Add(Me.txtVolumeRotation)
        Me.TabPage9.Controls.Add(Me.Label21)
        Me.TabPage9.Controls.Add(Me.txtVolumeScale)
        Me.TabPage9.Controls.Add(Me.Label20)
        Me.TabPage9.Controls.Add(Me.txtVolumePosition)
        Me.TabPage9.Controls.Add(Me.chkVolume)
        Me.TabPage9.Location = New System.Drawing.Point(4, 24)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(694, 355)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "Clipping Volume"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(437, 166)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 15)
        Me.Label25.TabIndex = 37
        Me.Label25.Text = "X,Y,Z"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(437, 126)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 15)
        Me.Label24.TabIndex = 36
        Me.Label24.Text = "X,Y,Z"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(437, 83)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(34, 15)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "X,Y,Z"
        '
        'chkVolumeVisible
        '
        Me.chkVolumeVisible.AutoSize = True
        Me.chkVolumeVisible.Location = New System.Drawing.Point(107, 212)
        Me.chkVolumeVisible.Name = "chkVolumeVisible"
        Me.chkVolumeVisible.Size = New System.Drawing.Size(60, 19)
        Me.chkVolumeVisible.TabIndex = 34
        Me.chkVolumeVisible.Text = "Visible"
        Me.chkVolumeVisible.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(35, 166)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 15)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Rotation:"
        '
        'txtVolumeRotation
        '
        Me.txtVolumeRotation.Location = New System.Drawing.Point(107, 163)
        Me.txtVolumeRotation.Name = "txtVolumeRotation"
        Me.txtVolumeRotation.Size = New System.Drawing.Size(324, 23)
        Me.txtVolumeRotation.TabIndex = 32
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(35, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(37, 15)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "Scale:"
        '
        'txtVolumeScale
        '
        Me.txtVolumeScale.Location = New System.Drawing.Point(107, 123)
        Me.txtVolumeScale.Name = "txtVolumeScale"
        Me.txtVolumeScale.Size = New System.Drawing.Size(324, 23)
        Me.txtVolumeScale.TabIndex = 30
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(35, 83)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(50, 15)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "Postion:"
        '
        'txtVolumePosition
        '
        Me.txtVolumePosition.Location = New System.Drawing.Point(107, 80)
        Me.txtVolumePosition.Name = "txtVolumePosition"
        Me.txtVolumePosition.Size = New System.Drawing.Size(324, 23)
        Me.txtVolumePosition.TabIndex = 28
        '
        'chkVolume
        '
        Me.chkVolume.AutoSize = True
        Me.chkVolume.Location = New System.Drawing.Point(32, 35)
        Me.chkVolume.Name = "chkVolume"
        Me.chkVolume.Size = New System.Drawing.Size(150, 19)
        Me.chkVolume.TabIndex = 0
        Me.chkVolume.Text = "Clipping Volume Active"
        Me.chkVolume.UseVisualStyleBackColor = True
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.txtPointCloudList)
        Me.TabPage11.Controls.Add(Me.Label33)
        Me.TabPage11.Controls.Add(Me.chkListPointclouds)
        Me.TabPage11.Controls.Add(Me.Label32)
        Me.TabPage11.Location = New System.Drawing.Point(4, 24)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(694, 355)
        Me.TabPage11.TabIndex = 3
        Me.TabPage11.Text = "Add Pointclouds"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'txtPointCloudList
        '
        Me.txtPointCloudList.Location = New System.Drawing.Point(22, 233)
        Me.txtPointCloudList.Name = "txtPointCloudList"
        Me.txtPointCloudList.ReadOnly = True
        Me.txtPointCloudList.Size = New System.Drawing.Size(548, 23)
        Me.txtPointCloudList.TabIndex = 40
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(19, 259)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(152, 15)
        Me.Label33.TabIndex = 41
        Me.Label33.Text = "Pointcloud List - Additional"
        '
        'chkListPointclouds
        '
        Me.chkListPointclouds.FormattingEnabled = True
        Me.chkListPointclouds.Location = New System.Drawing.Point(22, 43)
        Me.chkListPointclouds.Name = "chkListPointclouds"
        Me.chkListPointclouds.Size = New System.Drawing.Size(548, 166)
        Me.chkListPointclouds.TabIndex = 39
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(19, 25)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(78, 15)
        Me.Label32.TabIndex = 38
        Me.Label32.Text = "Point Clouds:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.butSaveXML)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(702, 47)
        Me.Panel2.TabIndex = 35
        '
        'butSaveXML
        '
        Me.butSaveXML.AutoSize = True
        Me.butSaveXML.Image = CType(resources.GetObject("butSaveXML.Image"), System.Drawing.Image)
        Me.butSaveXML.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSaveXML.Location = New System.Drawing.Point(12, 7)
        Me.butSaveXML.Name = "butSaveXML"
        Me.butSaveXML.Size = New System.Drawing.Size(135, 30)
        Me.butSaveXML.TabIndex = 25
        Me.butSaveXML.Text = "Save Settings"
        Me.butSaveXML.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butSaveXML.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.Button4)
        Me.TabPage4.Controls.Add(Me.txtBaseURL)
        Me.TabPage4.Controls.Add(Me.Button3)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.CheckedListBox1)
        Me.TabPage4.Controls.Add(Me.chkPublishPointCloud)
        Me.TabPage4.Controls.Add(Me.chkPublishHTML)
        Me.TabPage4.Controls.Add(Me.chkMakeHTML)
        Me.TabPage4.Controls.Add(Me.Button2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(702, 430)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Publish"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkPublishData)
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.GroupBox4.Controls.Add(Me.Label39)
        Me.GroupBox4.Controls.Add(Me.cboGroup)
        Me.GroupBox4.Controls.Add(Me.txtName)
        Me.GroupBox4.Controls.Add(Me.Label34)
        Me.GroupBox4.Controls.Add(Me.cboReference)
        Me.GroupBox4.Controls.Add(Me.txtDescription)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.GroupBox4.Controls.Add(Me.Label36)
        Me.GroupBox4.Controls.Add(Me.txtUser1)
        Me.GroupBox4.Controls.Add(Me.cboSource)
        Me.GroupBox4.Controls.Add(Me.Label37)
        Me.GroupBox4.Location = New System.Drawing.Point(27, 143)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(569, 274)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Point Cloud Info"
        '
        'chkPublishData
        '
        Me.chkPublishData.AutoSize = True
        Me.chkPublishData.Location = New System.Drawing.Point(130, 26)
        Me.chkPublishData.Name = "chkPublishData"
        Me.chkPublishData.Size = New System.Drawing.Size(92, 19)
        Me.chkPublishData.TabIndex = 54
        Me.chkPublishData.Text = "Publish Data"
        Me.chkPublishData.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(23, 128)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(59, 15)
        Me.Label35.TabIndex = 40
        Me.Label35.Text = "Reference"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(23, 59)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(42, 15)
        Me.Label39.TabIndex = 53
        Me.Label39.Text = "Name:"
        '
        'cboGroup
        '
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Items.AddRange(New Object() {"gradient"})
        Me.cboGroup.Location = New System.Drawing.Point(130, 89)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(276, 23)
        Me.cboGroup.TabIndex = 41
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(130, 56)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(276, 23)
        Me.txtName.TabIndex = 52
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(27, 92)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(43, 15)
        Me.Label34.TabIndex = 42
        Me.Label34.Text = "Group:"
        '
        'cboReference
        '
        Me.cboReference.FormattingEnabled = True
        Me.cboReference.Items.AddRange(New Object() {"gradient"})
        Me.cboReference.Location = New System.Drawing.Point(130, 125)
        Me.cboReference.Name = "cboReference"
        Me.cboReference.Size = New System.Drawing.Size(276, 23)
        Me.cboReference.TabIndex = 49
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(130, 192)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(276, 23)
        Me.txtDescription.TabIndex = 43
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(23, 228)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(39, 15)
        Me.Label38.TabIndex = 48
        Me.Label38.Text = "User1:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(23, 195)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(70, 15)
        Me.Label36.TabIndex = 44
        Me.Label36.Text = "Description:"
        '
        'txtUser1
        '
        Me.txtUser1.Location = New System.Drawing.Point(130, 225)
        Me.txtUser1.Name = "txtUser1"
        Me.txtUser1.Size = New System.Drawing.Size(276, 23)
        Me.txtUser1.TabIndex = 47
        '
        'cboSource
        '
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Items.AddRange(New Object() {"gradient"})
        Me.cboSource.Location = New System.Drawing.Point(130, 158)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(276, 23)
        Me.cboSource.TabIndex = 45
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(23, 161)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(46, 15)
        Me.Label37.TabIndex = 46
        Me.Label37.Text = "Source:"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(359, 38)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(68, 31)
        Me.Button4.TabIndex = 35
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'txtBaseURL
        '
        Me.txtBaseURL.Location = New System.Drawing.Point(27, 110)
        Me.txtBaseURL.Name = "txtBaseURL"
        Me.txtBaseURL.ReadOnly = True
        Me.txtBaseURL.Size = New System.Drawing.Size(569, 23)
        Me.txtBaseURL.TabIndex = 34
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(611, -3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(67, 25)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "Refresh"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(397, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(114, 15)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Custom HTML Docs"
        Me.Label18.Visible = False
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(400, 25)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(278, 58)
        Me.CheckedListBox1.TabIndex = 30
        Me.CheckedListBox1.Visible = False
        '
        'chkPublishPointCloud
        '
        Me.chkPublishPointCloud.AutoSize = True
        Me.chkPublishPointCloud.Location = New System.Drawing.Point(159, 16)
        Me.chkPublishPointCloud.Name = "chkPublishPointCloud"
        Me.chkPublishPointCloud.Size = New System.Drawing.Size(131, 19)
        Me.chkPublishPointCloud.TabIndex = 29
        Me.chkPublishPointCloud.Text = "Publish Point Cloud"
        Me.chkPublishPointCloud.UseVisualStyleBackColor = True
        '
        'chkPublishHTML
        '
        Me.chkPublishHTML.AutoSize = True
        Me.chkPublishHTML.Location = New System.Drawing.Point(27, 85)
        Me.chkPublishHTML.Name = "chkPublishHTML"
        Me.chkPublishHTML.Size = New System.Drawing.Size(259, 19)
        Me.chkPublishHTML.TabIndex = 28
        Me.chkPublishHTML.Text = "Publish HTML Document (<3dfolder.html>)"
        Me.chkPublishHTML.UseVisualStyleBackColor = True
        '
        'chkMakeHTML
        '
        Me.chkMakeHTML.AutoSize = True
        Me.chkMakeHTML.Location = New System.Drawing.Point(27, 51)
        Me.chkMakeHTML.Name = "chkMakeHTML"
        Me.chkMakeHTML.Size = New System.Drawing.Size(278, 19)
        Me.chkMakeHTML.TabIndex = 27
        Me.chkMakeHTML.Text = "Make HTML from Document (<3dfolder.html>)"
        Me.chkMakeHTML.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.AutoSize = True
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(8, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 30)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "Publish "
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button6)
        Me.TabPage5.Controls.Add(Me.Button5)
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(702, 430)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Tools"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(94, 263)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(141, 54)
        Me.Button6.TabIndex = 4
        Me.Button6.Text = "colorize"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(392, 265)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 50)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtOutFile)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.butScaleLAS)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.txtScaleZ)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.txtScaleY)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtScaleX)
        Me.GroupBox2.Controls.Add(Me.cboLAS2)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(593, 144)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scale LAS"
        '
        'txtOutFile
        '
        Me.txtOutFile.Location = New System.Drawing.Point(73, 70)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.ReadOnly = True
        Me.txtOutFile.Size = New System.Drawing.Size(254, 23)
        Me.txtOutFile.TabIndex = 12
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(14, 73)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(48, 15)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Out File"
        '
        'butScaleLAS
        '
        Me.butScaleLAS.Location = New System.Drawing.Point(345, 32)
        Me.butScaleLAS.Name = "butScaleLAS"
        Me.butScaleLAS.Size = New System.Drawing.Size(147, 31)
        Me.butScaleLAS.TabIndex = 10
        Me.butScaleLAS.Text = "Scale LAS"
        Me.butScaleLAS.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(342, 104)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(53, 15)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "SCALE_Z"
        '
        'txtScaleZ
        '
        Me.txtScaleZ.Location = New System.Drawing.Point(401, 101)
        Me.txtScaleZ.Name = "txtScaleZ"
        Me.txtScaleZ.Size = New System.Drawing.Size(91, 23)
        Me.txtScaleZ.TabIndex = 8
        Me.txtScaleZ.Text = "1"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(177, 104)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(53, 15)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "SCALE_Y"
        '
        'txtScaleY
        '
        Me.txtScaleY.Location = New System.Drawing.Point(236, 101)
        Me.txtScaleY.Name = "txtScaleY"
        Me.txtScaleY.Size = New System.Drawing.Size(91, 23)
        Me.txtScaleY.TabIndex = 6
        Me.txtScaleY.Text = "1"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(14, 104)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(53, 15)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "SCALE_X"
        '
        'txtScaleX
        '
        Me.txtScaleX.Location = New System.Drawing.Point(73, 101)
        Me.txtScaleX.Name = "txtScaleX"
        Me.txtScaleX.Size = New System.Drawing.Size(91, 23)
        Me.txtScaleX.TabIndex = 4
        Me.txtScaleX.Text = "1"
        '
        'cboLAS2
        '
        Me.cboLAS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLAS2.FormattingEnabled = True
        Me.cboLAS2.Location = New System.Drawing.Point(73, 37)
        Me.cboLAS2.Name = "cboLAS2"
        Me.cboLAS2.Size = New System.Drawing.Size(254, 23)
        Me.cboLAS2.TabIndex = 3
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(11, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(38, 15)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "In File"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.butDeleteFromCloud)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(593, 63)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delete Cloud Folder - Point Cloud"
        '
        'butDeleteFromCloud
        '
        Me.butDeleteFromCloud.Location = New System.Drawing.Point(345, 22)
        Me.butDeleteFromCloud.Name = "butDeleteFromCloud"
        Me.butDeleteFromCloud.Size = New System.Drawing.Size(147, 31)
        Me.butDeleteFromCloud.TabIndex = 0
        Me.butDeleteFromCloud.Text = "Delete From Cloud"
        Me.butDeleteFromCloud.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.chkUseLocalWebServer)
        Me.TabPage6.Controls.Add(Me.Label42)
        Me.TabPage6.Controls.Add(Me.txtLocalWebURL)
        Me.TabPage6.Controls.Add(Me.Label41)
        Me.TabPage6.Controls.Add(Me.txtLocalWebPath)
        Me.TabPage6.Controls.Add(Me.Label2)
        Me.TabPage6.Controls.Add(Me.txtLocalLASPath)
        Me.TabPage6.Controls.Add(Me.Label1)
        Me.TabPage6.Controls.Add(Me.txtLocalPath)
        Me.TabPage6.Location = New System.Drawing.Point(4, 4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(702, 430)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Settings"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'chkUseLocalWebServer
        '
        Me.chkUseLocalWebServer.AutoSize = True
        Me.chkUseLocalWebServer.Location = New System.Drawing.Point(12, 284)
        Me.chkUseLocalWebServer.Name = "chkUseLocalWebServer"
        Me.chkUseLocalWebServer.Size = New System.Drawing.Size(138, 19)
        Me.chkUseLocalWebServer.TabIndex = 10
        Me.chkUseLocalWebServer.Text = "Use Local Web Server"
        Me.chkUseLocalWebServer.UseVisualStyleBackColor = True
        Me.chkUseLocalWebServer.Visible = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(9, 225)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(90, 15)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Web Server URL"
        '
        'txtLocalWebURL
        '
        Me.txtLocalWebURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalWebURL.Location = New System.Drawing.Point(8, 243)
        Me.txtLocalWebURL.Name = "txtLocalWebURL"
        Me.txtLocalWebURL.Size = New System.Drawing.Size(666, 23)
        Me.txtLocalWebURL.TabIndex = 7
        Me.txtLocalWebURL.Text = "http://localhost"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(9, 166)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(138, 15)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Local Path to Web Server"
        '
        'txtLocalWebPath
        '
        Me.txtLocalWebPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalWebPath.Location = New System.Drawing.Point(8, 184)
        Me.txtLocalWebPath.Name = "txtLocalWebPath"
        Me.txtLocalWebPath.Size = New System.Drawing.Size(666, 23)
        Me.txtLocalWebPath.TabIndex = 4
        Me.txtLocalWebPath.Text = "C:\xampp\htdocs"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Local Path LAS Files (must be version 1.2)"
        '
        'txtLocalLASPath
        '
        Me.txtLocalLASPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalLASPath.Location = New System.Drawing.Point(8, 110)
        Me.txtLocalLASPath.Name = "txtLocalLASPath"
        Me.txtLocalLASPath.Size = New System.Drawing.Size(666, 23)
        Me.txtLocalLASPath.TabIndex = 2
        Me.txtLocalLASPath.Text = "c:\potree_data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Local Path Converted"
        '
        'txtLocalPath
        '
        Me.txtLocalPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalPath.Location = New System.Drawing.Point(8, 50)
        Me.txtLocalPath.Name = "txtLocalPath"
        Me.txtLocalPath.Size = New System.Drawing.Size(666, 23)
        Me.txtLocalPath.TabIndex = 0
        Me.txtLocalPath.Text = "c:\potree_converted"
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.ListBox2)
        Me.TabPage10.Controls.Add(Me.butCloudUpload)
        Me.TabPage10.Controls.Add(Me.butDownloadRefresh)
        Me.TabPage10.Location = New System.Drawing.Point(4, 4)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(702, 430)
        Me.TabPage10.TabIndex = 6
        Me.TabPage10.Text = "Downloads"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 15
        Me.ListBox2.Location = New System.Drawing.Point(20, 74)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(589, 274)
        Me.ListBox2.TabIndex = 9
        '
        'butCloudUpload
        '
        Me.butCloudUpload.AutoSize = True
        Me.butCloudUpload.Image = CType(resources.GetObject("butCloudUpload.Image"), System.Drawing.Image)
        Me.butCloudUpload.Location = New System.Drawing.Point(81, 17)
        Me.butCloudUpload.Name = "butCloudUpload"
        Me.butCloudUpload.Size = New System.Drawing.Size(38, 38)
        Me.butCloudUpload.TabIndex = 8
        Me.butCloudUpload.UseVisualStyleBackColor = True
        '
        'butDownloadRefresh
        '
        Me.butDownloadRefresh.AutoSize = True
        Me.butDownloadRefresh.Image = CType(resources.GetObject("butDownloadRefresh.Image"), System.Drawing.Image)
        Me.butDownloadRefresh.Location = New System.Drawing.Point(20, 17)
        Me.butDownloadRefresh.Name = "butDownloadRefresh"
        Me.butDownloadRefresh.Size = New System.Drawing.Size(38, 38)
        Me.butDownloadRefresh.TabIndex = 7
        Me.butDownloadRefresh.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.DataGridView2)
        Me.TabPage12.Location = New System.Drawing.Point(4, 4)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(702, 430)
        Me.TabPage12.TabIndex = 7
        Me.TabPage12.Text = "Grid"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowTemplate.Height = 24
        Me.DataGridView2.Size = New System.Drawing.Size(702, 430)
        Me.DataGridView2.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightBlue
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 458)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(710, 10)
        Me.Panel5.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status3DFolder, Me.StatusPoints, Me.statusRunning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 468)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(710, 24)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'status3DFolder
        '
        Me.status3DFolder.Name = "status3DFolder"
        Me.status3DFolder.Size = New System.Drawing.Size(43, 19)
        Me.status3DFolder.Text = "Folder:"
        '
        'StatusPoints
        '
        Me.StatusPoints.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusPoints.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusPoints.Name = "StatusPoints"
        Me.StatusPoints.Size = New System.Drawing.Size(76, 19)
        Me.StatusPoints.Text = "Total Points:"
        '
        'statusRunning
        '
        Me.statusRunning.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusRunning.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusRunning.ForeColor = System.Drawing.Color.Green
        Me.statusRunning.Name = "statusRunning"
        Me.statusRunning.Size = New System.Drawing.Size(49, 19)
        Me.statusRunning.Text = "Paused"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'frm3dTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(710, 492)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frm3dTools"
        Me.Text = "frm3dTools"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
