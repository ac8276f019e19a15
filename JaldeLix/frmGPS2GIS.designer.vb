Partial Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPS2GIS))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.cboTargetFeature = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.radUser = New System.Windows.Forms.RadioButton
        Me.radSS = New System.Windows.Forms.RadioButton
        Me.radXML = New System.Windows.Forms.RadioButton
        Me.txtExportFolder = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.butExportFolder = New System.Windows.Forms.Button
        Me.cboExportFiles = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboUpdateLink = New System.Windows.Forms.ComboBox
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.radWFUpdate = New System.Windows.Forms.RadioButton
        Me.radWFRunAppend = New System.Windows.Forms.RadioButton
        Me.cboWorkflowTables = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtSHPFolder = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.butSHPFolder = New System.Windows.Forms.Button
        Me.cboSHPfiles = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkPFOExport = New System.Windows.Forms.CheckBox
        Me.butRun = New System.Windows.Forms.Button
        Me.butConnect = New System.Windows.Forms.Button
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMediaImportPath = New System.Windows.Forms.TextBox
        Me.chkMediaImportPath = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtMediaField = New System.Windows.Forms.TextBox
        Me.DataGridView3 = New System.Windows.Forms.DataGridView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.butAutoMatch = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.butOpenLookup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.butSaveLookup = New System.Windows.Forms.ToolStripButton
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(865, 491)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer1.Size = New System.Drawing.Size(865, 491)
        Me.SplitContainer1.SplitterDistance = 319
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SplitContainer2.Panel1.Controls.Add(Me.LinkLabel3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboTargetFeature)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.butRun)
        Me.SplitContainer2.Panel1.Controls.Add(Me.butConnect)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer2.Size = New System.Drawing.Size(319, 491)
        Me.SplitContainer2.SplitterDistance = 278
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(220, 176)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(111, 20)
        Me.LinkLabel3.TabIndex = 14
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Save Geoid File"
        Me.LinkLabel3.Visible = False
        '
        'cboTargetFeature
        '
        Me.cboTargetFeature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTargetFeature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTargetFeature.FormattingEnabled = True
        Me.cboTargetFeature.Location = New System.Drawing.Point(13, 194)
        Me.cboTargetFeature.Name = "cboTargetFeature"
        Me.cboTargetFeature.Size = New System.Drawing.Size(293, 28)
        Me.cboTargetFeature.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(175, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Local DB Target Feature..."
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(313, 170)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.LinkLabel1)
        Me.TabPage1.Controls.Add(Me.radUser)
        Me.TabPage1.Controls.Add(Me.radSS)
        Me.TabPage1.Controls.Add(Me.radXML)
        Me.TabPage1.Controls.Add(Me.txtExportFolder)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.butExportFolder)
        Me.TabPage1.Controls.Add(Me.cboExportFiles)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(305, 137)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "XML"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(6, 109)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(111, 20)
        Me.LinkLabel1.TabIndex = 13
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Save Geoid File"
        '
        'radUser
        '
        Me.radUser.AutoSize = True
        Me.radUser.Checked = True
        Me.radUser.Location = New System.Drawing.Point(183, 18)
        Me.radUser.Name = "radUser"
        Me.radUser.Size = New System.Drawing.Size(59, 24)
        Me.radUser.TabIndex = 12
        Me.radUser.TabStop = True
        Me.radUser.Text = "User"
        Me.radUser.UseVisualStyleBackColor = True
        '
        'radSS
        '
        Me.radSS.AutoSize = True
        Me.radSS.Location = New System.Drawing.Point(140, 18)
        Me.radSS.Name = "radSS"
        Me.radSS.Size = New System.Drawing.Size(46, 24)
        Me.radSS.TabIndex = 11
        Me.radSS.Text = "SS"
        Me.radSS.UseVisualStyleBackColor = True
        '
        'radXML
        '
        Me.radXML.AutoSize = True
        Me.radXML.Location = New System.Drawing.Point(85, 18)
        Me.radXML.Name = "radXML"
        Me.radXML.Size = New System.Drawing.Size(59, 24)
        Me.radXML.TabIndex = 10
        Me.radXML.Text = "XML"
        Me.radXML.UseVisualStyleBackColor = True
        '
        'txtExportFolder
        '
        Me.txtExportFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExportFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportFolder.Location = New System.Drawing.Point(6, 39)
        Me.txtExportFolder.Name = "txtExportFolder"
        Me.txtExportFolder.ReadOnly = True
        Me.txtExportFolder.Size = New System.Drawing.Size(248, 27)
        Me.txtExportFolder.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Export Folder"
        '
        'butExportFolder
        '
        Me.butExportFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butExportFolder.Location = New System.Drawing.Point(260, 39)
        Me.butExportFolder.Name = "butExportFolder"
        Me.butExportFolder.Size = New System.Drawing.Size(39, 23)
        Me.butExportFolder.TabIndex = 2
        Me.butExportFolder.Text = "..."
        Me.butExportFolder.UseVisualStyleBackColor = True
        '
        'cboExportFiles
        '
        Me.cboExportFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboExportFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExportFiles.FormattingEnabled = True
        Me.cboExportFiles.Location = New System.Drawing.Point(6, 83)
        Me.cboExportFiles.Name = "cboExportFiles"
        Me.cboExportFiles.Size = New System.Drawing.Size(293, 28)
        Me.cboExportFiles.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Export Files"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.cboUpdateLink)
        Me.TabPage2.Controls.Add(Me.LinkLabel2)
        Me.TabPage2.Controls.Add(Me.radWFUpdate)
        Me.TabPage2.Controls.Add(Me.radWFRunAppend)
        Me.TabPage2.Controls.Add(Me.cboWorkflowTables)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(305, 137)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Workflow"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 110)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 20)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "WF Link"
        '
        'cboUpdateLink
        '
        Me.cboUpdateLink.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpdateLink.FormattingEnabled = True
        Me.cboUpdateLink.Items.AddRange(New Object() {"MUID_G", "LINKID", "r_muid_g"})
        Me.cboUpdateLink.Location = New System.Drawing.Point(86, 107)
        Me.cboUpdateLink.Name = "cboUpdateLink"
        Me.cboUpdateLink.Size = New System.Drawing.Size(106, 28)
        Me.cboUpdateLink.TabIndex = 15
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(213, 73)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(111, 20)
        Me.LinkLabel2.TabIndex = 14
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Save Geoid File"
        '
        'radWFUpdate
        '
        Me.radWFUpdate.AutoSize = True
        Me.radWFUpdate.Location = New System.Drawing.Point(18, 82)
        Me.radWFUpdate.Name = "radWFUpdate"
        Me.radWFUpdate.Size = New System.Drawing.Size(220, 24)
        Me.radWFUpdate.TabIndex = 8
        Me.radWFUpdate.Text = "Update Existing and Append"
        Me.radWFUpdate.UseVisualStyleBackColor = True
        '
        'radWFRunAppend
        '
        Me.radWFRunAppend.AutoSize = True
        Me.radWFRunAppend.Checked = True
        Me.radWFRunAppend.Location = New System.Drawing.Point(18, 57)
        Me.radWFRunAppend.Name = "radWFRunAppend"
        Me.radWFRunAppend.Size = New System.Drawing.Size(117, 24)
        Me.radWFRunAppend.TabIndex = 7
        Me.radWFRunAppend.TabStop = True
        Me.radWFRunAppend.Text = "Append Only"
        Me.radWFRunAppend.UseVisualStyleBackColor = True
        '
        'cboWorkflowTables
        '
        Me.cboWorkflowTables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWorkflowTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWorkflowTables.FormattingEnabled = True
        Me.cboWorkflowTables.Location = New System.Drawing.Point(6, 24)
        Me.cboWorkflowTables.Name = "cboWorkflowTables"
        Me.cboWorkflowTables.Size = New System.Drawing.Size(293, 28)
        Me.cboWorkflowTables.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Workflow Tables"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage3.Controls.Add(Me.txtSHPFolder)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.butSHPFolder)
        Me.TabPage3.Controls.Add(Me.cboSHPfiles)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.chkPFOExport)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(305, 137)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "SHP"
        '
        'txtSHPFolder
        '
        Me.txtSHPFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSHPFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtSHPFolder.Location = New System.Drawing.Point(8, 39)
        Me.txtSHPFolder.Name = "txtSHPFolder"
        Me.txtSHPFolder.ReadOnly = True
        Me.txtSHPFolder.Size = New System.Drawing.Size(248, 27)
        Me.txtSHPFolder.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "SHP Folder"
        '
        'butSHPFolder
        '
        Me.butSHPFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSHPFolder.Location = New System.Drawing.Point(262, 40)
        Me.butSHPFolder.Name = "butSHPFolder"
        Me.butSHPFolder.Size = New System.Drawing.Size(39, 23)
        Me.butSHPFolder.TabIndex = 7
        Me.butSHPFolder.Text = "..."
        Me.butSHPFolder.UseVisualStyleBackColor = True
        '
        'cboSHPfiles
        '
        Me.cboSHPfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSHPfiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSHPfiles.FormattingEnabled = True
        Me.cboSHPfiles.Location = New System.Drawing.Point(8, 99)
        Me.cboSHPfiles.Name = "cboSHPfiles"
        Me.cboSHPfiles.Size = New System.Drawing.Size(293, 28)
        Me.cboSHPfiles.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 20)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "SHP Files"
        '
        'chkPFOExport
        '
        Me.chkPFOExport.AutoSize = True
        Me.chkPFOExport.Location = New System.Drawing.Point(111, 21)
        Me.chkPFOExport.Name = "chkPFOExport"
        Me.chkPFOExport.Size = New System.Drawing.Size(150, 24)
        Me.chkPFOExport.TabIndex = 10
        Me.chkPFOExport.Text = "PFO Export Folder"
        Me.chkPFOExport.UseVisualStyleBackColor = True
        '
        'butRun
        '
        Me.butRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butRun.Location = New System.Drawing.Point(137, 246)
        Me.butRun.Name = "butRun"
        Me.butRun.Size = New System.Drawing.Size(119, 29)
        Me.butRun.TabIndex = 8
        Me.butRun.Text = "Run"
        Me.butRun.UseVisualStyleBackColor = True
        '
        'butConnect
        '
        Me.butConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butConnect.Location = New System.Drawing.Point(13, 246)
        Me.butConnect.Name = "butConnect"
        Me.butConnect.Size = New System.Drawing.Size(119, 29)
        Me.butConnect.TabIndex = 7
        Me.butConnect.Text = "Connect"
        Me.butConnect.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(319, 208)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ListBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(311, 175)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Message"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(3, 3)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(305, 169)
        Me.ListBox1.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(311, 179)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Media"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtMediaImportPath)
        Me.GroupBox1.Controls.Add(Me.chkMediaImportPath)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtMediaField)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 180)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Media Import"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(209, 20)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Root path if not fully qualified"
        '
        'txtMediaImportPath
        '
        Me.txtMediaImportPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMediaImportPath.Location = New System.Drawing.Point(15, 122)
        Me.txtMediaImportPath.Name = "txtMediaImportPath"
        Me.txtMediaImportPath.Size = New System.Drawing.Size(269, 27)
        Me.txtMediaImportPath.TabIndex = 3
        '
        'chkMediaImportPath
        '
        Me.chkMediaImportPath.AutoSize = True
        Me.chkMediaImportPath.Checked = True
        Me.chkMediaImportPath.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMediaImportPath.Location = New System.Drawing.Point(15, 73)
        Me.chkMediaImportPath.Name = "chkMediaImportPath"
        Me.chkMediaImportPath.Size = New System.Drawing.Size(204, 24)
        Me.chkMediaImportPath.TabIndex = 2
        Me.chkMediaImportPath.Text = "Fully qualified media path"
        Me.chkMediaImportPath.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(264, 20)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Media Linked Field Name - Starts With"
        '
        'txtMediaField
        '
        Me.txtMediaField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMediaField.Location = New System.Drawing.Point(16, 41)
        Me.txtMediaField.Name = "txtMediaField"
        Me.txtMediaField.Size = New System.Drawing.Size(268, 27)
        Me.txtMediaField.TabIndex = 0
        Me.txtMediaField.Text = "photo"
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView3.Location = New System.Drawing.Point(0, 31)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(541, 397)
        Me.DataGridView3.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 428)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(541, 63)
        Me.Panel2.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(316, 63)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butAutoMatch, Me.ToolStripSeparator5, Me.butOpenLookup, Me.ToolStripSeparator6, Me.butSaveLookup})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(541, 31)
        Me.ToolStrip3.TabIndex = 4
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'butAutoMatch
        '
        Me.butAutoMatch.Image = CType(resources.GetObject("butAutoMatch.Image"), System.Drawing.Image)
        Me.butAutoMatch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAutoMatch.Name = "butAutoMatch"
        Me.butAutoMatch.Size = New System.Drawing.Size(114, 28)
        Me.butAutoMatch.Text = "Auto Match"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'butOpenLookup
        '
        Me.butOpenLookup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butOpenLookup.Enabled = False
        Me.butOpenLookup.Image = CType(resources.GetObject("butOpenLookup.Image"), System.Drawing.Image)
        Me.butOpenLookup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butOpenLookup.Name = "butOpenLookup"
        Me.butOpenLookup.Size = New System.Drawing.Size(28, 28)
        Me.butOpenLookup.Text = "Open Field Mapping"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'butSaveLookup
        '
        Me.butSaveLookup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSaveLookup.Enabled = False
        Me.butSaveLookup.Image = CType(resources.GetObject("butSaveLookup.Image"), System.Drawing.Image)
        Me.butSaveLookup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSaveLookup.Name = "butSaveLookup"
        Me.butSaveLookup.Size = New System.Drawing.Size(28, 28)
        Me.butSaveLookup.Text = "Save Field Mapping"
        '
        'frmGPS2GIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(865, 491)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmGPS2GIS"
        Me.Text = "frmGPS2GIS"
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
