Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolStrip8.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip8.Name = "ToolStrip8"
        Me.ToolStrip8.Size = New System.Drawing.Size(858, 27)
        Me.ToolStrip8.TabIndex = 3
        Me.ToolStrip8.Text = "ToolStrip8"
        'butSplitXMLProject
        Me.butSplitXMLProject.CheckOnClick = True
        Me.butSplitXMLProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitXMLProject.Image = My.Resources.Resources.window
        Me.butSplitXMLProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitXMLProject.Name = "butSplitXMLProject"
        Me.butSplitXMLProject.Size = New System.Drawing.Size(24, 24)
        Me.butSplitXMLProject.Text = "Split View"
        'butRefreshXMLProject
        Me.butRefreshXMLProject.Image = CType(resources.GetObject("butRefreshXMLProject.Image"), System.Drawing.Image)
        Me.butRefreshXMLProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshXMLProject.Name = "butRefreshXMLProject"
        Me.butRefreshXMLProject.Size = New System.Drawing.Size(82, 24)
        Me.butRefreshXMLProject.Text = "Refresh"
        'ToolStripSeparator21
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 27)
        'butToMobileDesktop
        Me.butToMobileDesktop.Image = CType(resources.GetObject("butToMobileDesktop.Image"), System.Drawing.Image)
        Me.butToMobileDesktop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butToMobileDesktop.Name = "butToMobileDesktop"
        Me.butToMobileDesktop.Size = New System.Drawing.Size(169, 24)
        Me.butToMobileDesktop.Text = "To Mobile / Desktop"
        Me.butToMobileDesktop.Visible = False
        'butPublishXML2
        Me.butPublishXML2.Image = CType(resources.GetObject("butPublishXML2.Image"), System.Drawing.Image)
        Me.butPublishXML2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishXML2.Name = "butPublishXML2"
        Me.butPublishXML2.Size = New System.Drawing.Size(113, 24)
        Me.butPublishXML2.Text = "Publish XML"
        'ToolStripSeparator50
        Me.ToolStripSeparator50.Name = "ToolStripSeparator50"
        Me.ToolStripSeparator50.Size = New System.Drawing.Size(6, 27)
        'labelPublishingXML2
        Me.labelPublishingXML2.ForeColor = System.Drawing.Color.Red
        Me.labelPublishingXML2.Name = "labelPublishingXML2"
        Me.labelPublishingXML2.Size = New System.Drawing.Size(86, 24)
        Me.labelPublishingXML2.Text = "Publishing..."
        Me.labelPublishingXML2.Visible = False
        'Panel6
        Me.Panel6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel6.Controls.Add(Me.txtFolderProject)
        Me.Panel6.Controls.Add(Me.Label1)
        Me.Panel6.Controls.Add(Me.LinkLabel2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 336)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(858, 76)
        Me.Panel6.TabIndex = 2
        'txtFolderProject
        Me.txtFolderProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolderProject.Location = New System.Drawing.Point(13, 33)
        Me.txtFolderProject.Name = "txtFolderProject"
        Me.txtFolderProject.ReadOnly = True
        Me.txtFolderProject.Size = New System.Drawing.Size(825, 27)
        Me.txtFolderProject.TabIndex = 35
        Me.txtFolderProject.TabStop = False
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "XML Project Folder"
        'LinkLabel2
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(218, 15)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(231, 20)
        Me.LinkLabel2.TabIndex = 37
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Open Folder in Windows Explorer"
        'TabPage5
        Me.TabPage5.Controls.Add(Me.Button4)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Controls.Add(Me.TreeView1)
        Me.TabPage5.ImageIndex = 1
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(858, 412)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "GIS Connect"
        Me.TabPage5.UseVisualStyleBackColor = True
        'Button4
        Me.Button4.Location = New System.Drawing.Point(98, 196)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(149, 52)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        'Button3
        Me.Button3.Location = New System.Drawing.Point(175, 117)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(111, 53)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        'TreeView1
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(858, 412)
        Me.TreeView1.TabIndex = 0
        'TabPage19
        Me.TabPage19.Controls.Add(Me.SplitContainer3)
        Me.TabPage19.ImageIndex = 12
        Me.TabPage19.Location = New System.Drawing.Point(4, 32)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(872, 447)
        Me.TabPage19.TabIndex = 3
        Me.TabPage19.Text = "Dashboard"
        Me.TabPage19.UseVisualStyleBackColor = True
        'SplitContainer3
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        'SplitContainer3.Panel1
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip7)
        'SplitContainer3.Panel2
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ToolStrip6)
        Me.SplitContainer3.Size = New System.Drawing.Size(872, 447)
        Me.SplitContainer3.SplitterDistance = 218
        Me.SplitContainer3.TabIndex = 0
        'SplitContainer4
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer4.Panel1
        Me.SplitContainer4.Panel1.Controls.Add(Me.TreeView2)
        Me.SplitContainer4.Panel1.Controls.Add(Me.linkClearCache)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label35)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtProjectFilter)
        'SplitContainer4.Panel2
        Me.SplitContainer4.Panel2.Controls.Add(Me.lsvDashboard)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Panel14)
        Me.SplitContainer4.Size = New System.Drawing.Size(218, 419)
        Me.SplitContainer4.SplitterDistance = 259
        Me.SplitContainer4.TabIndex = 1
        'TreeView2
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.ImageIndex = 4
        Me.TreeView2.ImageList = Me.ImageList1
        Me.TreeView2.Location = New System.Drawing.Point(0, 0)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.SelectedImageIndex = 0
        Me.TreeView2.Size = New System.Drawing.Size(218, 192)
        Me.TreeView2.TabIndex = 1
        'linkClearCache
        Me.linkClearCache.AutoSize = True
        Me.linkClearCache.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.linkClearCache.Location = New System.Drawing.Point(0, 192)
        Me.linkClearCache.Name = "linkClearCache"
        Me.linkClearCache.Size = New System.Drawing.Size(139, 20)
        Me.linkClearCache.TabIndex = 3
        Me.linkClearCache.TabStop = True
        Me.linkClearCache.Text = "Clear Cloud Cache..."
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label35.Location = New System.Drawing.Point(0, 212)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(175, 20)
        Me.Label35.TabIndex = 3
        Me.Label35.Text = "Project Filter (Workflows)"
        'txtProjectFilter
        Me.txtProjectFilter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtProjectFilter.Location = New System.Drawing.Point(0, 232)
        Me.txtProjectFilter.Name = "txtProjectFilter"
        Me.txtProjectFilter.Size = New System.Drawing.Size(218, 27)
        Me.txtProjectFilter.TabIndex = 3
        'lsvDashboard
        Me.lsvDashboard.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader41, Me.ColumnHeader42})
        Me.lsvDashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvDashboard.FullRowSelect = True
        Me.lsvDashboard.GridLines = True
        Me.lsvDashboard.Location = New System.Drawing.Point(0, 0)
        Me.lsvDashboard.Name = "lsvDashboard"
        Me.lsvDashboard.Size = New System.Drawing.Size(218, 124)
        Me.lsvDashboard.TabIndex = 3
        Me.lsvDashboard.UseCompatibleStateImageBehavior = False
        Me.lsvDashboard.View = System.Windows.Forms.View.Details
        'ColumnHeader41
        Me.ColumnHeader41.Text = "Statistic"
        Me.ColumnHeader41.Width = 99
        'ColumnHeader42
        Me.ColumnHeader42.Text = "Value"
        Me.ColumnHeader42.Width = 126
        'Panel14
        Me.Panel14.Controls.Add(Me.txtsql5)
        Me.Panel14.Controls.Add(Me.butCopy)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel14.Location = New System.Drawing.Point(0, 124)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(218, 32)
        Me.Panel14.TabIndex = 3
        'txtsql5
        Me.txtsql5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtsql5.Location = New System.Drawing.Point(67, 0)
        Me.txtsql5.Name = "txtsql5"
        Me.txtsql5.Size = New System.Drawing.Size(148, 27)
        Me.txtsql5.TabIndex = 3
        'butCopy
        Me.butCopy.Location = New System.Drawing.Point(0, 0)
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(61, 27)
        Me.butCopy.TabIndex = 3
        Me.butCopy.Text = "Copy"
        Me.butCopy.UseVisualStyleBackColor = True
        'ToolStrip7
        Me.ToolStrip7.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboSource, Me.ToolStripSeparator16, Me.butRefreshDashboardTree, Me.ToolStripSeparator47})
        Me.ToolStrip7.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Size = New System.Drawing.Size(218, 28)
        Me.ToolStrip7.TabIndex = 0
        Me.ToolStrip7.Text = "ToolStrip7"
        'cboSource
        Me.cboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSource.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboSource.Items.AddRange(New Object() {"GIS Layers", "Workflows", "XML Export", "Cloud Layers", "GC Reports"})
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(121, 28)
        'ToolStripSeparator16
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 28)
        'butRefreshDashboardTree
        Me.butRefreshDashboardTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshDashboardTree.Image = CType(resources.GetObject("butRefreshDashboardTree.Image"), System.Drawing.Image)
        Me.butRefreshDashboardTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshDashboardTree.Name = "butRefreshDashboardTree"
        Me.butRefreshDashboardTree.Size = New System.Drawing.Size(24, 25)
        Me.butRefreshDashboardTree.Text = "Refresh"
        'ToolStripSeparator47
        Me.ToolStripSeparator47.Name = "ToolStripSeparator47"
        Me.ToolStripSeparator47.Size = New System.Drawing.Size(6, 28)
        'SplitContainer5
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer5.Panel1
        Me.SplitContainer5.Panel1.Controls.Add(Me.DataGridView1)
        'SplitContainer5.Panel2
        Me.SplitContainer5.Panel2.Controls.Add(Me.TabControl8)
        Me.SplitContainer5.Panel2Collapsed = True
        Me.SplitContainer5.Size = New System.Drawing.Size(650, 419)
        Me.SplitContainer5.SplitterDistance = 222
        Me.SplitContainer5.TabIndex = 3
        'DataGridView1
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(650, 419)
        Me.DataGridView1.TabIndex = 2
        'TabControl8
        Me.TabControl8.Controls.Add(Me.TabPage43)
        Me.TabControl8.Controls.Add(Me.TabPage44)
        Me.TabControl8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl8.Location = New System.Drawing.Point(0, 0)
        Me.TabControl8.Name = "TabControl8"
        Me.TabControl8.SelectedIndex = 0
        Me.TabControl8.Size = New System.Drawing.Size(150, 46)
        Me.TabControl8.TabIndex = 5
        'TabPage43
        Me.TabPage43.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage43.Controls.Add(Me.SplitContainer6)
        Me.TabPage43.Controls.Add(Me.panDashMedia)
        Me.TabPage43.Location = New System.Drawing.Point(4, 29)
        Me.TabPage43.Name = "TabPage43"
        Me.TabPage43.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage43.Size = New System.Drawing.Size(142, 13)
        Me.TabPage43.TabIndex = 0
        Me.TabPage43.Text = "Media"
        'SplitContainer6
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(3, 45)
        Me.SplitContainer6.Name = "SplitContainer6"
        'SplitContainer6.Panel1
        Me.SplitContainer6.Panel1.Controls.Add(Me.lsvImage)
        'SplitContainer6.Panel2
        Me.SplitContainer6.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer6.Panel2Collapsed = True
        Me.SplitContainer6.Size = New System.Drawing.Size(136, 0)
        Me.SplitContainer6.SplitterDistance = 111
        Me.SplitContainer6.TabIndex = 3
        'lsvImage
        Me.lsvImage.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader53, Me.ColumnHeader54, Me.ColumnHeader55, Me.ColumnHeader71})
        Me.lsvImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvImage.FullRowSelect = True
        Me.lsvImage.GridLines = True
        Me.lsvImage.HideSelection = False
        Me.lsvImage.Location = New System.Drawing.Point(0, 0)
        Me.lsvImage.Name = "lsvImage"
        Me.lsvImage.Size = New System.Drawing.Size(136, 0)
        Me.lsvImage.TabIndex = 0
        Me.lsvImage.UseCompatibleStateImageBehavior = False
        Me.lsvImage.View = System.Windows.Forms.View.Details
        'ColumnHeader53
        Me.ColumnHeader53.Text = "Name"
        Me.ColumnHeader53.Width = 200
        'ColumnHeader54
        Me.ColumnHeader54.Text = "Type"
        'ColumnHeader55
        Me.ColumnHeader55.Text = "Size"
        'ColumnHeader71
        Me.ColumnHeader71.Text = "Folder"
        Me.ColumnHeader71.Width = 150
        'PictureBox1
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(0, 0)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        'panDashMedia
        Me.panDashMedia.Controls.Add(Me.butDashMediaRefresh)
        Me.panDashMedia.Controls.Add(Me.radDalneRex)
        Me.panDashMedia.Controls.Add(Me.radGoPlus)
        Me.panDashMedia.Controls.Add(Me.linkDashOpenMedia)
        Me.panDashMedia.Controls.Add(Me.butDashSyncLocal)
        Me.panDashMedia.Controls.Add(Me.butDashSyncCloud)
        Me.panDashMedia.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDashMedia.Location = New System.Drawing.Point(3, 3)
        Me.panDashMedia.Name = "panDashMedia"
        Me.panDashMedia.Size = New System.Drawing.Size(136, 42)
        Me.panDashMedia.TabIndex = 4
        'butDashMediaRefresh
        Me.butDashMediaRefresh.AutoSize = True
        Me.butDashMediaRefresh.Image = My.Resources.Resources.refresh
        Me.butDashMediaRefresh.Location = New System.Drawing.Point(108, 6)
        Me.butDashMediaRefresh.Name = "butDashMediaRefresh"
        Me.butDashMediaRefresh.Size = New System.Drawing.Size(30, 30)
        Me.butDashMediaRefresh.TabIndex = 41
        Me.butDashMediaRefresh.UseVisualStyleBackColor = True
        'radDalneRex
        Me.radDalneRex.AutoSize = True
        Me.radDalneRex.Location = New System.Drawing.Point(360, 14)
        Me.radDalneRex.Name = "radDalneRex"
        Me.radDalneRex.Size = New System.Drawing.Size(87, 24)
        Me.radDalneRex.TabIndex = 40
        Me.radDalneRex.Text = "DalneRex"
        Me.radDalneRex.UseVisualStyleBackColor = True
        'radGoPlus
        Me.radGoPlus.AutoSize = True
        Me.radGoPlus.Checked = True
        Me.radGoPlus.Location = New System.Drawing.Point(273, 14)
        Me.radGoPlus.Name = "radGoPlus"
        Me.radGoPlus.Size = New System.Drawing.Size(81, 24)
        Me.radGoPlus.TabIndex = 39
        Me.radGoPlus.TabStop = True
        Me.radGoPlus.Text = "GO Plus"
        Me.radGoPlus.UseVisualStyleBackColor = True
        'linkDashOpenMedia
        Me.linkDashOpenMedia.AutoSize = True
        Me.linkDashOpenMedia.Location = New System.Drawing.Point(163, 16)
        Me.linkDashOpenMedia.Name = "linkDashOpenMedia"
        Me.linkDashOpenMedia.Size = New System.Drawing.Size(91, 20)
        Me.linkDashOpenMedia.TabIndex = 38
        Me.linkDashOpenMedia.TabStop = True
        Me.linkDashOpenMedia.Text = "Open Folder"
        'butDashSyncLocal
        Me.butDashSyncLocal.AutoSize = True
        Me.butDashSyncLocal.Image = CType(resources.GetObject("butDashSyncLocal.Image"), System.Drawing.Image)
        Me.butDashSyncLocal.Location = New System.Drawing.Point(51, 6)
        Me.butDashSyncLocal.Name = "butDashSyncLocal"
        Me.butDashSyncLocal.Size = New System.Drawing.Size(30, 30)
        Me.butDashSyncLocal.TabIndex = 1
        Me.butDashSyncLocal.UseVisualStyleBackColor = True
        'butDashSyncCloud
        Me.butDashSyncCloud.AutoSize = True
        Me.butDashSyncCloud.Image = CType(resources.GetObject("butDashSyncCloud.Image"), System.Drawing.Image)
        Me.butDashSyncCloud.Location = New System.Drawing.Point(15, 6)
        Me.butDashSyncCloud.Name = "butDashSyncCloud"
        Me.butDashSyncCloud.Size = New System.Drawing.Size(30, 30)
        Me.butDashSyncCloud.TabIndex = 0
        Me.butDashSyncCloud.UseVisualStyleBackColor = True
        'TabPage44
        Me.TabPage44.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage44.Controls.Add(Me.DataGridView12)
        Me.TabPage44.Controls.Add(Me.lsvMediaVersion)
        Me.TabPage44.Controls.Add(Me.panDashLinkTable)
        Me.TabPage44.Location = New System.Drawing.Point(4, 29)
        Me.TabPage44.Name = "TabPage44"
        Me.TabPage44.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage44.Size = New System.Drawing.Size(142, 13)
        Me.TabPage44.TabIndex = 1
        Me.TabPage44.Text = "Linked Table"
        'DataGridView12
        Me.DataGridView12.AllowUserToAddRows = False
        Me.DataGridView12.AllowUserToDeleteRows = False
        Me.DataGridView12.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView12.Location = New System.Drawing.Point(3, 39)
        Me.DataGridView12.Name = "DataGridView12"
        Me.DataGridView12.ReadOnly = True
        Me.DataGridView12.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView12.Size = New System.Drawing.Size(0, 0)
        Me.DataGridView12.TabIndex = 6
        'lsvMediaVersion
        Me.lsvMediaVersion.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader72, Me.ColumnHeader73, Me.ColumnHeader74, Me.ColumnHeader75})
        Me.lsvMediaVersion.Dock = System.Windows.Forms.DockStyle.Right
        Me.lsvMediaVersion.FullRowSelect = True
        Me.lsvMediaVersion.GridLines = True
        Me.lsvMediaVersion.HideSelection = False
        Me.lsvMediaVersion.Location = New System.Drawing.Point(-69, 39)
        Me.lsvMediaVersion.Name = "lsvMediaVersion"
        Me.lsvMediaVersion.Size = New System.Drawing.Size(208, 0)
        Me.lsvMediaVersion.TabIndex = 7
        Me.lsvMediaVersion.UseCompatibleStateImageBehavior = False
        Me.lsvMediaVersion.View = System.Windows.Forms.View.Details
        Me.lsvMediaVersion.Visible = False
        'ColumnHeader72
        Me.ColumnHeader72.Text = "Name"
        Me.ColumnHeader72.Width = 200
        'ColumnHeader73
        Me.ColumnHeader73.Text = "Type"
        'ColumnHeader74
        Me.ColumnHeader74.Text = "Size"
        'ColumnHeader75
        Me.ColumnHeader75.Text = "Folder"
        Me.ColumnHeader75.Width = 150
        'panDashLinkTable
        Me.panDashLinkTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDashLinkTable.Location = New System.Drawing.Point(3, 3)
        Me.panDashLinkTable.Name = "panDashLinkTable"
        Me.panDashLinkTable.Size = New System.Drawing.Size(136, 36)
        Me.panDashLinkTable.TabIndex = 5
        'ToolStrip6
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butWFAddTool, Me.ToolStripSeparator49, Me.butSplitView, Me.ToolStripSeparator24, Me.butPrintSelected, Me.ToolStripSeparator39, Me.butViewExport, Me.ToolStripSeparator17, Me.butDashExportShp, Me.ToolStripSeparator38, Me.butViewClearFilter, Me.ToolStripLabel3, Me.cboViewCols, Me.cboViewValues, Me.cboViewOper, Me.butAddtoExpression, Me.ToolStripDropDownButton4, Me.butViewFilter, Me.ToolStripSeparator22, Me.butReporter, Me.ToolStripSeparator44})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(650, 28)
        Me.ToolStrip6.TabIndex = 1
        Me.ToolStrip6.Text = "ToolStrip6"
        'butWFAddTool
        Me.butWFAddTool.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butWFAddTool.Enabled = False
        Me.butWFAddTool.Image = CType(resources.GetObject("butWFAddTool.Image"), System.Drawing.Image)
        Me.butWFAddTool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butWFAddTool.Name = "butWFAddTool"
        Me.butWFAddTool.Size = New System.Drawing.Size(24, 25)
        Me.butWFAddTool.Text = "Find Tools"
        Me.butWFAddTool.Visible = False
        'ToolStripSeparator49
        Me.ToolStripSeparator49.Name = "ToolStripSeparator49"
        Me.ToolStripSeparator49.Size = New System.Drawing.Size(6, 28)
        'butSplitView
        Me.butSplitView.CheckOnClick = True
        Me.butSplitView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitView.Image = My.Resources.Resources.window
        Me.butSplitView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitView.Name = "butSplitView"
        Me.butSplitView.Size = New System.Drawing.Size(24, 25)
        Me.butSplitView.Text = "Split View"
        'ToolStripSeparator24
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(6, 28)
        'butPrintSelected
        Me.butPrintSelected.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butPrintSelected.Image = CType(resources.GetObject("butPrintSelected.Image"), System.Drawing.Image)
        Me.butPrintSelected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPrintSelected.Name = "butPrintSelected"
        Me.butPrintSelected.Size = New System.Drawing.Size(24, 25)
        Me.butPrintSelected.Text = "Print Selected "
        'ToolStripSeparator39
        Me.ToolStripSeparator39.Name = "ToolStripSeparator39"
        Me.ToolStripSeparator39.Size = New System.Drawing.Size(6, 28)
        'butViewExport
        Me.butViewExport.Image = CType(resources.GetObject("butViewExport.Image"), System.Drawing.Image)
        Me.butViewExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewExport.Name = "butViewExport"
        Me.butViewExport.Size = New System.Drawing.Size(59, 25)
        Me.butViewExport.Text = "CSV"
        'ToolStripSeparator17
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 28)
        'butDashExportShp
        Me.butDashExportShp.Image = CType(resources.GetObject("butDashExportShp.Image"), System.Drawing.Image)
        Me.butDashExportShp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butDashExportShp.Name = "butDashExportShp"
        Me.butDashExportShp.Size = New System.Drawing.Size(60, 25)
        Me.butDashExportShp.Text = "SHP"
        Me.butDashExportShp.Visible = False
        'ToolStripSeparator38
        Me.ToolStripSeparator38.Name = "ToolStripSeparator38"
        Me.ToolStripSeparator38.Size = New System.Drawing.Size(6, 28)
        'butViewClearFilter
        Me.butViewClearFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butViewClearFilter.Image = CType(resources.GetObject("butViewClearFilter.Image"), System.Drawing.Image)
        Me.butViewClearFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewClearFilter.Name = "butViewClearFilter"
        Me.butViewClearFilter.Size = New System.Drawing.Size(24, 25)
        Me.butViewClearFilter.Text = "Clear Filter"
        'ToolStripLabel3
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(19, 25)
        Me.ToolStripLabel3.Text = "F:"
        Me.ToolStripLabel3.Visible = False
        'cboViewCols
        Me.cboViewCols.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewCols.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewCols.Name = "cboViewCols"
        Me.cboViewCols.Size = New System.Drawing.Size(100, 28)
        'cboViewValues
        Me.cboViewValues.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewValues.Name = "cboViewValues"
        Me.cboViewValues.Size = New System.Drawing.Size(130, 28)
        'cboViewOper
        Me.cboViewOper.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewOper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewOper.Items.AddRange(New Object() {"=", "StartsWith", "EndsWith", "Contains", "Is Empty", ">", ">=", "<", "<=", "<>"})
        Me.cboViewOper.Name = "cboViewOper"
        Me.cboViewOper.Size = New System.Drawing.Size(75, 28)
        'butAddtoExpression
        Me.butAddtoExpression.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butAddtoExpression.Image = CType(resources.GetObject("butAddtoExpression.Image"), System.Drawing.Image)
        Me.butAddtoExpression.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAddtoExpression.Name = "butAddtoExpression"
        Me.butAddtoExpression.Size = New System.Drawing.Size(24, 25)
        Me.butAddtoExpression.Text = "Add to expression"
        'ToolStripDropDownButton4
        Me.ToolStripDropDownButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddressDupsToolToolStripMenuItem, Me.FilterbyMapBoundary, Me.SendToMapToolStripMenuItem, Me.ClearMapFilterToolStripMenuItem, Me.ToolStripSeparator45, Me.butHydrantCalcs, Me.LeakCalcsToolStripMenuItem})
        Me.ToolStripDropDownButton4.Image = CType(resources.GetObject("ToolStripDropDownButton4.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        Me.ToolStripDropDownButton4.Size = New System.Drawing.Size(33, 25)
        Me.ToolStripDropDownButton4.Text = "ToolStripDropDownButton4"
        'AddressDupsToolToolStripMenuItem
        Me.AddressDupsToolToolStripMenuItem.Name = "AddressDupsToolToolStripMenuItem"
        Me.AddressDupsToolToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.AddressDupsToolToolStripMenuItem.Text = "Address Dups Tool..."
        'FilterbyMapBoundary
        Me.FilterbyMapBoundary.Name = "FilterbyMapBoundary"
        Me.FilterbyMapBoundary.Size = New System.Drawing.Size(241, 24)
        Me.FilterbyMapBoundary.Text = "Filter by Map Boundary..."
        'SendToMapToolStripMenuItem
        Me.SendToMapToolStripMenuItem.Name = "SendToMapToolStripMenuItem"
        Me.SendToMapToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.SendToMapToolStripMenuItem.Text = "Send to Map"
        'ClearMapFilterToolStripMenuItem
        Me.ClearMapFilterToolStripMenuItem.Name = "ClearMapFilterToolStripMenuItem"
        Me.ClearMapFilterToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.ClearMapFilterToolStripMenuItem.Text = "Clear Map Filter"
        'ToolStripSeparator45
        Me.ToolStripSeparator45.Name = "ToolStripSeparator45"
        Me.ToolStripSeparator45.Size = New System.Drawing.Size(238, 6)
        'butHydrantCalcs
        Me.butHydrantCalcs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlowGPMToolStripMenuItem, Me.Flow20PSIToolStripMenuItem, Me.RatingColorToolStripMenuItem})
        Me.butHydrantCalcs.Name = "butHydrantCalcs"
        Me.butHydrantCalcs.Size = New System.Drawing.Size(241, 24)
        Me.butHydrantCalcs.Text = "Hydrant Calcs..."
        'FlowGPMToolStripMenuItem
        Me.FlowGPMToolStripMenuItem.Name = "FlowGPMToolStripMenuItem"
        Me.FlowGPMToolStripMenuItem.Size = New System.Drawing.Size(170, 24)
        Me.FlowGPMToolStripMenuItem.Text = "Flow GPM..."
        'Flow20PSIToolStripMenuItem
        Me.Flow20PSIToolStripMenuItem.Name = "Flow20PSIToolStripMenuItem"
        Me.Flow20PSIToolStripMenuItem.Size = New System.Drawing.Size(170, 24)
        Me.Flow20PSIToolStripMenuItem.Text = "Flow 20 PSI..."
        'RatingColorToolStripMenuItem
        Me.RatingColorToolStripMenuItem.Name = "RatingColorToolStripMenuItem"
        Me.RatingColorToolStripMenuItem.Size = New System.Drawing.Size(170, 24)
        Me.RatingColorToolStripMenuItem.Text = "Rating Color..."
        'LeakCalcsToolStripMenuItem
        Me.LeakCalcsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeakRatesToolStripMenuItem, Me.LeakRateSelectedToolStripMenuItem})
        Me.LeakCalcsToolStripMenuItem.Name = "LeakCalcsToolStripMenuItem"
        Me.LeakCalcsToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.LeakCalcsToolStripMenuItem.Text = "Leak Calcs..."
        'LeakRatesToolStripMenuItem
        Me.LeakRatesToolStripMenuItem.Name = "LeakRatesToolStripMenuItem"
        Me.LeakRatesToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.LeakRatesToolStripMenuItem.Text = "All Records..."
        'LeakRateSelectedToolStripMenuItem
        Me.LeakRateSelectedToolStripMenuItem.Name = "LeakRateSelectedToolStripMenuItem"
        Me.LeakRateSelectedToolStripMenuItem.Size = New System.Drawing.Size(201, 24)
        Me.LeakRateSelectedToolStripMenuItem.Text = "Selected Records..."
        'butViewFilter
        Me.butViewFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butViewFilter.Image = CType(resources.GetObject("butViewFilter.Image"), System.Drawing.Image)
        Me.butViewFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewFilter.Name = "butViewFilter"
        Me.butViewFilter.Size = New System.Drawing.Size(24, 25)
        Me.butViewFilter.Text = "ToolStripButton3"
        Me.butViewFilter.ToolTipText = "Filter"
        'ToolStripSeparator22
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(6, 28)
        'butReporter
        Me.butReporter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butReporter.Image = CType(resources.GetObject("butReporter.Image"), System.Drawing.Image)
        Me.butReporter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butReporter.Name = "butReporter"
        Me.butReporter.Size = New System.Drawing.Size(24, 25)
        Me.butReporter.Text = "Reporter"
        'ToolStripSeparator44
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(6, 28)
        'TabPage2
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.ImageIndex = 9
        Me.TabPage2.Location = New System.Drawing.Point(4, 32)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(872, 447)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "GIS Tools"
        Me.TabPage2.UseVisualStyleBackColor = True
        'Panel2
        Me.Panel2.Controls.Add(Me.TabControl2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(866, 441)
        Me.Panel2.TabIndex = 0
        'TabControl2
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage24)
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage21)
        Me.TabControl2.Controls.Add(Me.TabPage25)
        Me.TabControl2.Controls.Add(Me.TabPage37)
        Me.TabControl2.Controls.Add(Me.TabPage39)
        Me.TabControl2.Controls.Add(Me.TabPage38)
        Me.TabControl2.Controls.Add(Me.TabPage36)
        Me.TabControl2.Controls.Add(Me.TabPage31)
        Me.TabControl2.Controls.Add(Me.TabPage20)
        Me.TabControl2.Controls.Add(Me.TabPage23)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.ImageList = Me.ImageList1
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(866, 441)
        Me.TabControl2.TabIndex = 0
        'TabPage3
        Me.TabPage3.Controls.Add(Me.panAppend)
        Me.TabPage3.ImageIndex = 13
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(858, 408)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "GPS2GIS"
        Me.TabPage3.UseVisualStyleBackColor = True
        'panAppend
        Me.panAppend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAppend.Location = New System.Drawing.Point(3, 3)
        Me.panAppend.Name = "panAppend"
        Me.panAppend.Size = New System.Drawing.Size(852, 402)
        Me.panAppend.TabIndex = 0
        'TabPage24
        Me.TabPage24.Controls.Add(Me.panPFO)
        Me.TabPage24.Location = New System.Drawing.Point(4, 29)
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.Size = New System.Drawing.Size(858, 408)
        Me.TabPage24.TabIndex = 5
        Me.TabPage24.Text = "PFO Tools"
        Me.TabPage24.UseVisualStyleBackColor = True
        'panPFO
        Me.panPFO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panPFO.Location = New System.Drawing.Point(0, 0)
        Me.panPFO.Name = "panPFO"
        Me.panPFO.Size = New System.Drawing.Size(858, 408)
        Me.panPFO.TabIndex = 0
        'TabPage11
        Me.TabPage11.Controls.Add(Me.panExport)
        Me.TabPage11.ImageIndex = 14
        Me.TabPage11.Location = New System.Drawing.Point(4, 29)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(858, 408)
        Me.TabPage11.TabIndex = 1
        Me.TabPage11.Text = "Export XML"
        Me.TabPage11.UseVisualStyleBackColor = True
        'panExport
        Me.panExport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panExport.Location = New System.Drawing.Point(0, 0)
        Me.panExport.Name = "panExport"
        Me.panExport.Size = New System.Drawing.Size(858, 408)
        Me.panExport.TabIndex = 0
        'TabPage21
        Me.TabPage21.Controls.Add(Me.panDeploy)
        Me.TabPage21.ImageIndex = 6
        Me.TabPage21.Location = New System.Drawing.Point(4, 29)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage21.Size = New System.Drawing.Size(858, 408)
        Me.TabPage21.TabIndex = 3
        Me.TabPage21.Text = "To Mobile / Desktop"
        Me.TabPage21.UseVisualStyleBackColor = True
        'panDeploy
        Me.panDeploy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panDeploy.Location = New System.Drawing.Point(3, 3)
        Me.panDeploy.Name = "panDeploy"
        Me.panDeploy.Size = New System.Drawing.Size(852, 402)
        Me.panDeploy.TabIndex = 0
        'TabPage25
        Me.TabPage25.Controls.Add(Me.Panel7)
        Me.TabPage25.Location = New System.Drawing.Point(4, 29)
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage25.Size = New System.Drawing.Size(858, 408)
        Me.TabPage25.TabIndex = 6
        Me.TabPage25.Text = "Media Sync"
        Me.TabPage25.UseVisualStyleBackColor = True
        'Panel7
        Me.Panel7.Controls.Add(Me.TabControl6)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(3, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(852, 402)
        Me.Panel7.TabIndex = 0
        'TabControl6
        Me.TabControl6.Controls.Add(Me.TabPage29)
        Me.TabControl6.Controls.Add(Me.TabPage30)
        Me.TabControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl6.Location = New System.Drawing.Point(0, 0)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(852, 402)
        Me.TabControl6.TabIndex = 3
        'TabPage29
        Me.TabPage29.Controls.Add(Me.chkFixImageOrientation)
        Me.TabPage29.Controls.Add(Me.butStartMediaSync)
        Me.TabPage29.Controls.Add(Me.cboMediaAutoSync)
        Me.TabPage29.Controls.Add(Me.Label16)
        Me.TabPage29.Controls.Add(Me.cboMediaManageLabel)
        Me.TabPage29.Controls.Add(Me.Label15)
        Me.TabPage29.Controls.Add(Me.cboMediaManageLayer)
        Me.TabPage29.Controls.Add(Me.Label14)
        Me.TabPage29.Controls.Add(Me.cboMediaManage)
        Me.TabPage29.Controls.Add(Me.Label13)
        Me.TabPage29.Controls.Add(Me.txtMediaPath)
        Me.TabPage29.Controls.Add(Me.Label2)
        Me.TabPage29.Controls.Add(Me.txtSyncRunning)
        Me.TabPage29.Location = New System.Drawing.Point(4, 29)
        Me.TabPage29.Name = "TabPage29"
        Me.TabPage29.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage29.Size = New System.Drawing.Size(844, 369)
        Me.TabPage29.TabIndex = 0
        Me.TabPage29.Text = "Status"
        Me.TabPage29.UseVisualStyleBackColor = True
        'chkFixImageOrientation
        Me.chkFixImageOrientation.AutoSize = True
        Me.chkFixImageOrientation.Checked = True
        Me.chkFixImageOrientation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFixImageOrientation.Enabled = False
        Me.chkFixImageOrientation.Location = New System.Drawing.Point(541, 18)
        Me.chkFixImageOrientation.Name = "chkFixImageOrientation"
        Me.chkFixImageOrientation.Size = New System.Drawing.Size(227, 24)
        Me.chkFixImageOrientation.TabIndex = 12
        Me.chkFixImageOrientation.Text = "Fix Image Orientation (Cloud)"
        Me.chkFixImageOrientation.UseVisualStyleBackColor = True
        'butStartMediaSync
        Me.butStartMediaSync.Location = New System.Drawing.Point(402, 14)
        Me.butStartMediaSync.Name = "butStartMediaSync"
        Me.butStartMediaSync.Size = New System.Drawing.Size(133, 31)
        Me.butStartMediaSync.TabIndex = 11
        Me.butStartMediaSync.Text = "Start Sync"
        Me.butStartMediaSync.UseVisualStyleBackColor = True
        'cboMediaAutoSync
        Me.cboMediaAutoSync.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMediaAutoSync.FormattingEnabled = True
        Me.cboMediaAutoSync.Items.AddRange(New Object() {"Manual Sync", "Auto Sync"})
        Me.cboMediaAutoSync.Location = New System.Drawing.Point(246, 16)
        Me.cboMediaAutoSync.Name = "cboMediaAutoSync"
        Me.cboMediaAutoSync.Size = New System.Drawing.Size(150, 28)
        Me.cboMediaAutoSync.TabIndex = 10
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(50, 248)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 20)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Label Field"
        'cboMediaManageLabel
        Me.cboMediaManageLabel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMediaManageLabel.FormattingEnabled = True
        Me.cboMediaManageLabel.Location = New System.Drawing.Point(53, 266)
        Me.cboMediaManageLabel.Name = "cboMediaManageLabel"
        Me.cboMediaManageLabel.Size = New System.Drawing.Size(419, 28)
        Me.cboMediaManageLabel.TabIndex = 8
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(50, 189)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 20)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Layer"
        'cboMediaManageLayer
        Me.cboMediaManageLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMediaManageLayer.FormattingEnabled = True
        Me.cboMediaManageLayer.Location = New System.Drawing.Point(53, 207)
        Me.cboMediaManageLayer.Name = "cboMediaManageLayer"
        Me.cboMediaManageLayer.Size = New System.Drawing.Size(419, 28)
        Me.cboMediaManageLayer.TabIndex = 6
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(50, 138)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 20)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Data Source"
        'cboMediaManage
        Me.cboMediaManage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMediaManage.FormattingEnabled = True
        Me.cboMediaManage.Items.AddRange(New Object() {"Local Database", "Workflow Database", "GO+ Snapshots", "GIS XML", "Project XML"})
        Me.cboMediaManage.Location = New System.Drawing.Point(53, 156)
        Me.cboMediaManage.Name = "cboMediaManage"
        Me.cboMediaManage.Size = New System.Drawing.Size(419, 28)
        Me.cboMediaManage.TabIndex = 4
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 114)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(284, 20)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Manage Option - Select Source and Layer"
        'txtMediaPath
        Me.txtMediaPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMediaPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMediaPath.Location = New System.Drawing.Point(15, 64)
        Me.txtMediaPath.Name = "txtMediaPath"
        Me.txtMediaPath.ReadOnly = True
        Me.txtMediaPath.Size = New System.Drawing.Size(810, 27)
        Me.txtMediaPath.TabIndex = 1
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Root Media Path"
        'txtSyncRunning
        Me.txtSyncRunning.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSyncRunning.Location = New System.Drawing.Point(15, 16)
        Me.txtSyncRunning.Name = "txtSyncRunning"
        Me.txtSyncRunning.ReadOnly = True
        Me.txtSyncRunning.Size = New System.Drawing.Size(225, 27)
        Me.txtSyncRunning.TabIndex = 0
        Me.txtSyncRunning.Text = "Waiting..."
        'TabPage30
        Me.TabPage30.Controls.Add(Me.SplitContainer12)
        Me.TabPage30.Controls.Add(Me.ToolStrip10)
        Me.TabPage30.Location = New System.Drawing.Point(4, 29)
        Me.TabPage30.Name = "TabPage30"
        Me.TabPage30.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage30.Size = New System.Drawing.Size(844, 373)
        Me.TabPage30.TabIndex = 1
        Me.TabPage30.Text = "Manage"
        Me.TabPage30.UseVisualStyleBackColor = True
        'SplitContainer12
        Me.SplitContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer12.Location = New System.Drawing.Point(3, 31)
        Me.SplitContainer12.Name = "SplitContainer12"
        Me.SplitContainer12.Orientation = System.Windows.Forms.Orientation.Horizontal
        'SplitContainer12.Panel1
        Me.SplitContainer12.Panel1.Controls.Add(Me.DataGridView8)
        Me.SplitContainer12.Panel1.Controls.Add(Me.StatusStrip3)
        'SplitContainer12.Panel2
        Me.SplitContainer12.Panel2.Controls.Add(Me.SplitContainer13)
        Me.SplitContainer12.Size = New System.Drawing.Size(838, 339)
        Me.SplitContainer12.SplitterDistance = 172
        Me.SplitContainer12.TabIndex = 4
        'DataGridView8
        Me.DataGridView8.AllowUserToAddRows = False
        Me.DataGridView8.AllowUserToDeleteRows = False
        Me.DataGridView8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView8.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView8.Name = "DataGridView8"
        Me.DataGridView8.ReadOnly = True
        Me.DataGridView8.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView8.Size = New System.Drawing.Size(838, 143)
        Me.DataGridView8.TabIndex = 2
        'StatusStrip3
        Me.StatusStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLocalCnt, Me.statusCloudCnt, Me.statusCloudSize})
        Me.StatusStrip3.Location = New System.Drawing.Point(0, 143)
        Me.StatusStrip3.Name = "StatusStrip3"
    End Sub

End Class
