Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        '
        'DataGridView3
        '
        Me.DataGridView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView3.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView3.Size = New System.Drawing.Size(858, 207)
        Me.DataGridView3.TabIndex = 13
        '
        'TabPage23
        '
        Me.TabPage23.Controls.Add(Me.panDRun)
        Me.TabPage23.Location = New System.Drawing.Point(4, 29)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Size = New System.Drawing.Size(858, 408)
        Me.TabPage23.TabIndex = 4
        Me.TabPage23.Text = "DeedRunner"
        Me.TabPage23.UseVisualStyleBackColor = True
        '
        'panDRun
        '
        Me.panDRun.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panDRun.Location = New System.Drawing.Point(0, 0)
        Me.panDRun.Name = "panDRun"
        Me.panDRun.Size = New System.Drawing.Size(858, 408)
        Me.panDRun.TabIndex = 0
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.TabControl5)
        Me.TabPage12.ImageIndex = 11
        Me.TabPage12.Location = New System.Drawing.Point(4, 32)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(872, 447)
        Me.TabPage12.TabIndex = 2
        Me.TabPage12.Text = "E911 Tools"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage13)
        Me.TabControl5.Controls.Add(Me.TabPage14)
        Me.TabControl5.Controls.Add(Me.TabPage15)
        Me.TabControl5.Controls.Add(Me.TabPage28)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.ImageList = Me.ImageList1
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(872, 447)
        Me.TabControl5.TabIndex = 0
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.panAddTool)
        Me.TabPage13.ImageIndex = 11
        Me.TabPage13.Location = New System.Drawing.Point(4, 29)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(864, 414)
        Me.TabPage13.TabIndex = 0
        Me.TabPage13.Text = "Address Tool"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'panAddTool
        '
        Me.panAddTool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAddTool.Location = New System.Drawing.Point(3, 3)
        Me.panAddTool.Name = "panAddTool"
        Me.panAddTool.Size = New System.Drawing.Size(858, 408)
        Me.panAddTool.TabIndex = 0
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.panRoadTool)
        Me.TabPage14.ImageIndex = 11
        Me.TabPage14.Location = New System.Drawing.Point(4, 29)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(864, 414)
        Me.TabPage14.TabIndex = 1
        Me.TabPage14.Text = "Road Tool"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'panRoadTool
        '
        Me.panRoadTool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panRoadTool.Location = New System.Drawing.Point(3, 3)
        Me.panRoadTool.Name = "panRoadTool"
        Me.panRoadTool.Size = New System.Drawing.Size(858, 408)
        Me.panRoadTool.TabIndex = 0
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.butRunBuilder)
        Me.TabPage15.Controls.Add(Me.Label11)
        Me.TabPage15.Controls.Add(Me.txtBuilderProject)
        Me.TabPage15.Controls.Add(Me.ListBox1)
        Me.TabPage15.Controls.Add(Me.butPasteIDs)
        Me.TabPage15.ImageIndex = 10
        Me.TabPage15.Location = New System.Drawing.Point(4, 29)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage15.Size = New System.Drawing.Size(864, 414)
        Me.TabPage15.TabIndex = 2
        Me.TabPage15.Text = "Geosearch Builder"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'butRunBuilder
        '
        Me.butRunBuilder.Location = New System.Drawing.Point(20, 88)
        Me.butRunBuilder.Name = "butRunBuilder"
        Me.butRunBuilder.Size = New System.Drawing.Size(289, 42)
        Me.butRunBuilder.TabIndex = 4
        Me.butRunBuilder.Text = "Run Geosearch Builder"
        Me.butRunBuilder.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(211, 20)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Geosearch Builder Project Path"
        '
        'txtBuilderProject
        '
        Me.txtBuilderProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBuilderProject.Location = New System.Drawing.Point(20, 37)
        Me.txtBuilderProject.Name = "txtBuilderProject"
        Me.txtBuilderProject.Size = New System.Drawing.Size(827, 27)
        Me.txtBuilderProject.TabIndex = 2
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(478, 178)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(297, 64)
        Me.ListBox1.TabIndex = 1
        Me.ListBox1.Visible = False
        '
        'butPasteIDs
        '
        Me.butPasteIDs.Location = New System.Drawing.Point(553, 129)
        Me.butPasteIDs.Name = "butPasteIDs"
        Me.butPasteIDs.Size = New System.Drawing.Size(173, 34)
        Me.butPasteIDs.TabIndex = 0
        Me.butPasteIDs.Text = "Paste Selected IDs"
        Me.butPasteIDs.UseVisualStyleBackColor = True
        Me.butPasteIDs.Visible = False
        '
        'TabPage28
        '
        Me.TabPage28.Controls.Add(Me.panAnalyzer)
        Me.TabPage28.ImageIndex = 12
        Me.TabPage28.Location = New System.Drawing.Point(4, 29)
        Me.TabPage28.Name = "TabPage28"
        Me.TabPage28.Size = New System.Drawing.Size(864, 414)
        Me.TabPage28.TabIndex = 3
        Me.TabPage28.Text = "Analyzer"
        Me.TabPage28.UseVisualStyleBackColor = True
        '
        'panAnalyzer
        '
        Me.panAnalyzer.Controls.Add(Me.butAnalyzer)
        Me.panAnalyzer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAnalyzer.Location = New System.Drawing.Point(0, 0)
        Me.panAnalyzer.Name = "panAnalyzer"
        Me.panAnalyzer.Size = New System.Drawing.Size(864, 414)
        Me.panAnalyzer.TabIndex = 1
        '
        'butAnalyzer
        '
        Me.butAnalyzer.Location = New System.Drawing.Point(307, 33)
        Me.butAnalyzer.Name = "butAnalyzer"
        Me.butAnalyzer.Size = New System.Drawing.Size(157, 114)
        Me.butAnalyzer.TabIndex = 0
        Me.butAnalyzer.Text = "Analyzer"
        Me.butAnalyzer.UseVisualStyleBackColor = True
        '
        'TabPage26
        '
        Me.TabPage26.Controls.Add(Me.Panel8)
        Me.TabPage26.Location = New System.Drawing.Point(4, 32)
        Me.TabPage26.Name = "TabPage26"
        Me.TabPage26.Size = New System.Drawing.Size(872, 447)
        Me.TabPage26.TabIndex = 4
        Me.TabPage26.Text = "SQL Setup"
        Me.TabPage26.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Button14)
        Me.Panel8.Controls.Add(Me.Panel13)
        Me.Panel8.Controls.Add(Me.Button7)
        Me.Panel8.Controls.Add(Me.chkNoLocalSQL)
        Me.Panel8.Controls.Add(Me.butSaveAltPwd)
        Me.Panel8.Controls.Add(Me.Label10)
        Me.Panel8.Controls.Add(Me.txtAltPwd)
        Me.Panel8.Controls.Add(Me.butComManagementConsole)
        Me.Panel8.Controls.Add(Me.labGB)
        Me.Panel8.Controls.Add(Me.butCreateNewLocalDB)
        Me.Panel8.Controls.Add(Me.Label9)
        Me.Panel8.Controls.Add(Me.txtNewLocalDB)
        Me.Panel8.Controls.Add(Me.butRefreshSettings)
        Me.Panel8.Controls.Add(Me.butUpdateSettings)
        Me.Panel8.Controls.Add(Me.cbosettings)
        Me.Panel8.Controls.Add(Me.Label8)
        Me.Panel8.Controls.Add(Me.chkCanElevate)
        Me.Panel8.Controls.Add(Me.butUninstallInstance)
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Controls.Add(Me.butInstallSQL)
        Me.Panel8.Controls.Add(Me.txtComputerName)
        Me.Panel8.Controls.Add(Me.Label5)
        Me.Panel8.Controls.Add(Me.txtSQLInstance)
        Me.Panel8.Controls.Add(Me.Label4)
        Me.Panel8.Controls.Add(Me.txtSQLPackage)
        Me.Panel8.Controls.Add(Me.TextBox2)
        Me.Panel8.Controls.Add(Me.TextBox1)
        Me.Panel8.Controls.Add(Me.Button6)
        Me.Panel8.Controls.Add(Me.Button5)
        Me.Panel8.Controls.Add(Me.chkIs64Bit)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(872, 447)
        Me.Panel8.TabIndex = 0
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(694, 365)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(118, 51)
        Me.Button14.TabIndex = 33
        Me.Button14.Text = "Button14"
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Visible = False
        '
        'Panel13
        '
        Me.Panel13.AllowDrop = True
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel13.Location = New System.Drawing.Point(328, 408)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(74, 49)
        Me.Panel13.TabIndex = 32
        Me.Panel13.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(711, 160)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(61, 28)
        Me.Button7.TabIndex = 31
        Me.Button7.Text = "Save"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'chkNoLocalSQL
        '
        Me.chkNoLocalSQL.AutoSize = True
        Me.chkNoLocalSQL.Location = New System.Drawing.Point(475, 24)
        Me.chkNoLocalSQL.Name = "chkNoLocalSQL"
        Me.chkNoLocalSQL.Size = New System.Drawing.Size(120, 24)
        Me.chkNoLocalSQL.TabIndex = 30
        Me.chkNoLocalSQL.Text = "No Local SQL"
        Me.chkNoLocalSQL.UseVisualStyleBackColor = True
        '
        'butSaveAltPwd
        '
        Me.butSaveAltPwd.Location = New System.Drawing.Point(620, 160)
        Me.butSaveAltPwd.Name = "butSaveAltPwd"
        Me.butSaveAltPwd.Size = New System.Drawing.Size(61, 28)
        Me.butSaveAltPwd.TabIndex = 26
        Me.butSaveAltPwd.Text = "Save"
        Me.butSaveAltPwd.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(450, 146)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 20)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Alternate sa password"
        '
        'txtAltPwd
        '
        Me.txtAltPwd.Location = New System.Drawing.Point(453, 164)
        Me.txtAltPwd.Name = "txtAltPwd"
        Me.txtAltPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAltPwd.Size = New System.Drawing.Size(161, 27)
        Me.txtAltPwd.TabIndex = 24
        '
        'butComManagementConsole
        '
        Me.butComManagementConsole.Location = New System.Drawing.Point(595, 18)
        Me.butComManagementConsole.Name = "butComManagementConsole"
        Me.butComManagementConsole.Size = New System.Drawing.Size(197, 28)
        Me.butComManagementConsole.TabIndex = 23
        Me.butComManagementConsole.Text = "Management Console"
        Me.butComManagementConsole.UseVisualStyleBackColor = True
        '
        'labGB
        '
        Me.labGB.AutoSize = True
        Me.labGB.Location = New System.Drawing.Point(411, 26)
        Me.labGB.Name = "labGB"
        Me.labGB.Size = New System.Drawing.Size(28, 20)
        Me.labGB.TabIndex = 22
        Me.labGB.Text = "GB"
        '
        'butCreateNewLocalDB
        '
        Me.butCreateNewLocalDB.Location = New System.Drawing.Point(454, 377)
        Me.butCreateNewLocalDB.Name = "butCreateNewLocalDB"
        Me.butCreateNewLocalDB.Size = New System.Drawing.Size(167, 31)
        Me.butCreateNewLocalDB.TabIndex = 21
        Me.butCreateNewLocalDB.Text = "Create"
        Me.butCreateNewLocalDB.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(460, 325)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(145, 20)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "New Local Database"
        '
        'txtNewLocalDB
        '
        Me.txtNewLocalDB.Location = New System.Drawing.Point(454, 348)
        Me.txtNewLocalDB.Name = "txtNewLocalDB"
        Me.txtNewLocalDB.Size = New System.Drawing.Size(167, 27)
        Me.txtNewLocalDB.TabIndex = 19
        '
        'butRefreshSettings
        '
        Me.butRefreshSettings.Location = New System.Drawing.Point(345, 342)
        Me.butRefreshSettings.Name = "butRefreshSettings"
        Me.butRefreshSettings.Size = New System.Drawing.Size(76, 32)
        Me.butRefreshSettings.TabIndex = 18
        Me.butRefreshSettings.Text = "Refresh"
        Me.butRefreshSettings.UseVisualStyleBackColor = True
        '
        'butUpdateSettings
        '
        Me.butUpdateSettings.Location = New System.Drawing.Point(20, 377)
        Me.butUpdateSettings.Name = "butUpdateSettings"
        Me.butUpdateSettings.Size = New System.Drawing.Size(207, 31)
        Me.butUpdateSettings.TabIndex = 17
        Me.butUpdateSettings.Text = "Update Settings"
        Me.butUpdateSettings.UseVisualStyleBackColor = True
        '
        'cbosettings
        '
        Me.cbosettings.FormattingEnabled = True
        Me.cbosettings.Location = New System.Drawing.Point(20, 348)
        Me.cbosettings.Name = "cbosettings"
        Me.cbosettings.Size = New System.Drawing.Size(319, 28)
        Me.cbosettings.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 325)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 20)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Local Database Settings"
        '
        'chkCanElevate
        '
        Me.chkCanElevate.AutoSize = True
        Me.chkCanElevate.Enabled = False
        Me.chkCanElevate.Location = New System.Drawing.Point(230, 24)
        Me.chkCanElevate.Name = "chkCanElevate"
        Me.chkCanElevate.Size = New System.Drawing.Size(175, 24)
        Me.chkCanElevate.TabIndex = 14
        Me.chkCanElevate.Text = "Can Elevate Privileges"
        Me.chkCanElevate.UseVisualStyleBackColor = True
        '
        'butUninstallInstance
        '
        Me.butUninstallInstance.Location = New System.Drawing.Point(213, 243)
        Me.butUninstallInstance.Name = "butUninstallInstance"
        Me.butUninstallInstance.Size = New System.Drawing.Size(207, 31)
        Me.butUninstallInstance.TabIndex = 13
        Me.butUninstallInstance.Text = "Uninstall Local Instance"
        Me.butUninstallInstance.UseVisualStyleBackColor = True
        Me.butUninstallInstance.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 146)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Computer Name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 214)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(483, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "This will launch a separate installer and could take a while to complete. "
        '
        'butInstallSQL
        '
        Me.butInstallSQL.Location = New System.Drawing.Point(19, 206)
        Me.butInstallSQL.Name = "butInstallSQL"
        Me.butInstallSQL.Size = New System.Drawing.Size(207, 31)
        Me.butInstallSQL.TabIndex = 10
        Me.butInstallSQL.Text = "Install Local Instance"
        Me.butInstallSQL.UseVisualStyleBackColor = True
        '
        'txtComputerName
        '
        Me.txtComputerName.Location = New System.Drawing.Point(19, 164)
        Me.txtComputerName.Name = "txtComputerName"
        Me.txtComputerName.Size = New System.Drawing.Size(207, 27)
        Me.txtComputerName.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(238, 146)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(229, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "SQL Express Local Instance Name"
        '
        'txtSQLInstance
        '
        Me.txtSQLInstance.Location = New System.Drawing.Point(241, 164)
        Me.txtSQLInstance.Name = "txtSQLInstance"
        Me.txtSQLInstance.Size = New System.Drawing.Size(179, 27)
        Me.txtSQLInstance.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 251)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(224, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "SQL Express 2014 Setup Package"
        '
        'txtSQLPackage
        '
        Me.txtSQLPackage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLPackage.Location = New System.Drawing.Point(24, 269)
        Me.txtSQLPackage.Name = "txtSQLPackage"
        Me.txtSQLPackage.ReadOnly = True
        Me.txtSQLPackage.Size = New System.Drawing.Size(845, 27)
        Me.txtSQLPackage.TabIndex = 5
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Location = New System.Drawing.Point(241, 99)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(623, 27)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(241, 62)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(623, 27)
        Me.TextBox1.TabIndex = 3
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(19, 94)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(207, 31)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "Test Workflow Connection"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(19, 57)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(207, 31)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "Test Local Connection"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'chkIs64Bit
        '
        Me.chkIs64Bit.AutoSize = True
        Me.chkIs64Bit.Enabled = False
        Me.chkIs64Bit.Location = New System.Drawing.Point(24, 24)
        Me.chkIs64Bit.Name = "chkIs64Bit"
        Me.chkIs64Bit.Size = New System.Drawing.Size(201, 24)
        Me.chkIs64Bit.TabIndex = 0
        Me.chkIs64Bit.Text = "Is 64Bit Operating System"
        Me.chkIs64Bit.UseVisualStyleBackColor = True
        '
        'TabPage40
        '
        Me.TabPage40.Controls.Add(Me.panIPS)
        Me.TabPage40.Location = New System.Drawing.Point(4, 32)
        Me.TabPage40.Name = "TabPage40"
        Me.TabPage40.Size = New System.Drawing.Size(872, 447)
        Me.TabPage40.TabIndex = 5
        Me.TabPage40.Text = "IPS"
        Me.TabPage40.UseVisualStyleBackColor = True
        '
        'panIPS
        '
        Me.panIPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panIPS.Location = New System.Drawing.Point(0, 0)
        Me.panIPS.Name = "panIPS"
        Me.panIPS.Size = New System.Drawing.Size(872, 447)
        Me.panIPS.TabIndex = 0
        '
        'TabPage41
        '
        Me.TabPage41.Controls.Add(Me.panAccount)
        Me.TabPage41.Location = New System.Drawing.Point(4, 32)
        Me.TabPage41.Name = "TabPage41"
        Me.TabPage41.Size = New System.Drawing.Size(872, 447)
        Me.TabPage41.TabIndex = 6
        Me.TabPage41.Text = "Account Info"
        Me.TabPage41.UseVisualStyleBackColor = True
        '
        'panAccount
        '
        Me.panAccount.Controls.Add(Me.txtWFCount)
        Me.panAccount.Controls.Add(Me.Label42)
        Me.panAccount.Controls.Add(Me.txtGIS1Count)
        Me.panAccount.Controls.Add(Me.Label41)
        Me.panAccount.Controls.Add(Me.txtAcctWebMap)
        Me.panAccount.Controls.Add(Me.Label36)
        Me.panAccount.Controls.Add(Me.txtAcctZToolsCnt)
        Me.panAccount.Controls.Add(Me.Label71)
        Me.panAccount.Controls.Add(Me.txtStorageUsed)
        Me.panAccount.Controls.Add(Me.Label55)
        Me.panAccount.Controls.Add(Me.txtFileStorage)
        Me.panAccount.Controls.Add(Me.Label56)
        Me.panAccount.Controls.Add(Me.txtAcctPointsUsed)
        Me.panAccount.Controls.Add(Me.lblPointsUsed)
        Me.panAccount.Controls.Add(Me.txtAcctMaxPoints)
        Me.panAccount.Controls.Add(Me.Label45)
        Me.panAccount.Controls.Add(Me.txtAcctPublishers)
        Me.panAccount.Controls.Add(Me.Label44)
        Me.panAccount.Controls.Add(Me.txt3DLicense)
        Me.panAccount.Controls.Add(Me.Label43)
        Me.panAccount.Controls.Add(Me.txtAcctExpires)
        Me.panAccount.Controls.Add(Me.Label39)
        Me.panAccount.Controls.Add(Me.txtAcctName)
        Me.panAccount.Controls.Add(Me.Label38)
        Me.panAccount.Controls.Add(Me.txtAccountID)
        Me.panAccount.Controls.Add(Me.Label37)
        Me.panAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAccount.Location = New System.Drawing.Point(0, 0)
        Me.panAccount.Name = "panAccount"
        Me.panAccount.Size = New System.Drawing.Size(872, 447)
        Me.panAccount.TabIndex = 0
        '
        'txtWFCount
        '
        Me.txtWFCount.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtWFCount.Location = New System.Drawing.Point(344, 420)
        Me.txtWFCount.Name = "txtWFCount"
        Me.txtWFCount.ReadOnly = True
        Me.txtWFCount.Size = New System.Drawing.Size(254, 27)
        Me.txtWFCount.TabIndex = 69
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(236, 423)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(73, 20)
        Me.Label42.TabIndex = 68
        Me.Label42.Text = "WF Count"
        '
        'txtGIS1Count
        '
        Me.txtGIS1Count.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtGIS1Count.Location = New System.Drawing.Point(344, 387)
        Me.txtGIS1Count.Name = "txtGIS1Count"
        Me.txtGIS1Count.ReadOnly = True
        Me.txtGIS1Count.Size = New System.Drawing.Size(254, 27)
        Me.txtGIS1Count.TabIndex = 67
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(236, 390)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(82, 20)
        Me.Label41.TabIndex = 66
        Me.Label41.Text = "GIS1 Count"
        '
        'txtAcctWebMap
        '
        Me.txtAcctWebMap.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctWebMap.Location = New System.Drawing.Point(344, 354)
        Me.txtAcctWebMap.Name = "txtAcctWebMap"
        Me.txtAcctWebMap.ReadOnly = True
        Me.txtAcctWebMap.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctWebMap.TabIndex = 65
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(236, 357)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(73, 20)
        Me.Label36.TabIndex = 64
        Me.Label36.Text = "Web Map"
        '
        'txtAcctZToolsCnt
        '
        Me.txtAcctZToolsCnt.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctZToolsCnt.Location = New System.Drawing.Point(525, 189)
        Me.txtAcctZToolsCnt.Name = "txtAcctZToolsCnt"
        Me.txtAcctZToolsCnt.ReadOnly = True
        Me.txtAcctZToolsCnt.Size = New System.Drawing.Size(73, 27)
        Me.txtAcctZToolsCnt.TabIndex = 63
        '
        'Label71
        '
        Me.Label71.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(464, 193)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(69, 20)
        Me.Label71.TabIndex = 62
        Me.Label71.Text = "# ZTools:"
        '
        'txtStorageUsed
        '
        Me.txtStorageUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtStorageUsed.Location = New System.Drawing.Point(344, 321)
        Me.txtStorageUsed.Name = "txtStorageUsed"
        Me.txtStorageUsed.ReadOnly = True
        Me.txtStorageUsed.Size = New System.Drawing.Size(254, 27)
        Me.txtStorageUsed.TabIndex = 61
        '
        'Label55
        '
        Me.Label55.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(236, 324)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(98, 20)
        Me.Label55.TabIndex = 60
        Me.Label55.Text = "Storage Used"
        '
        'txtFileStorage
        '
        Me.txtFileStorage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtFileStorage.Location = New System.Drawing.Point(344, 289)
        Me.txtFileStorage.Name = "txtFileStorage"
        Me.txtFileStorage.ReadOnly = True
        Me.txtFileStorage.Size = New System.Drawing.Size(254, 27)
        Me.txtFileStorage.TabIndex = 59
        '
        'Label56
        '
        Me.Label56.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(236, 292)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(91, 20)
        Me.Label56.TabIndex = 58
        Me.Label56.Text = "File Storage:"
        '
        'txtAcctPointsUsed
        '
        Me.txtAcctPointsUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctPointsUsed.Location = New System.Drawing.Point(344, 256)
        Me.txtAcctPointsUsed.Name = "txtAcctPointsUsed"
        Me.txtAcctPointsUsed.ReadOnly = True
        Me.txtAcctPointsUsed.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctPointsUsed.TabIndex = 57
        '
        'lblPointsUsed
        '
        Me.lblPointsUsed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblPointsUsed.AutoSize = True
        Me.lblPointsUsed.Location = New System.Drawing.Point(236, 259)
        Me.lblPointsUsed.Name = "lblPointsUsed"
        Me.lblPointsUsed.Size = New System.Drawing.Size(88, 20)
        Me.lblPointsUsed.TabIndex = 56
        Me.lblPointsUsed.Text = "Points Used:"
        '
        'txtAcctMaxPoints
        '
        Me.txtAcctMaxPoints.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctMaxPoints.Location = New System.Drawing.Point(344, 223)
        Me.txtAcctMaxPoints.Name = "txtAcctMaxPoints"
        Me.txtAcctMaxPoints.ReadOnly = True
        Me.txtAcctMaxPoints.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctMaxPoints.TabIndex = 55
        '
        'Label45
        '
        Me.Label45.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(236, 226)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(83, 20)
        Me.Label45.TabIndex = 54
        Me.Label45.Text = "Max Points:"
        '
        'txtAcctPublishers
        '
        Me.txtAcctPublishers.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctPublishers.Location = New System.Drawing.Point(344, 189)
        Me.txtAcctPublishers.Name = "txtAcctPublishers"
        Me.txtAcctPublishers.ReadOnly = True
        Me.txtAcctPublishers.Size = New System.Drawing.Size(114, 27)
        Me.txtAcctPublishers.TabIndex = 53
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(236, 193)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(91, 20)
        Me.Label44.TabIndex = 52
        Me.Label44.Text = "# Publishers:"
        '
        'txt3DLicense
        '
        Me.txt3DLicense.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txt3DLicense.Location = New System.Drawing.Point(344, 157)
        Me.txt3DLicense.Name = "txt3DLicense"
        Me.txt3DLicense.ReadOnly = True
        Me.txt3DLicense.Size = New System.Drawing.Size(254, 27)
        Me.txt3DLicense.TabIndex = 51
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(236, 160)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(83, 20)
        Me.Label43.TabIndex = 50
        Me.Label43.Text = "3D License:"
        '
        'txtAcctExpires
        '
        Me.txtAcctExpires.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctExpires.Location = New System.Drawing.Point(344, 124)
        Me.txtAcctExpires.Name = "txtAcctExpires"
        Me.txtAcctExpires.ReadOnly = True
        Me.txtAcctExpires.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctExpires.TabIndex = 49
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(236, 127)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(59, 20)
        Me.Label39.TabIndex = 48
        Me.Label39.Text = "Expires:"
        '
        'txtAcctName
        '
        Me.txtAcctName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcctName.Location = New System.Drawing.Point(344, 91)
        Me.txtAcctName.Name = "txtAcctName"
        Me.txtAcctName.ReadOnly = True
        Me.txtAcctName.Size = New System.Drawing.Size(254, 27)
        Me.txtAcctName.TabIndex = 47
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(236, 94)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(52, 20)
        Me.Label38.TabIndex = 46
        Me.Label38.Text = "Name:"
        '
        'txtAccountID
        '
        Me.txtAccountID.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAccountID.Location = New System.Drawing.Point(344, 62)
        Me.txtAccountID.Name = "txtAccountID"
        Me.txtAccountID.ReadOnly = True
        Me.txtAccountID.Size = New System.Drawing.Size(254, 27)
        Me.txtAccountID.TabIndex = 45
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(236, 65)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(85, 20)
        Me.Label37.TabIndex = 44
        Me.Label37.Text = "Account ID:"
        '
        'TabPage42
        '
        Me.TabPage42.Controls.Add(Me.TextBox4)
        Me.TabPage42.Controls.Add(Me.Button16)
        Me.TabPage42.Controls.Add(Me.TextBox3)
        Me.TabPage42.Controls.Add(Me.txtWFLinkOptions)
        Me.TabPage42.Controls.Add(Me.Label52)
        Me.TabPage42.Controls.Add(Me.txtCloudMediaID)
        Me.TabPage42.Controls.Add(Me.Label51)
        Me.TabPage42.Controls.Add(Me.butSavePaths)
        Me.TabPage42.Controls.Add(Me.txtGIS1SourceID)
        Me.TabPage42.Controls.Add(Me.txtWFSourceID)
        Me.TabPage42.Controls.Add(Me.Label50)
        Me.TabPage42.Controls.Add(Me.Label49)
        Me.TabPage42.Controls.Add(Me.txtZToolsPath)
        Me.TabPage42.Controls.Add(Me.Label48)
        Me.TabPage42.Controls.Add(Me.txtQGISXMLExport)
        Me.TabPage42.Controls.Add(Me.butQGISExport)
        Me.TabPage42.Controls.Add(Me.Label47)
        Me.TabPage42.Controls.Add(Me.txtExportFolder)
        Me.TabPage42.Controls.Add(Me.txtOSGeo4W64)
        Me.TabPage42.Controls.Add(Me.butOsGeoFolder)
        Me.TabPage42.Controls.Add(Me.Label40)
        Me.TabPage42.Controls.Add(Me.butExportFolder)
        Me.TabPage42.Controls.Add(Me.Label12)
        Me.TabPage42.Location = New System.Drawing.Point(4, 32)
        Me.TabPage42.Name = "TabPage42"
        Me.TabPage42.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage42.Size = New System.Drawing.Size(872, 447)
        Me.TabPage42.TabIndex = 7
        Me.TabPage42.Text = "Paths - Settings"
        Me.TabPage42.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(158, 203)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(460, 27)
        Me.TextBox4.TabIndex = 54
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(624, 203)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(167, 60)
        Me.Button16.TabIndex = 53
        Me.Button16.Text = "Create QGIS User / Password"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(158, 236)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(460, 27)
        Me.TextBox3.TabIndex = 51
        '
        'txtWFLinkOptions
        '
        Me.txtWFLinkOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWFLinkOptions.BackColor = System.Drawing.SystemColors.Window
        Me.txtWFLinkOptions.Location = New System.Drawing.Point(157, 170)
        Me.txtWFLinkOptions.Name = "txtWFLinkOptions"
        Me.txtWFLinkOptions.Size = New System.Drawing.Size(634, 27)
        Me.txtWFLinkOptions.TabIndex = 50
        Me.txtWFLinkOptions.Text = "MUID_G, LINKID, r_muid_g"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(8, 173)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(119, 20)
        Me.Label52.TabIndex = 49
        Me.Label52.Text = "WF Link Options:"
        '
        'txtCloudMediaID
        '
        Me.txtCloudMediaID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloudMediaID.BackColor = System.Drawing.SystemColors.Window
        Me.txtCloudMediaID.Location = New System.Drawing.Point(157, 137)
        Me.txtCloudMediaID.Name = "txtCloudMediaID"
        Me.txtCloudMediaID.Size = New System.Drawing.Size(634, 27)
        Me.txtCloudMediaID.TabIndex = 48
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(9, 137)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(73, 20)
        Me.Label51.TabIndex = 47
        Me.Label51.Text = "Media ID:"
        '
        'butSavePaths
        '
        Me.butSavePaths.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butSavePaths.Location = New System.Drawing.Point(798, 71)
        Me.butSavePaths.Name = "butSavePaths"
        Me.butSavePaths.Size = New System.Drawing.Size(66, 37)
        Me.butSavePaths.TabIndex = 46
        Me.butSavePaths.Text = "Save"
        Me.butSavePaths.UseVisualStyleBackColor = True
        '
        'txtGIS1SourceID
        '
        Me.txtGIS1SourceID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGIS1SourceID.BackColor = System.Drawing.SystemColors.Window
        Me.txtGIS1SourceID.Location = New System.Drawing.Point(157, 104)
        Me.txtGIS1SourceID.Name = "txtGIS1SourceID"
        Me.txtGIS1SourceID.Size = New System.Drawing.Size(634, 27)
        Me.txtGIS1SourceID.TabIndex = 45
        '
        'txtWFSourceID
        '
        Me.txtWFSourceID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWFSourceID.BackColor = System.Drawing.SystemColors.Window
        Me.txtWFSourceID.Location = New System.Drawing.Point(158, 71)
        Me.txtWFSourceID.Name = "txtWFSourceID"
        Me.txtWFSourceID.Size = New System.Drawing.Size(634, 27)
        Me.txtWFSourceID.TabIndex = 44
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(9, 104)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(110, 20)
        Me.Label50.TabIndex = 43
        Me.Label50.Text = "GIS1 Source ID:"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(9, 74)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(143, 20)
        Me.Label49.TabIndex = 42
        Me.Label49.Text = "Workflow Source ID:"
        '
        'txtZToolsPath
        '
        Me.txtZToolsPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZToolsPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtZToolsPath.Location = New System.Drawing.Point(13, 404)
        Me.txtZToolsPath.Name = "txtZToolsPath"
        Me.txtZToolsPath.Size = New System.Drawing.Size(779, 27)
        Me.txtZToolsPath.TabIndex = 41
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(10, 386)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(181, 20)
        Me.Label48.TabIndex = 40
        Me.Label48.Text = "DalneRex Z-Tools EXE Path"
        '
        'txtQGISXMLExport
        '
        Me.txtQGISXMLExport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQGISXMLExport.BackColor = System.Drawing.SystemColors.Window
        Me.txtQGISXMLExport.Location = New System.Drawing.Point(12, 336)
        Me.txtQGISXMLExport.Name = "txtQGISXMLExport"
        Me.txtQGISXMLExport.Size = New System.Drawing.Size(779, 27)
        Me.txtQGISXMLExport.TabIndex = 38
        '
        'butQGISExport
        '
        Me.butQGISExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butQGISExport.Location = New System.Drawing.Point(797, 336)
        Me.butQGISExport.Name = "butQGISExport"
        Me.butQGISExport.Size = New System.Drawing.Size(39, 23)
        Me.butQGISExport.TabIndex = 39
        Me.butQGISExport.Text = "..."
        Me.butQGISExport.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(9, 318)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(168, 20)
        Me.Label47.TabIndex = 37
        Me.Label47.Text = "QGIS XML Export Folder"
        '
        'txtExportFolder
        '
        Me.txtExportFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExportFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtExportFolder.Location = New System.Drawing.Point(12, 33)
        Me.txtExportFolder.Name = "txtExportFolder"
        Me.txtExportFolder.Size = New System.Drawing.Size(779, 27)
        Me.txtExportFolder.TabIndex = 28
        '
        'txtOSGeo4W64
        '
        Me.txtOSGeo4W64.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOSGeo4W64.BackColor = System.Drawing.SystemColors.Window
        Me.txtOSGeo4W64.Location = New System.Drawing.Point(11, 271)
        Me.txtOSGeo4W64.Name = "txtOSGeo4W64"
        Me.txtOSGeo4W64.Size = New System.Drawing.Size(779, 27)
        Me.txtOSGeo4W64.TabIndex = 35
        '
        'butOsGeoFolder
        '
        Me.butOsGeoFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOsGeoFolder.Location = New System.Drawing.Point(796, 271)
        Me.butOsGeoFolder.Name = "butOsGeoFolder"
        Me.butOsGeoFolder.Size = New System.Drawing.Size(39, 23)
        Me.butOsGeoFolder.TabIndex = 36
        Me.butOsGeoFolder.Text = "..."
        Me.butOsGeoFolder.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(9, 248)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(122, 20)
        Me.Label40.TabIndex = 34
        Me.Label40.Text = "OSGEO4W64\bin"
        '
        'butExportFolder
        '
        Me.butExportFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butExportFolder.Location = New System.Drawing.Point(797, 35)
        Me.butExportFolder.Name = "butExportFolder"
        Me.butExportFolder.Size = New System.Drawing.Size(39, 23)
        Me.butExportFolder.TabIndex = 29
        Me.butExportFolder.Text = "..."
        Me.butExportFolder.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 15)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(137, 20)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "SQLite Layer Folder"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightGreen
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 31)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(880, 10)
        Me.Panel5.TabIndex = 3
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelActivated, Me.ToolStripSeparator5, Me.butAuthorize, Me.ToolStripSeparator11, Me.ToolStripLabel1, Me.cboProjects, Me.ToolStripSeparator12, Me.Tools, Me.butHelp, Me.cboAutoProcess, Me.ToolStripSeparator13, Me.butMap, Me.ToolStripSeparator14, Me.tlDashboard, Me.butStartQGIS, Me.butgalverio})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(880, 31)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'labelActivated
        '
        Me.labelActivated.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.labelActivated.ForeColor = System.Drawing.Color.Red
        Me.labelActivated.Image = My.Resources.Resources.lightoff
        Me.labelActivated.Name = "labelActivated"
        Me.labelActivated.Size = New System.Drawing.Size(24, 28)
        Me.labelActivated.Text = "Not Activated"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'butAuthorize
        '
        Me.butAuthorize.Image = CType(resources.GetObject("butAuthorize.Image"), System.Drawing.Image)
        Me.butAuthorize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAuthorize.Name = "butAuthorize"
        Me.butAuthorize.Size = New System.Drawing.Size(101, 28)
        Me.butAuthorize.Text = "Authorize"
        Me.butAuthorize.Visible = False
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator11.Visible = False
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(0, 28)
        Me.ToolStripLabel1.Text = "Project | AutoProcess:"
        '
        'cboProjects
        '
        Me.cboProjects.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjects.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboProjects.Name = "cboProjects"
        Me.cboProjects.Size = New System.Drawing.Size(250, 31)
        Me.cboProjects.ToolTipText = "Cloud Projects"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 31)
        '
        'Tools
        '
        Me.Tools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateNewProjectToolStripMenuItem, Me.ManageDevicesToolStripMenuItem, Me.PendingReportsToolStripMenuItem, Me.PublishMapTilesToolStripMenuItem, Me.DownloadGPSLogsToolStripMenuItem, Me.ToolStripSeparator43, Me.DalneRexCloudReportBuilderToolStripMenuItem})
        Me.Tools.Image = CType(resources.GetObject("Tools.Image"), System.Drawing.Image)
        Me.Tools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tools.Name = "Tools"
        Me.Tools.Size = New System.Drawing.Size(37, 28)
        Me.Tools.Text = "Tools"
        '
        'CreateNewProjectToolStripMenuItem
        '
        Me.CreateNewProjectToolStripMenuItem.Name = "CreateNewProjectToolStripMenuItem"
        Me.CreateNewProjectToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.CreateNewProjectToolStripMenuItem.Text = "Create New Project..."
        '
        'ManageDevicesToolStripMenuItem
        '
        Me.ManageDevicesToolStripMenuItem.Name = "ManageDevicesToolStripMenuItem"
        Me.ManageDevicesToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.ManageDevicesToolStripMenuItem.Text = "Manage Devices..."
        '
        'PendingReportsToolStripMenuItem
        '
        Me.PendingReportsToolStripMenuItem.Name = "PendingReportsToolStripMenuItem"
        Me.PendingReportsToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.PendingReportsToolStripMenuItem.Text = "Pending Reports..."
        '
        'PublishMapTilesToolStripMenuItem
        '
        Me.PublishMapTilesToolStripMenuItem.Name = "PublishMapTilesToolStripMenuItem"
        Me.PublishMapTilesToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.PublishMapTilesToolStripMenuItem.Text = "Publish Map Tiles..."
    End Sub

End Class
