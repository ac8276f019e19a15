Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        '
        'StatusStrip3
        '
        Me.StatusStrip3.Size = New System.Drawing.Size(838, 29)
        Me.StatusStrip3.TabIndex = 3
        Me.StatusStrip3.Text = "StatusStrip3"
        '
        'statusLocalCnt
        '
        Me.statusLocalCnt.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusLocalCnt.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusLocalCnt.Name = "statusLocalCnt"
        Me.statusLocalCnt.Size = New System.Drawing.Size(77, 24)
        Me.statusLocalCnt.Text = "Local Cnt:"
        '
        'statusCloudCnt
        '
        Me.statusCloudCnt.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusCloudCnt.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusCloudCnt.Name = "statusCloudCnt"
        Me.statusCloudCnt.Size = New System.Drawing.Size(81, 24)
        Me.statusCloudCnt.Text = "Cloud Cnt:"
        '
        'statusCloudSize
        '
        Me.statusCloudSize.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusCloudSize.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusCloudSize.Name = "statusCloudSize"
        Me.statusCloudSize.Size = New System.Drawing.Size(86, 24)
        Me.statusCloudSize.Text = "Cloud Size:"
        '
        'SplitContainer13
        '
        Me.SplitContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer13.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer13.Name = "SplitContainer13"
        '
        'SplitContainer13.Panel1
        '
        Me.SplitContainer13.Panel1.Controls.Add(Me.lsvImage2)
        Me.SplitContainer13.Panel1.Controls.Add(Me.ToolStrip11)
        '
        'SplitContainer13.Panel2
        '
        Me.SplitContainer13.Panel2.Controls.Add(Me.picImage2)
        Me.SplitContainer13.Size = New System.Drawing.Size(838, 163)
        Me.SplitContainer13.SplitterDistance = 579
        Me.SplitContainer13.TabIndex = 3
        '
        'lsvImage2
        '
        Me.lsvImage2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader66, Me.ColumnHeader67, Me.ColumnHeader68})
        Me.lsvImage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvImage2.FullRowSelect = True
        Me.lsvImage2.GridLines = True
        Me.lsvImage2.HideSelection = False
        Me.lsvImage2.Location = New System.Drawing.Point(0, 27)
        Me.lsvImage2.Name = "lsvImage2"
        Me.lsvImage2.Size = New System.Drawing.Size(579, 136)
        Me.lsvImage2.TabIndex = 0
        Me.lsvImage2.UseCompatibleStateImageBehavior = False
        Me.lsvImage2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader66
        '
        Me.ColumnHeader66.Text = "Name"
        Me.ColumnHeader66.Width = 200
        '
        'ColumnHeader67
        '
        Me.ColumnHeader67.Text = "Type"
        '
        'ColumnHeader68
        '
        Me.ColumnHeader68.Text = "Size"
        '
        'ToolStrip11
        '
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butOpenMediaFolder})
        Me.ToolStrip11.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.Size = New System.Drawing.Size(579, 27)
        Me.ToolStrip11.TabIndex = 1
        Me.ToolStrip11.Text = "ToolStrip11"
        '
        'butOpenMediaFolder
        '
        Me.butOpenMediaFolder.Image = CType(resources.GetObject("butOpenMediaFolder.Image"), System.Drawing.Image)
        Me.butOpenMediaFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butOpenMediaFolder.Name = "butOpenMediaFolder"
        Me.butOpenMediaFolder.Size = New System.Drawing.Size(111, 24)
        Me.butOpenMediaFolder.Text = "Open Folder"
        '
        'picImage2
        '
        Me.picImage2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picImage2.Location = New System.Drawing.Point(0, 0)
        Me.picImage2.Name = "picImage2"
        Me.picImage2.Size = New System.Drawing.Size(255, 163)
        Me.picImage2.TabIndex = 0
        Me.picImage2.TabStop = False
        '
        'ToolStrip10
        '
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butSplitMediaManage, Me.ToolStripSeparator34, Me.butRefreshMediaReport, Me.ToolStripSeparator35, Me.ToolStripDropDownButton3, Me.ToolStripSeparator40, Me.ToolStripcboMedia})
        Me.ToolStrip10.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.Size = New System.Drawing.Size(838, 28)
        Me.ToolStrip10.TabIndex = 0
        Me.ToolStrip10.Text = "ToolStrip10"
        '
        'butSplitMediaManage
        '
        Me.butSplitMediaManage.CheckOnClick = True
        Me.butSplitMediaManage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitMediaManage.Image = My.Resources.Resources.window
        Me.butSplitMediaManage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitMediaManage.Name = "butSplitMediaManage"
        Me.butSplitMediaManage.Size = New System.Drawing.Size(23, 25)
        Me.butSplitMediaManage.Text = "Split View"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(6, 28)
        '
        'butRefreshMediaReport
        '
        Me.butRefreshMediaReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshMediaReport.Image = My.Resources.Resources.refresh
        Me.butRefreshMediaReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshMediaReport.Name = "butRefreshMediaReport"
        Me.butRefreshMediaReport.Size = New System.Drawing.Size(23, 25)
        Me.butRefreshMediaReport.Text = "Build Media Report"
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SyncCloudToLocalToolStripMenuItem, Me.SyncLocalToCloudToolStripMenuItem, Me.MergeLocalAndCloudToolStripMenuItem, Me.ToolStripSeparator36, Me.DeleteCloudMediaToolStripMenuItem})
        Me.ToolStripDropDownButton3.Image = CType(resources.GetObject("ToolStripDropDownButton3.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Size = New System.Drawing.Size(119, 25)
        Me.ToolStripDropDownButton3.Text = "Media Tools"
        '
        'SyncCloudToLocalToolStripMenuItem
        '
        Me.SyncCloudToLocalToolStripMenuItem.Name = "SyncCloudToLocalToolStripMenuItem"
        Me.SyncCloudToLocalToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.SyncCloudToLocalToolStripMenuItem.Text = "Sync Cloud to Local..."
        '
        'SyncLocalToCloudToolStripMenuItem
        '
        Me.SyncLocalToCloudToolStripMenuItem.Name = "SyncLocalToCloudToolStripMenuItem"
        Me.SyncLocalToCloudToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.SyncLocalToCloudToolStripMenuItem.Text = "Sync Local to Cloud..."
        '
        'MergeLocalAndCloudToolStripMenuItem
        '
        Me.MergeLocalAndCloudToolStripMenuItem.Name = "MergeLocalAndCloudToolStripMenuItem"
        Me.MergeLocalAndCloudToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.MergeLocalAndCloudToolStripMenuItem.Text = "Merge Local and Cloud..."
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(238, 6)
        '
        'DeleteCloudMediaToolStripMenuItem
        '
        Me.DeleteCloudMediaToolStripMenuItem.Name = "DeleteCloudMediaToolStripMenuItem"
        Me.DeleteCloudMediaToolStripMenuItem.Size = New System.Drawing.Size(241, 24)
        Me.DeleteCloudMediaToolStripMenuItem.Text = "Delete Cloud Media..."
        '
        'ToolStripSeparator40
        '
        Me.ToolStripSeparator40.Name = "ToolStripSeparator40"
        Me.ToolStripSeparator40.Size = New System.Drawing.Size(6, 28)
        '
        'ToolStripcboMedia
        '
        Me.ToolStripcboMedia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripcboMedia.Items.AddRange(New Object() {"By Layer", "Global"})
        Me.ToolStripcboMedia.Name = "ToolStripcboMedia"
        Me.ToolStripcboMedia.Size = New System.Drawing.Size(121, 28)
        '
        'TabPage37
        '
        Me.TabPage37.Controls.Add(Me.Label46)
        Me.TabPage37.Controls.Add(Me.cboNEZone)
        Me.TabPage37.Controls.Add(Me.butUpdateNE)
        Me.TabPage37.Controls.Add(Me.GroupBox1)
        Me.TabPage37.Controls.Add(Me.butGeoidUpdate)
        Me.TabPage37.Controls.Add(Me.Label30)
        Me.TabPage37.Controls.Add(Me.cboGeoidManageLayer)
        Me.TabPage37.Controls.Add(Me.Label31)
        Me.TabPage37.Controls.Add(Me.cboGeoidManage)
        Me.TabPage37.Location = New System.Drawing.Point(4, 29)
        Me.TabPage37.Name = "TabPage37"
        Me.TabPage37.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage37.Size = New System.Drawing.Size(858, 408)
        Me.TabPage37.TabIndex = 9
        Me.TabPage37.Text = "Geoid"
        Me.TabPage37.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(490, 136)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(76, 20)
        Me.Label46.TabIndex = 16
        Me.Label46.Text = "Projection"
        '
        'cboNEZone
        '
        Me.cboNEZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNEZone.FormattingEnabled = True
        Me.cboNEZone.Items.AddRange(New Object() {"KY Single Zone", "KY South Zone", "KY North Zone"})
        Me.cboNEZone.Location = New System.Drawing.Point(485, 157)
        Me.cboNEZone.Name = "cboNEZone"
        Me.cboNEZone.Size = New System.Drawing.Size(168, 28)
        Me.cboNEZone.TabIndex = 15
        '
        'butUpdateNE
        '
        Me.butUpdateNE.Location = New System.Drawing.Point(485, 89)
        Me.butUpdateNE.Name = "butUpdateNE"
        Me.butUpdateNE.Size = New System.Drawing.Size(168, 44)
        Me.butUpdateNE.TabIndex = 14
        Me.butUpdateNE.Text = "Update N-E Values"
        Me.butUpdateNE.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label34)
        Me.GroupBox1.Controls.Add(Me.txtGeoidResults)
        Me.GroupBox1.Controls.Add(Me.butGeoidCalc)
        Me.GroupBox1.Controls.Add(Me.txtGeoidLng)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.txtGeoidLat)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 207)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(634, 203)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calculate Geoid Height"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(262, 34)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(55, 20)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Results"
        '
        'txtGeoidResults
        '
        Me.txtGeoidResults.Location = New System.Drawing.Point(265, 52)
        Me.txtGeoidResults.Multiline = True
        Me.txtGeoidResults.Name = "txtGeoidResults"
        Me.txtGeoidResults.ReadOnly = True
        Me.txtGeoidResults.Size = New System.Drawing.Size(348, 133)
        Me.txtGeoidResults.TabIndex = 15
        '
        'butGeoidCalc
        '
        Me.butGeoidCalc.Location = New System.Drawing.Point(26, 145)
        Me.butGeoidCalc.Name = "butGeoidCalc"
        Me.butGeoidCalc.Size = New System.Drawing.Size(197, 40)
        Me.butGeoidCalc.TabIndex = 14
        Me.butGeoidCalc.Text = "Calculate"
        Me.butGeoidCalc.UseVisualStyleBackColor = True
        '
        'txtGeoidLng
        '
        Me.txtGeoidLng.Location = New System.Drawing.Point(26, 101)
        Me.txtGeoidLng.Name = "txtGeoidLng"
        Me.txtGeoidLng.Size = New System.Drawing.Size(197, 27)
        Me.txtGeoidLng.TabIndex = 13
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(23, 83)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(143, 20)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Longitude (degrees)"
        '
        'txtGeoidLat
        '
        Me.txtGeoidLat.Location = New System.Drawing.Point(26, 52)
        Me.txtGeoidLat.Name = "txtGeoidLat"
        Me.txtGeoidLat.Size = New System.Drawing.Size(197, 27)
        Me.txtGeoidLat.TabIndex = 11
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(23, 34)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(130, 20)
        Me.Label32.TabIndex = 10
        Me.Label32.Text = "Latitude (degrees)"
        '
        'butGeoidUpdate
        '
        Me.butGeoidUpdate.Location = New System.Drawing.Point(485, 38)
        Me.butGeoidUpdate.Name = "butGeoidUpdate"
        Me.butGeoidUpdate.Size = New System.Drawing.Size(168, 44)
        Me.butGeoidUpdate.TabIndex = 12
        Me.butGeoidUpdate.Text = "Update Geoid Values"
        Me.butGeoidUpdate.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 80)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(44, 20)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Layer"
        '
        'cboGeoidManageLayer
        '
        Me.cboGeoidManageLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGeoidManageLayer.FormattingEnabled = True
        Me.cboGeoidManageLayer.Location = New System.Drawing.Point(19, 98)
        Me.cboGeoidManageLayer.Name = "cboGeoidManageLayer"
        Me.cboGeoidManageLayer.Size = New System.Drawing.Size(419, 28)
        Me.cboGeoidManageLayer.TabIndex = 10
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(16, 29)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 20)
        Me.Label31.TabIndex = 9
        Me.Label31.Text = "Data Source"
        '
        'cboGeoidManage
        '
        Me.cboGeoidManage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGeoidManage.FormattingEnabled = True
        Me.cboGeoidManage.Items.AddRange(New Object() {"SQLite Layers"})
        Me.cboGeoidManage.Location = New System.Drawing.Point(19, 47)
        Me.cboGeoidManage.Name = "cboGeoidManage"
        Me.cboGeoidManage.Size = New System.Drawing.Size(419, 28)
        Me.cboGeoidManage.TabIndex = 8
        '
        'TabPage39
        '
        Me.TabPage39.Controls.Add(Me.panGridBuilder)
        Me.TabPage39.Location = New System.Drawing.Point(4, 29)
        Me.TabPage39.Name = "TabPage39"
        Me.TabPage39.Size = New System.Drawing.Size(858, 408)
        Me.TabPage39.TabIndex = 11
        Me.TabPage39.Text = "Grid Builder"
        Me.TabPage39.UseVisualStyleBackColor = True
        '
        'panGridBuilder
        '
        Me.panGridBuilder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panGridBuilder.Location = New System.Drawing.Point(0, 0)
        Me.panGridBuilder.Name = "panGridBuilder"
        Me.panGridBuilder.Size = New System.Drawing.Size(858, 408)
        Me.panGridBuilder.TabIndex = 0
        '
        'TabPage38
        '
        Me.TabPage38.Controls.Add(Me.panProfile)
        Me.TabPage38.Location = New System.Drawing.Point(4, 29)
        Me.TabPage38.Name = "TabPage38"
        Me.TabPage38.Size = New System.Drawing.Size(858, 408)
        Me.TabPage38.TabIndex = 10
        Me.TabPage38.Text = "Profile"
        Me.TabPage38.UseVisualStyleBackColor = True
        '
        'panProfile
        '
        Me.panProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panProfile.Location = New System.Drawing.Point(0, 0)
        Me.panProfile.Name = "panProfile"
        Me.panProfile.Size = New System.Drawing.Size(858, 408)
        Me.panProfile.TabIndex = 0
        '
        'TabPage36
        '
        Me.TabPage36.Controls.Add(Me.checkedFieldsList)
        Me.TabPage36.Controls.Add(Me.Label29)
        Me.TabPage36.Controls.Add(Me.butMakeLineCSV)
        Me.TabPage36.Controls.Add(Me.cboGravityNodeName)
        Me.TabPage36.Controls.Add(Me.Label28)
        Me.TabPage36.Controls.Add(Me.cboGravityDwnRef)
        Me.TabPage36.Controls.Add(Me.Label27)
        Me.TabPage36.Controls.Add(Me.cboGravityReferenc)
        Me.TabPage36.Controls.Add(Me.Label26)
        Me.TabPage36.Controls.Add(Me.cboGravityNode)
        Me.TabPage36.Controls.Add(Me.Label25)
        Me.TabPage36.Location = New System.Drawing.Point(4, 29)
        Me.TabPage36.Name = "TabPage36"
        Me.TabPage36.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage36.Size = New System.Drawing.Size(858, 408)
        Me.TabPage36.TabIndex = 8
        Me.TabPage36.Text = "Gravity Flow"
        Me.TabPage36.UseVisualStyleBackColor = True
        '
        'checkedFieldsList
        '
        Me.checkedFieldsList.Enabled = False
        Me.checkedFieldsList.FormattingEnabled = True
        Me.checkedFieldsList.Items.AddRange(New Object() {"Elev", "Map_Source", "Pipe1_Invert", "Pipe1_Material", "Pipe1_Diameter"})
        Me.checkedFieldsList.Location = New System.Drawing.Point(16, 156)
        Me.checkedFieldsList.Name = "checkedFieldsList"
        Me.checkedFieldsList.Size = New System.Drawing.Size(127, 4)
        Me.checkedFieldsList.TabIndex = 16
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(13, 138)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(158, 20)
        Me.Label29.TabIndex = 15
        Me.Label29.Text = "Extended Fields Found"
        '
        'butMakeLineCSV
        '
        Me.butMakeLineCSV.Location = New System.Drawing.Point(467, 34)
        Me.butMakeLineCSV.Name = "butMakeLineCSV"
        Me.butMakeLineCSV.Size = New System.Drawing.Size(180, 47)
        Me.butMakeLineCSV.TabIndex = 14
        Me.butMakeLineCSV.Text = "Make Line CSV"
        Me.butMakeLineCSV.UseVisualStyleBackColor = True
        '
        'cboGravityNodeName
        '
        Me.cboGravityNodeName.FormattingEnabled = True
        Me.cboGravityNodeName.Location = New System.Drawing.Point(312, 89)
        Me.cboGravityNodeName.Name = "cboGravityNodeName"
        Me.cboGravityNodeName.Size = New System.Drawing.Size(127, 28)
        Me.cboGravityNodeName.TabIndex = 13
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(309, 71)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 20)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Node Name"
        '
        'cboGravityDwnRef
        '
        Me.cboGravityDwnRef.FormattingEnabled = True
        Me.cboGravityDwnRef.Location = New System.Drawing.Point(160, 89)
        Me.cboGravityDwnRef.Name = "cboGravityDwnRef"
        Me.cboGravityDwnRef.Size = New System.Drawing.Size(127, 28)
        Me.cboGravityDwnRef.TabIndex = 11
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(157, 71)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(159, 20)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "Down Node Reference"
        '
        'cboGravityReferenc
        '
        Me.cboGravityReferenc.FormattingEnabled = True
        Me.cboGravityReferenc.Location = New System.Drawing.Point(16, 89)
        Me.cboGravityReferenc.Name = "cboGravityReferenc"
        Me.cboGravityReferenc.Size = New System.Drawing.Size(127, 28)
        Me.cboGravityReferenc.TabIndex = 9
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(13, 71)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 20)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "Node Reference"
        '
        'cboGravityNode
        '
        Me.cboGravityNode.FormattingEnabled = True
        Me.cboGravityNode.Location = New System.Drawing.Point(16, 34)
        Me.cboGravityNode.Name = "cboGravityNode"
        Me.cboGravityNode.Size = New System.Drawing.Size(423, 28)
        Me.cboGravityNode.TabIndex = 7
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(85, 20)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Node Layer"
        '
        'TabPage31
        '
        Me.TabPage31.Controls.Add(Me.TabControl7)
        Me.TabPage31.Location = New System.Drawing.Point(4, 29)
        Me.TabPage31.Name = "TabPage31"
        Me.TabPage31.Size = New System.Drawing.Size(858, 408)
        Me.TabPage31.TabIndex = 7
        Me.TabPage31.Text = "Network"
        Me.TabPage31.UseVisualStyleBackColor = True
        '
        'TabControl7
        '
        Me.TabControl7.Controls.Add(Me.TabPage32)
        Me.TabControl7.Controls.Add(Me.TabPage33)
        Me.TabControl7.Controls.Add(Me.TabPage35)
        Me.TabControl7.Controls.Add(Me.TabPage34)
        Me.TabControl7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl7.Location = New System.Drawing.Point(0, 0)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(858, 408)
        Me.TabControl7.TabIndex = 0
        '
        'TabPage32
        '
        Me.TabPage32.Controls.Add(Me.txtNetTolerance)
        Me.TabPage32.Controls.Add(Me.Label24)
        Me.TabPage32.Controls.Add(Me.Label23)
        Me.TabPage32.Controls.Add(Me.txtNodeWhere)
        Me.TabPage32.Controls.Add(Me.Label22)
        Me.TabPage32.Controls.Add(Me.txtPolylineWhere)
        Me.TabPage32.Controls.Add(Me.Label21)
        Me.TabPage32.Controls.Add(Me.txtNetBuildLog)
        Me.TabPage32.Controls.Add(Me.butBuildNetwork)
        Me.TabPage32.Controls.Add(Me.Label20)
        Me.TabPage32.Controls.Add(Me.cboNetworkFilter)
        Me.TabPage32.Controls.Add(Me.cboSourceNode)
        Me.TabPage32.Controls.Add(Me.Label19)
        Me.TabPage32.Controls.Add(Me.cboSourcePolyline)
        Me.TabPage32.Controls.Add(Me.Label18)
        Me.TabPage32.Controls.Add(Me.cboTargetNetwork)
        Me.TabPage32.Controls.Add(Me.Label17)
        Me.TabPage32.Location = New System.Drawing.Point(4, 29)
        Me.TabPage32.Name = "TabPage32"
        Me.TabPage32.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage32.Size = New System.Drawing.Size(850, 375)
        Me.TabPage32.TabIndex = 0
        Me.TabPage32.Text = "Build"
        Me.TabPage32.UseVisualStyleBackColor = True
        '
        'txtNetTolerance
        '
        Me.txtNetTolerance.Location = New System.Drawing.Point(218, 298)
        Me.txtNetTolerance.Name = "txtNetTolerance"
        Me.txtNetTolerance.Size = New System.Drawing.Size(135, 27)
        Me.txtNetTolerance.TabIndex = 21
        Me.txtNetTolerance.Text = "1"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(215, 280)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(102, 20)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "Tolerance (FT)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 226)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(142, 20)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Source Node Where"
        '
        'txtNodeWhere
        '
        Me.txtNodeWhere.Location = New System.Drawing.Point(18, 244)
        Me.txtNodeWhere.Name = "txtNodeWhere"
        Me.txtNodeWhere.Size = New System.Drawing.Size(335, 27)
        Me.txtNodeWhere.TabIndex = 18
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(156, 20)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Source Polyline Where"
        '
        'txtPolylineWhere
        '
        Me.txtPolylineWhere.Location = New System.Drawing.Point(18, 138)
        Me.txtPolylineWhere.Name = "txtPolylineWhere"
        Me.txtPolylineWhere.Size = New System.Drawing.Size(335, 27)
        Me.txtPolylineWhere.TabIndex = 16
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(368, 74)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(34, 20)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Log"
        '
        'txtNetBuildLog
        '
        Me.txtNetBuildLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNetBuildLog.Location = New System.Drawing.Point(371, 92)
        Me.txtNetBuildLog.Multiline = True
        Me.txtNetBuildLog.Name = "txtNetBuildLog"
        Me.txtNetBuildLog.ReadOnly = True
        Me.txtNetBuildLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNetBuildLog.Size = New System.Drawing.Size(436, 229)
        Me.txtNetBuildLog.TabIndex = 14
        '
        'butBuildNetwork
        '
        Me.butBuildNetwork.Location = New System.Drawing.Point(371, 22)
        Me.butBuildNetwork.Name = "butBuildNetwork"
        Me.butBuildNetwork.Size = New System.Drawing.Size(163, 40)
        Me.butBuildNetwork.TabIndex = 13
        Me.butBuildNetwork.Text = "Build"
        Me.butBuildNetwork.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(15, 280)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(102, 20)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Network Filter"
        '
        'cboNetworkFilter
        '
        Me.cboNetworkFilter.FormattingEnabled = True
        Me.cboNetworkFilter.Items.AddRange(New Object() {"None", "FT", "TF"})
        Me.cboNetworkFilter.Location = New System.Drawing.Point(18, 298)
        Me.cboNetworkFilter.Name = "cboNetworkFilter"
        Me.cboNetworkFilter.Size = New System.Drawing.Size(194, 28)
        Me.cboNetworkFilter.TabIndex = 11
        '
        'cboSourceNode
        '
        Me.cboSourceNode.FormattingEnabled = True
        Me.cboSourceNode.Location = New System.Drawing.Point(18, 193)
        Me.cboSourceNode.Name = "cboSourceNode"
        Me.cboSourceNode.Size = New System.Drawing.Size(335, 28)
        Me.cboSourceNode.TabIndex = 5
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(15, 175)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 20)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Source Node"
        '
        'cboSourcePolyline
        '
        Me.cboSourcePolyline.FormattingEnabled = True
        Me.cboSourcePolyline.Location = New System.Drawing.Point(18, 89)
        Me.cboSourcePolyline.Name = "cboSourcePolyline"
        Me.cboSourcePolyline.Size = New System.Drawing.Size(335, 28)
        Me.cboSourcePolyline.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(15, 71)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(109, 20)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Source Polyline"
        '
        'cboTargetNetwork
        '
        Me.cboTargetNetwork.FormattingEnabled = True
        Me.cboTargetNetwork.Location = New System.Drawing.Point(18, 32)
        Me.cboTargetNetwork.Name = "cboTargetNetwork"
        Me.cboTargetNetwork.Size = New System.Drawing.Size(335, 28)
        Me.cboTargetNetwork.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 14)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(110, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Target Network"
        '
        'TabPage33
        '
        Me.TabPage33.Controls.Add(Me.DataGridView9)
        Me.TabPage33.Controls.Add(Me.Panel9)
        Me.TabPage33.Location = New System.Drawing.Point(4, 29)
        Me.TabPage33.Name = "TabPage33"
        Me.TabPage33.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage33.Size = New System.Drawing.Size(850, 379)
        Me.TabPage33.TabIndex = 1
        Me.TabPage33.Text = "Data"
        Me.TabPage33.UseVisualStyleBackColor = True
        '
        'DataGridView9
        '
        Me.DataGridView9.AllowUserToAddRows = False
        Me.DataGridView9.AllowUserToDeleteRows = False
        Me.DataGridView9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView9.Location = New System.Drawing.Point(3, 44)
        Me.DataGridView9.Name = "DataGridView9"
        Me.DataGridView9.ReadOnly = True
        Me.DataGridView9.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView9.Size = New System.Drawing.Size(844, 332)
        Me.DataGridView9.TabIndex = 14
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.butNetTest)
        Me.Panel9.Controls.Add(Me.butRefreshNetworkPreview)
        Me.Panel9.Controls.Add(Me.RadioButton2)
        Me.Panel9.Controls.Add(Me.RadioButton1)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(3, 3)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(844, 41)
        Me.Panel9.TabIndex = 0
        '
        'butNetTest
        '
        Me.butNetTest.Location = New System.Drawing.Point(380, 3)
        Me.butNetTest.Name = "butNetTest"
        Me.butNetTest.Size = New System.Drawing.Size(96, 27)
        Me.butNetTest.TabIndex = 3
        Me.butNetTest.Text = "NetTest"
        Me.butNetTest.UseVisualStyleBackColor = True
        Me.butNetTest.Visible = False
        '
        'butRefreshNetworkPreview
        '
        Me.butRefreshNetworkPreview.Location = New System.Drawing.Point(180, 3)
        Me.butRefreshNetworkPreview.Name = "butRefreshNetworkPreview"
        Me.butRefreshNetworkPreview.Size = New System.Drawing.Size(106, 27)
        Me.butRefreshNetworkPreview.TabIndex = 2
        Me.butRefreshNetworkPreview.Text = "Refresh"
        Me.butRefreshNetworkPreview.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(92, 7)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(73, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Nodes"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(3, 7)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(86, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Network"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TabPage35
        '
        Me.TabPage35.Controls.Add(Me.panNetMap)
        Me.TabPage35.Location = New System.Drawing.Point(4, 29)
        Me.TabPage35.Name = "TabPage35"
        Me.TabPage35.Size = New System.Drawing.Size(850, 379)
        Me.TabPage35.TabIndex = 3
        Me.TabPage35.Text = "Map"
        Me.TabPage35.UseVisualStyleBackColor = True
        '
        'panNetMap
        '
        Me.panNetMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panNetMap.Location = New System.Drawing.Point(0, 0)
        Me.panNetMap.Name = "panNetMap"
        Me.panNetMap.Size = New System.Drawing.Size(850, 379)
        Me.panNetMap.TabIndex = 0
        '
        'TabPage34
        '
        Me.TabPage34.Controls.Add(Me.SplitContainer14)
        Me.TabPage34.Controls.Add(Me.Panel10)
        Me.TabPage34.Location = New System.Drawing.Point(4, 29)
        Me.TabPage34.Name = "TabPage34"
        Me.TabPage34.Size = New System.Drawing.Size(850, 379)
        Me.TabPage34.TabIndex = 2
        Me.TabPage34.Text = "Analyze"
        Me.TabPage34.UseVisualStyleBackColor = True
        '
        'SplitContainer14
        '
        Me.SplitContainer14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer14.Location = New System.Drawing.Point(0, 41)
        Me.SplitContainer14.Name = "SplitContainer14"
        '
        'SplitContainer14.Panel1
        '
        Me.SplitContainer14.Panel1.Controls.Add(Me.SplitContainer15)
        '
        'SplitContainer14.Panel2
        '
        Me.SplitContainer14.Panel2.Controls.Add(Me.SplitContainer16)
        Me.SplitContainer14.Size = New System.Drawing.Size(850, 338)
        Me.SplitContainer14.SplitterDistance = 370
        Me.SplitContainer14.TabIndex = 1
        '
        'SplitContainer15
        '
        Me.SplitContainer15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer15.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer15.Name = "SplitContainer15"
        Me.SplitContainer15.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer15.Panel1
        '
        Me.SplitContainer15.Panel1.Controls.Add(Me.DataGridView10)
        '
        'SplitContainer15.Panel2
        '
        Me.SplitContainer15.Panel2.Controls.Add(Me.DataGridView11)
        Me.SplitContainer15.Panel2.Controls.Add(Me.Panel11)
        Me.SplitContainer15.Size = New System.Drawing.Size(370, 338)
        Me.SplitContainer15.SplitterDistance = 126
        Me.SplitContainer15.TabIndex = 16
        '
        'DataGridView10
        '
        Me.DataGridView10.AllowUserToAddRows = False
        Me.DataGridView10.AllowUserToDeleteRows = False
        Me.DataGridView10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView10.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView10.Name = "DataGridView10"
        Me.DataGridView10.ReadOnly = True
        Me.DataGridView10.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView10.Size = New System.Drawing.Size(370, 126)
        Me.DataGridView10.TabIndex = 15
        '
        'DataGridView11
        '
        Me.DataGridView11.AllowUserToAddRows = False
        Me.DataGridView11.AllowUserToDeleteRows = False
        Me.DataGridView11.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView11.Location = New System.Drawing.Point(0, 45)
        Me.DataGridView11.Name = "DataGridView11"
        Me.DataGridView11.ReadOnly = True
        Me.DataGridView11.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView11.Size = New System.Drawing.Size(370, 163)
        Me.DataGridView11.TabIndex = 16
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel11.Controls.Add(Me.butNetRefreshZones)
        Me.Panel11.Controls.Add(Me.chkUseFilterZone)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(370, 45)
        Me.Panel11.TabIndex = 0
        '
        'butNetRefreshZones
        '
        Me.butNetRefreshZones.Location = New System.Drawing.Point(3, 6)
        Me.butNetRefreshZones.Name = "butNetRefreshZones"
        Me.butNetRefreshZones.Size = New System.Drawing.Size(94, 33)
        Me.butNetRefreshZones.TabIndex = 3
        Me.butNetRefreshZones.Text = "Refresh"
        Me.butNetRefreshZones.UseVisualStyleBackColor = True
        '
        'chkUseFilterZone
        '
        Me.chkUseFilterZone.AutoSize = True
        Me.chkUseFilterZone.Location = New System.Drawing.Point(103, 14)
        Me.chkUseFilterZone.Name = "chkUseFilterZone"
        Me.chkUseFilterZone.Size = New System.Drawing.Size(130, 24)
        Me.chkUseFilterZone.TabIndex = 0
        Me.chkUseFilterZone.Text = "Use Filter Zone"
        Me.chkUseFilterZone.UseVisualStyleBackColor = True
        '
        'SplitContainer16
        '
        Me.SplitContainer16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer16.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer16.Name = "SplitContainer16"
        Me.SplitContainer16.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer16.Panel1
        '
        Me.SplitContainer16.Panel1.Controls.Add(Me.txtTraceLog)
        '
        'SplitContainer16.Panel2
        '
        Me.SplitContainer16.Panel2.Controls.Add(Me.ListView7)
        Me.SplitContainer16.Panel2.Controls.Add(Me.Panel12)
        Me.SplitContainer16.Size = New System.Drawing.Size(476, 338)
        Me.SplitContainer16.SplitterDistance = 131
        Me.SplitContainer16.TabIndex = 0
        '
        'txtTraceLog
        '
        Me.txtTraceLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTraceLog.Location = New System.Drawing.Point(0, 0)
        Me.txtTraceLog.Multiline = True
        Me.txtTraceLog.Name = "txtTraceLog"
        Me.txtTraceLog.ReadOnly = True
        Me.txtTraceLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTraceLog.Size = New System.Drawing.Size(476, 131)
        Me.txtTraceLog.TabIndex = 15
        Me.txtTraceLog.WordWrap = False
        '
        'ListView7
        '
        Me.ListView7.CheckBoxes = True
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader69, Me.ColumnHeader70})
        Me.ListView7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView7.FullRowSelect = True
        Me.ListView7.GridLines = True
        Me.ListView7.Location = New System.Drawing.Point(0, 45)
        Me.ListView7.Name = "ListView7"
        Me.ListView7.Size = New System.Drawing.Size(476, 158)
        Me.ListView7.TabIndex = 2
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader69
        '
        Me.ColumnHeader69.Text = "OGC_FID"
        Me.ColumnHeader69.Width = 100
        '
        'ColumnHeader70
        '
        Me.ColumnHeader70.Text = "RowIndex"
        Me.ColumnHeader70.Width = 100
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel12.Controls.Add(Me.butNetValves)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(476, 45)
        Me.Panel12.TabIndex = 1
        '
        'butNetValves
        '
        Me.butNetValves.Location = New System.Drawing.Point(3, 6)
        Me.butNetValves.Name = "butNetValves"
        Me.butNetValves.Size = New System.Drawing.Size(94, 33)
        Me.butNetValves.TabIndex = 4
        Me.butNetValves.Text = "Refresh"
        Me.butNetValves.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.butDistanceMap)
        Me.Panel10.Controls.Add(Me.butNetwork)
        Me.Panel10.Controls.Add(Me.butNetStartFID)
        Me.Panel10.Controls.Add(Me.butNetClear)
        Me.Panel10.Controls.Add(Me.butNetIsolate)
        Me.Panel10.Controls.Add(Me.butNetTrace)
        Me.Panel10.Controls.Add(Me.butNetPaste)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(850, 41)
        Me.Panel10.TabIndex = 0
        '
        'butDistanceMap
        '
        Me.butDistanceMap.Location = New System.Drawing.Point(526, 5)
        Me.butDistanceMap.Name = "butDistanceMap"
        Me.butDistanceMap.Size = New System.Drawing.Size(94, 33)
        Me.butDistanceMap.TabIndex = 6
        Me.butDistanceMap.Text = "DistanceMap"
        Me.butDistanceMap.UseVisualStyleBackColor = True
        '
        'butNetwork
        '
        Me.butNetwork.Location = New System.Drawing.Point(203, 5)
        Me.butNetwork.Name = "butNetwork"
        Me.butNetwork.Size = New System.Drawing.Size(94, 33)
        Me.butNetwork.TabIndex = 5
        Me.butNetwork.Text = "Network"
        Me.butNetwork.UseVisualStyleBackColor = True
        '
        'butNetStartFID
        '
        Me.butNetStartFID.Location = New System.Drawing.Point(680, 5)
        Me.butNetStartFID.Name = "butNetStartFID"
        Me.butNetStartFID.Size = New System.Drawing.Size(94, 33)
        Me.butNetStartFID.TabIndex = 4
        Me.butNetStartFID.Text = "Mark Row"
        Me.butNetStartFID.UseVisualStyleBackColor = True
        Me.butNetStartFID.Visible = False
        '
        'butNetClear
        '
        Me.butNetClear.Location = New System.Drawing.Point(103, 5)
        Me.butNetClear.Name = "butNetClear"
        Me.butNetClear.Size = New System.Drawing.Size(94, 33)
        Me.butNetClear.TabIndex = 3
        Me.butNetClear.Text = "Clear QGIS"
        Me.butNetClear.UseVisualStyleBackColor = True
        '
        'butNetIsolate
        '
        Me.butNetIsolate.Location = New System.Drawing.Point(426, 5)
        Me.butNetIsolate.Name = "butNetIsolate"
        Me.butNetIsolate.Size = New System.Drawing.Size(94, 33)
        Me.butNetIsolate.TabIndex = 2
        Me.butNetIsolate.Text = "Isolate"
        Me.butNetIsolate.UseVisualStyleBackColor = True
        '
        'butNetTrace
        '
        Me.butNetTrace.Location = New System.Drawing.Point(326, 5)
        Me.butNetTrace.Name = "butNetTrace"
        Me.butNetTrace.Size = New System.Drawing.Size(94, 33)
        Me.butNetTrace.TabIndex = 1
        Me.butNetTrace.Text = "Trace"
        Me.butNetTrace.UseVisualStyleBackColor = True
        '
        'butNetPaste
        '
        Me.butNetPaste.Location = New System.Drawing.Point(3, 5)
        Me.butNetPaste.Name = "butNetPaste"
        Me.butNetPaste.Size = New System.Drawing.Size(94, 33)
        Me.butNetPaste.TabIndex = 0
        Me.butNetPaste.Text = "From QGIS"
        Me.butNetPaste.UseVisualStyleBackColor = True
        '
        'TabPage20
        '
        Me.TabPage20.Controls.Add(Me.SplitContainer2)
        Me.TabPage20.ImageIndex = 10
        Me.TabPage20.Location = New System.Drawing.Point(4, 29)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(858, 408)
        Me.TabPage20.TabIndex = 2
        Me.TabPage20.Text = "Query"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataGridView3)
        Me.SplitContainer2.Size = New System.Drawing.Size(858, 408)
        Me.SplitContainer2.SplitterDistance = 197
        Me.SplitContainer2.TabIndex = 0
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage6)
        Me.TabControl4.Controls.Add(Me.TabPage7)
        Me.TabControl4.Controls.Add(Me.TabPage8)
        Me.TabControl4.Controls.Add(Me.TabPage9)
        Me.TabControl4.Controls.Add(Me.TabPage10)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(858, 148)
        Me.TabControl4.TabIndex = 16
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtSQL)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(850, 115)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Query 1"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'txtSQL
        '
        Me.txtSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSQL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQL.Location = New System.Drawing.Point(3, 3)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Size = New System.Drawing.Size(844, 109)
        Me.txtSQL.TabIndex = 13
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(850, 120)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Query 2"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(850, 120)
        Me.TabPage8.TabIndex = 2
        Me.TabPage8.Text = "Query 3"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(850, 120)
        Me.TabPage9.TabIndex = 3
        Me.TabPage9.Text = "Query 4"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Location = New System.Drawing.Point(4, 25)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(850, 120)
        Me.TabPage10.TabIndex = 4
        Me.TabPage10.Text = "Query 5"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.txtSQLMsg)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 148)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(858, 49)
        Me.Panel4.TabIndex = 15
        '
        'txtSQLMsg
        '
        Me.txtSQLMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLMsg.Location = New System.Drawing.Point(125, 14)
        Me.txtSQLMsg.Name = "txtSQLMsg"
        Me.txtSQLMsg.ReadOnly = True
        Me.txtSQLMsg.Size = New System.Drawing.Size(714, 27)
        Me.txtSQLMsg.TabIndex = 12
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(8, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(111, 32)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "Execute"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Sub

End Class
