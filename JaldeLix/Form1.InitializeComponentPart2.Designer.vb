Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        '
        'butGISBacpac
        '
        butGISBacpac.Size = New System.Drawing.Size(81, 25)
        butGISBacpac.Text = "Bacpac"
        butGISBacpac.Visible = False
        '
        'cboConnection
        '
        Me.cboConnection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnection.Name = "cboConnection"
        Me.cboConnection.Size = New System.Drawing.Size(150, 28)
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 28)
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableSelectedTableToolStripMenuItem, Me.CreateTableFromGseXMLToolStripMenuItem, Me.CheckMUIDGToolStripMenuItem, Me.ToolStripSeparator30, Me.DeleteCheckedTablesToolStripMenuItem1, Me.ClearCheckedTablesToolStripMenuItem, Me.CreateBACPACToolStripMenuItem1, Me.ToolStripSeparator48})
        Me.mnuTools.Enabled = False
        Me.mnuTools.Image = CType(resources.GetObject("mnuTools.Image"), System.Drawing.Image)
        Me.mnuTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(77, 25)
        Me.mnuTools.Text = "Tools"
        '
        'EnableSelectedTableToolStripMenuItem
        '
        Me.EnableSelectedTableToolStripMenuItem.Name = "EnableSelectedTableToolStripMenuItem"
        Me.EnableSelectedTableToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.EnableSelectedTableToolStripMenuItem.Text = "Enable Selected Table..."
        '
        'CreateTableFromGseXMLToolStripMenuItem
        '
        Me.CreateTableFromGseXMLToolStripMenuItem.Name = "CreateTableFromGseXMLToolStripMenuItem"
        Me.CreateTableFromGseXMLToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.CreateTableFromGseXMLToolStripMenuItem.Text = "Create Table From gse.XML"
        '
        'CheckMUIDGToolStripMenuItem
        '
        Me.CheckMUIDGToolStripMenuItem.Name = "CheckMUIDGToolStripMenuItem"
        Me.CheckMUIDGToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.CheckMUIDGToolStripMenuItem.Text = "Check MUID_G"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(254, 6)
        '
        'DeleteCheckedTablesToolStripMenuItem1
        '
        Me.DeleteCheckedTablesToolStripMenuItem1.Name = "DeleteCheckedTablesToolStripMenuItem1"
        Me.DeleteCheckedTablesToolStripMenuItem1.Size = New System.Drawing.Size(257, 24)
        Me.DeleteCheckedTablesToolStripMenuItem1.Text = "Delete Checked Tables"
        '
        'ClearCheckedTablesToolStripMenuItem
        '
        Me.ClearCheckedTablesToolStripMenuItem.Name = "ClearCheckedTablesToolStripMenuItem"
        Me.ClearCheckedTablesToolStripMenuItem.Size = New System.Drawing.Size(257, 24)
        Me.ClearCheckedTablesToolStripMenuItem.Text = "Clear Checked Tables"
        '
        'CreateBACPACToolStripMenuItem1
        '
        Me.CreateBACPACToolStripMenuItem1.Name = "CreateBACPACToolStripMenuItem1"
        Me.CreateBACPACToolStripMenuItem1.Size = New System.Drawing.Size(257, 24)
        Me.CreateBACPACToolStripMenuItem1.Text = "BACPAC- Create/Import"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(254, 6)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 28)
        '
        'butPublishLayers
        '
        Me.butPublishLayers.Image = CType(resources.GetObject("butPublishLayers.Image"), System.Drawing.Image)
        Me.butPublishLayers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishLayers.Name = "butPublishLayers"
        Me.butPublishLayers.Size = New System.Drawing.Size(80, 25)
        Me.butPublishLayers.Text = "Publish"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 28)
        '
        'butPublishSync
        '
        Me.butPublishSync.Image = CType(resources.GetObject("butPublishSync.Image"), System.Drawing.Image)
        Me.butPublishSync.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishSync.Name = "butPublishSync"
        Me.butPublishSync.Size = New System.Drawing.Size(108, 25)
        Me.butPublishSync.Text = "Sync Layers"
        Me.butPublishSync.Visible = False
        '
        'butExportSQLiteShp
        '
        Me.butExportSQLiteShp.Image = CType(resources.GetObject("butExportSQLiteShp.Image"), System.Drawing.Image)
        Me.butExportSQLiteShp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butExportSQLiteShp.Name = "butExportSQLiteShp"
        Me.butExportSQLiteShp.Size = New System.Drawing.Size(107, 25)
        Me.butExportSQLiteShp.Text = "Export SHP"
        Me.butExportSQLiteShp.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 28)
        '
        'labelPublishing
        '
        Me.labelPublishing.ForeColor = System.Drawing.Color.Red
        Me.labelPublishing.Name = "labelPublishing"
        Me.labelPublishing.Size = New System.Drawing.Size(86, 25)
        Me.labelPublishing.Text = "Publishing..."
        Me.labelPublishing.Visible = False
        '
        'butGsBuild
        '
        Me.butGsBuild.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.butGsBuild.Image = CType(resources.GetObject("butGsBuild.Image"), System.Drawing.Image)
        Me.butGsBuild.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butGsBuild.Name = "butGsBuild"
        Me.butGsBuild.Size = New System.Drawing.Size(78, 25)
        Me.butGsBuild.Text = "GS Build..."
        Me.butGsBuild.Visible = False
        '
        'butBackupSQLITE
        '
        Me.butBackupSQLITE.Image = CType(resources.GetObject("butBackupSQLITE.Image"), System.Drawing.Image)
        Me.butBackupSQLITE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butBackupSQLITE.Name = "butBackupSQLITE"
        Me.butBackupSQLITE.Size = New System.Drawing.Size(81, 25)
        Me.butBackupSQLITE.Text = "Backup"
        Me.butBackupSQLITE.Visible = False
        '
        'butCIS2GIS
        '
        Me.butCIS2GIS.Image = My.Resources.Resources.refresh
        Me.butCIS2GIS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butCIS2GIS.Name = "butCIS2GIS"
        Me.butCIS2GIS.Size = New System.Drawing.Size(54, 25)
        Me.butCIS2GIS.Text = "CIS"
        Me.butCIS2GIS.Visible = False
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.SplitContainer7)
        Me.TabPage16.Controls.Add(Me.ToolStrip2)
        Me.TabPage16.ImageIndex = 5
        Me.TabPage16.Location = New System.Drawing.Point(4, 25)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage16.Size = New System.Drawing.Size(858, 412)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "Workflow Database"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(3, 30)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.ListView2)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.DataGridView2)
        Me.SplitContainer7.Panel2.Controls.Add(Me.Panel15)
        Me.SplitContainer7.Panel2Collapsed = True
        Me.SplitContainer7.Size = New System.Drawing.Size(852, 379)
        Me.SplitContainer7.SplitterDistance = 239
        Me.SplitContainer7.TabIndex = 46
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader80})
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(0, 0)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(852, 379)
        Me.ListView2.SmallImageList = Me.ImageList1
        Me.ListView2.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.ListView2.TabIndex = 45
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Table"
        Me.ColumnHeader11.Width = 178
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Type"
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Cnt"
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "MinX"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "MaxX"
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "MinY"
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "MaxY"
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "GsID"
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "MUID_G"
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "SRID"
        '
        'ColumnHeader80
        '
        Me.ColumnHeader80.Text = "r_muid_g"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(0, 45)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(150, 1)
        Me.DataGridView2.TabIndex = 3
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.linkLabelMarkDeleted)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(150, 45)
        Me.Panel15.TabIndex = 4
        '
        'linkLabelMarkDeleted
        '
        Me.linkLabelMarkDeleted.AutoSize = True
        Me.linkLabelMarkDeleted.Location = New System.Drawing.Point(15, 14)
        Me.linkLabelMarkDeleted.Name = "linkLabelMarkDeleted"
        Me.linkLabelMarkDeleted.Size = New System.Drawing.Size(226, 20)
        Me.linkLabelMarkDeleted.TabIndex = 0
        Me.linkLabelMarkDeleted.TabStop = True
        Me.linkLabelMarkDeleted.Text = "Mark Selected Records Deleted..."
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butSplitWF, Me.ToolStripSeparator26, Me.butRefreshWF, Me.ToolStripSeparator15, Me.ToolStripDropDownButton2, Me.butCreateBacpac, Me.ToolStripSeparator23, Me.butWorkflowWizard, Me.ToolStripSeparator2, Me.butWFExport, Me.butImportWF, Me.butSyncWF, Me.butExportGPKG, Me.butWFExportXML, Me.butWFPublishGPKG, Me.labelRunning, Me.pbar_wf})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(852, 27)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'butSplitWF
        '
        Me.butSplitWF.CheckOnClick = True
        Me.butSplitWF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitWF.Image = My.Resources.Resources.window
        Me.butSplitWF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitWF.Name = "butSplitWF"
        Me.butSplitWF.Size = New System.Drawing.Size(24, 24)
        Me.butSplitWF.Text = "Split View"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(6, 27)
        '
        'butRefreshWF
        '
        Me.butRefreshWF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshWF.Image = CType(resources.GetObject("butRefreshWF.Image"), System.Drawing.Image)
        Me.butRefreshWF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshWF.Name = "butRefreshWF"
        Me.butRefreshWF.Size = New System.Drawing.Size(24, 24)
        Me.butRefreshWF.Text = "Refresh"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageFieldDashboardToolStripMenuItem, Me.ToolStripSeparator37, Me.ImportToGISDatabaseToolStripMenuItem, Me.SyncToGISDatabaseToolStripMenuItem, Me.ToolStripSeparator27, Me.CreateBACPACToolStripMenuItem, Me.ToolStripSeparator41, Me.UndeleteAllRecordsToolStripMenuItem, Me.ToolStripSeparator42, Me.CreateWFSummaryViewToolStripMenuItem, Me.ToolStripSeparator46, Me.ClearCloudCacheToolStripMenuItem, Me.ToolStripSeparator51, Me.UpdateQgeomFromXYToolStripMenuItem, Me.UpdateXYFromQgeomToolStripMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(33, 24)
        Me.ToolStripDropDownButton2.Text = "Workflow Tools"
        '
        'ManageFieldDashboardToolStripMenuItem
        '
        Me.ManageFieldDashboardToolStripMenuItem.Name = "ManageFieldDashboardToolStripMenuItem"
        Me.ManageFieldDashboardToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.ManageFieldDashboardToolStripMenuItem.Text = "Manage Field Projects"
        '
        'ToolStripSeparator37
        '
        Me.ToolStripSeparator37.Name = "ToolStripSeparator37"
        Me.ToolStripSeparator37.Size = New System.Drawing.Size(253, 6)
        '
        'ImportToGISDatabaseToolStripMenuItem
        '
        Me.ImportToGISDatabaseToolStripMenuItem.Enabled = False
        Me.ImportToGISDatabaseToolStripMenuItem.Name = "ImportToGISDatabaseToolStripMenuItem"
        Me.ImportToGISDatabaseToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.ImportToGISDatabaseToolStripMenuItem.Text = "Import to Local Database..."
        '
        'SyncToGISDatabaseToolStripMenuItem
        '
        Me.SyncToGISDatabaseToolStripMenuItem.Name = "SyncToGISDatabaseToolStripMenuItem"
        Me.SyncToGISDatabaseToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.SyncToGISDatabaseToolStripMenuItem.Text = "Sync to Local Database..."
        Me.SyncToGISDatabaseToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(253, 6)
        '
        'CreateBACPACToolStripMenuItem
        '
        Me.CreateBACPACToolStripMenuItem.Name = "CreateBACPACToolStripMenuItem"
        Me.CreateBACPACToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.CreateBACPACToolStripMenuItem.Text = "Create BACPAC"
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(253, 6)
        '
        'UndeleteAllRecordsToolStripMenuItem
        '
        Me.UndeleteAllRecordsToolStripMenuItem.Name = "UndeleteAllRecordsToolStripMenuItem"
        Me.UndeleteAllRecordsToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.UndeleteAllRecordsToolStripMenuItem.Text = "Undelete All Records..."
        '
        'ToolStripSeparator42
        '
        Me.ToolStripSeparator42.Name = "ToolStripSeparator42"
        Me.ToolStripSeparator42.Size = New System.Drawing.Size(253, 6)
        '
        'CreateWFSummaryViewToolStripMenuItem
        '
        Me.CreateWFSummaryViewToolStripMenuItem.Name = "CreateWFSummaryViewToolStripMenuItem"
        Me.CreateWFSummaryViewToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.CreateWFSummaryViewToolStripMenuItem.Text = "Create WF Summary View"
        '
        'ToolStripSeparator46
        '
        Me.ToolStripSeparator46.Name = "ToolStripSeparator46"
        Me.ToolStripSeparator46.Size = New System.Drawing.Size(253, 6)
        '
        'ClearCloudCacheToolStripMenuItem
        '
        Me.ClearCloudCacheToolStripMenuItem.Name = "ClearCloudCacheToolStripMenuItem"
        Me.ClearCloudCacheToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.ClearCloudCacheToolStripMenuItem.Text = "Clear Cloud Cache..."
        '
        'ToolStripSeparator51
        '
        Me.ToolStripSeparator51.Name = "ToolStripSeparator51"
        Me.ToolStripSeparator51.Size = New System.Drawing.Size(253, 6)
        '
        'UpdateQgeomFromXYToolStripMenuItem
        '
        Me.UpdateQgeomFromXYToolStripMenuItem.Name = "UpdateQgeomFromXYToolStripMenuItem"
        Me.UpdateQgeomFromXYToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.UpdateQgeomFromXYToolStripMenuItem.Text = "Update q_geom from x y"
        '
        'UpdateXYFromQgeomToolStripMenuItem
        '
        Me.UpdateXYFromQgeomToolStripMenuItem.Name = "UpdateXYFromQgeomToolStripMenuItem"
        Me.UpdateXYFromQgeomToolStripMenuItem.Size = New System.Drawing.Size(256, 24)
        Me.UpdateXYFromQgeomToolStripMenuItem.Text = "Update x y from q_geom"
        '
        'butCreateBacpac
        '
        Me.butCreateBacpac.Image = CType(resources.GetObject("butCreateBacpac.Image"), System.Drawing.Image)
        Me.butCreateBacpac.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butCreateBacpac.Name = "butCreateBacpac"
        Me.butCreateBacpac.Size = New System.Drawing.Size(81, 24)
        Me.butCreateBacpac.Text = "Bacpac"
        Me.butCreateBacpac.Visible = False
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 27)
        '
        'butWorkflowWizard
        '
        Me.butWorkflowWizard.Image = CType(resources.GetObject("butWorkflowWizard.Image"), System.Drawing.Image)
        Me.butWorkflowWizard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butWorkflowWizard.Name = "butWorkflowWizard"
        Me.butWorkflowWizard.Size = New System.Drawing.Size(80, 24)
        Me.butWorkflowWizard.Text = "Wizard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'butWFExport
        '
        Me.butWFExport.Image = CType(resources.GetObject("butWFExport.Image"), System.Drawing.Image)
        Me.butWFExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butWFExport.Name = "butWFExport"
        Me.butWFExport.Size = New System.Drawing.Size(88, 24)
        Me.butWFExport.Text = "Exp SHP"
        '
        'butImportWF
        '
        Me.butImportWF.Enabled = False
        Me.butImportWF.Image = CType(resources.GetObject("butImportWF.Image"), System.Drawing.Image)
        Me.butImportWF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butImportWF.Name = "butImportWF"
        Me.butImportWF.Size = New System.Drawing.Size(78, 24)
        Me.butImportWF.Text = "Import"
        Me.butImportWF.Visible = False
        '
        'butSyncWF
        '
        Me.butSyncWF.Enabled = False
        Me.butSyncWF.Image = CType(resources.GetObject("butSyncWF.Image"), System.Drawing.Image)
        Me.butSyncWF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSyncWF.Name = "butSyncWF"
        Me.butSyncWF.Size = New System.Drawing.Size(63, 24)
        Me.butSyncWF.Text = "Sync"
        Me.butSyncWF.Visible = False
        '
        'butExportGPKG
        '
        Me.butExportGPKG.Image = CType(resources.GetObject("butExportGPKG.Image"), System.Drawing.Image)
        Me.butExportGPKG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butExportGPKG.Name = "butExportGPKG"
        Me.butExportGPKG.Size = New System.Drawing.Size(97, 24)
        Me.butExportGPKG.Text = "Exp GPKG"
        Me.butExportGPKG.ToolTipText = "Export GPKG"
        '
        'butWFExportXML
        '
        Me.butWFExportXML.Image = CType(resources.GetObject("butWFExportXML.Image"), System.Drawing.Image)
        Me.butWFExportXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butWFExportXML.Name = "butWFExportXML"
        Me.butWFExportXML.Size = New System.Drawing.Size(90, 24)
        Me.butWFExportXML.Text = "Exp XML"
        '
        'butWFPublishGPKG
        '
        Me.butWFPublishGPKG.Image = CType(resources.GetObject("butWFPublishGPKG.Image"), System.Drawing.Image)
        Me.butWFPublishGPKG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butWFPublishGPKG.Name = "butWFPublishGPKG"
        Me.butWFPublishGPKG.Size = New System.Drawing.Size(120, 24)
        Me.butWFPublishGPKG.Text = "Publish GPKG"
        '
        'labelRunning
        '
        Me.labelRunning.ForeColor = System.Drawing.Color.Red
        Me.labelRunning.Name = "labelRunning"
        Me.labelRunning.Size = New System.Drawing.Size(72, 24)
        Me.labelRunning.Text = "Running..."
        Me.labelRunning.Visible = False
        '
        'pbar_wf
        '
        Me.pbar_wf.Name = "pbar_wf"
        Me.pbar_wf.Size = New System.Drawing.Size(100, 24)
        Me.pbar_wf.Visible = False
        '
        'TabPage27
        '
        Me.TabPage27.Controls.Add(Me.SplitContainer11)
        Me.TabPage27.Controls.Add(Me.ToolStrip9)
        Me.TabPage27.ImageIndex = 6
        Me.TabPage27.Location = New System.Drawing.Point(4, 25)
        Me.TabPage27.Name = "TabPage27"
        Me.TabPage27.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage27.Size = New System.Drawing.Size(858, 412)
        Me.TabPage27.TabIndex = 7
        Me.TabPage27.Text = "GO+ Snapshots"
        Me.TabPage27.UseVisualStyleBackColor = True
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.Location = New System.Drawing.Point(3, 31)
        Me.SplitContainer11.Name = "SplitContainer11"
        Me.SplitContainer11.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.ListView6)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.DataGridView7)
        Me.SplitContainer11.Panel2Collapsed = True
        Me.SplitContainer11.Size = New System.Drawing.Size(852, 378)
        Me.SplitContainer11.SplitterDistance = 241
        Me.SplitContainer11.TabIndex = 47
        '
        'ListView6
        '
        Me.ListView6.CheckBoxes = True
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader56, Me.ColumnHeader57, Me.ColumnHeader58, Me.ColumnHeader59, Me.ColumnHeader60, Me.ColumnHeader61, Me.ColumnHeader62, Me.ColumnHeader63, Me.ColumnHeader64, Me.ColumnHeader65})
        Me.ListView6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView6.FullRowSelect = True
        Me.ListView6.GridLines = True
        Me.ListView6.HideSelection = False
        Me.ListView6.Location = New System.Drawing.Point(0, 0)
        Me.ListView6.Name = "ListView6"
        Me.ListView6.Size = New System.Drawing.Size(852, 378)
        Me.ListView6.SmallImageList = Me.ImageList1
        Me.ListView6.TabIndex = 45
        Me.ListView6.UseCompatibleStateImageBehavior = False
        Me.ListView6.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader56
        '
        Me.ColumnHeader56.Text = "Table"
        Me.ColumnHeader56.Width = 178
        '
        'ColumnHeader57
        '
        Me.ColumnHeader57.Text = "Type"
        '
        'ColumnHeader58
        '
        Me.ColumnHeader58.Text = "Cnt"
        '
        'ColumnHeader59
        '
        Me.ColumnHeader59.Text = "MinX"
        '
        'ColumnHeader60
        '
        Me.ColumnHeader60.Text = "MaxX"
        '
        'ColumnHeader61
        '
        Me.ColumnHeader61.Text = "MinY"
        '
        'ColumnHeader62
        '
        Me.ColumnHeader62.Text = "MaxY"
        '
        'ColumnHeader63
        '
        Me.ColumnHeader63.Text = "GsID"
        '
        'ColumnHeader64
        '
        Me.ColumnHeader64.Text = "MUID_G"
        '
        'ColumnHeader65
        '
        Me.ColumnHeader65.Text = "SRID"
        '
        'DataGridView7
        '
        Me.DataGridView7.AllowUserToAddRows = False
        Me.DataGridView7.AllowUserToDeleteRows = False
        Me.DataGridView7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView7.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView7.Name = "DataGridView7"
        Me.DataGridView7.ReadOnly = True
        Me.DataGridView7.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView7.Size = New System.Drawing.Size(150, 46)
        Me.DataGridView7.TabIndex = 3
        '
        'ToolStrip9
        '
        Me.ToolStrip9.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butSplitSS, Me.ToolStripSeparator28, Me.butRefreshSS, Me.ToolStripSeparator29, Me.cboSSType, Me.ToolStripSeparator31, Me.butImportSS, Me.ToolStripSeparator32, Me.butExportShpSS, Me.ToolStripSeparator33, Me.butSSExportJson, Me.labelRunningSS, Me.pbar_ss, Me.butSaveTags})
        Me.ToolStrip9.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.Size = New System.Drawing.Size(852, 28)
        Me.ToolStrip9.TabIndex = 1
        Me.ToolStrip9.Text = "ToolStrip9"
        '
        'butSplitSS
        '
        Me.butSplitSS.CheckOnClick = True
        Me.butSplitSS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitSS.Image = My.Resources.Resources.window
        Me.butSplitSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitSS.Name = "butSplitSS"
        Me.butSplitSS.Size = New System.Drawing.Size(24, 25)
        Me.butSplitSS.Text = "Split View"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(6, 28)
        '
        'butRefreshSS
        '
        Me.butRefreshSS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshSS.Image = CType(resources.GetObject("butRefreshSS.Image"), System.Drawing.Image)
        Me.butRefreshSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshSS.Name = "butRefreshSS"
        Me.butRefreshSS.Size = New System.Drawing.Size(24, 25)
        Me.butRefreshSS.Text = "Refresh"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(6, 28)
        '
        'cboSSType
        '
        Me.cboSSType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSSType.Items.AddRange(New Object() {"CSV", "GEOJSON", "KML"})
        Me.cboSSType.Name = "cboSSType"
        Me.cboSSType.Size = New System.Drawing.Size(121, 28)
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 28)
        '
        'butImportSS
        '
        Me.butImportSS.Image = CType(resources.GetObject("butImportSS.Image"), System.Drawing.Image)
        Me.butImportSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butImportSS.Name = "butImportSS"
        Me.butImportSS.Size = New System.Drawing.Size(78, 25)
        Me.butImportSS.Text = "Import"
        Me.butImportSS.Visible = False
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 28)
        Me.ToolStripSeparator32.Visible = False
        '
        'butExportShpSS
        '
        Me.butExportShpSS.Image = CType(resources.GetObject("butExportShpSS.Image"), System.Drawing.Image)
        Me.butExportShpSS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butExportShpSS.Name = "butExportShpSS"
        Me.butExportShpSS.Size = New System.Drawing.Size(107, 25)
        Me.butExportShpSS.Text = "Export SHP"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(6, 28)
        '
        'butSSExportJson
        '
        Me.butSSExportJson.Enabled = False
        Me.butSSExportJson.Image = CType(resources.GetObject("butSSExportJson.Image"), System.Drawing.Image)
        Me.butSSExportJson.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSSExportJson.Name = "butSSExportJson"
        Me.butSSExportJson.Size = New System.Drawing.Size(76, 25)
        Me.butSSExportJson.Text = "Export"
        Me.butSSExportJson.Visible = False
        '
        'labelRunningSS
        '
        Me.labelRunningSS.ForeColor = System.Drawing.Color.Red
        Me.labelRunningSS.Name = "labelRunningSS"
        Me.labelRunningSS.Size = New System.Drawing.Size(72, 25)
        Me.labelRunningSS.Text = "Running..."
        Me.labelRunningSS.Visible = False
        '
        'pbar_ss
        '
        Me.pbar_ss.Name = "pbar_ss"
        Me.pbar_ss.Size = New System.Drawing.Size(100, 25)
        Me.pbar_ss.Visible = False
        '
        'butSaveTags
        '
        Me.butSaveTags.Image = CType(resources.GetObject("butSaveTags.Image"), System.Drawing.Image)
        Me.butSaveTags.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSaveTags.Name = "butSaveTags"
        Me.butSaveTags.Size = New System.Drawing.Size(93, 25)
        Me.butSaveTags.Text = "SaveTags"
        Me.butSaveTags.Visible = False
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.Button13)
        Me.TabPage17.Controls.Add(Me.Button12)
        Me.TabPage17.Controls.Add(Me.Button11)
        Me.TabPage17.Controls.Add(Me.Button10)
        Me.TabPage17.Controls.Add(Me.Button9)
        Me.TabPage17.Controls.Add(Me.Button8)
        Me.TabPage17.Controls.Add(Me.ListView3)
        Me.TabPage17.Controls.Add(Me.ToolStrip4)
        Me.TabPage17.ImageIndex = 6
        Me.TabPage17.Location = New System.Drawing.Point(4, 25)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(858, 412)
        Me.TabPage17.TabIndex = 3
        Me.TabPage17.Text = "Published Layers"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(363, 168)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(71, 51)
        Me.Button13.TabIndex = 52
        Me.Button13.Text = "cmd"
        Me.Button13.UseVisualStyleBackColor = True
        Me.Button13.Visible = False
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(354, 90)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(81, 47)
        Me.Button12.TabIndex = 51
        Me.Button12.Text = "Button12"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Button12.Visible = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(466, 170)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(146, 50)
        Me.Button11.TabIndex = 50
        Me.Button11.Text = "DeployProgram"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Visible = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(678, 180)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(53, 40)
        Me.Button10.TabIndex = 49
        Me.Button10.Text = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Visible = False
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(500, 83)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(66, 45)
        Me.Button9.TabIndex = 48
        Me.Button9.Text = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(666, 83)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(66, 45)
        Me.Button8.TabIndex = 47
        Me.Button8.Text = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'ListView3
        '
        Me.ListView3.CheckBoxes = True
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25, Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28, Me.ColumnHeader29, Me.ColumnHeader30, Me.ColumnHeader77, Me.ColumnHeader78})
        Me.ListView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(0, 27)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(858, 385)
        Me.ListView3.SmallImageList = Me.ImageList1
        Me.ListView3.TabIndex = 46
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Table"
        Me.ColumnHeader21.Width = 179
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Type"
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Cnt"
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "MinX"
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "MaxX"
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "MinY"
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "MaxY"
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "GsID"
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "MUID_G"
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "SRID"
        '
        'ColumnHeader77
        '
        Me.ColumnHeader77.Text = "Created"
        '
        'ColumnHeader78
        '
        Me.ColumnHeader78.Text = "GNSS"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butRefreshLayers, Me.ToolStripDropDownButton1, Me.butExportPublishedXML, Me.butPublishGPKG, Me.butGISExpShp, Me.labelGIS1Running, Me.pbar_gis1})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(858, 27)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'butRefreshLayers
        '
        Me.butRefreshLayers.Image = CType(resources.GetObject("butRefreshLayers.Image"), System.Drawing.Image)
        Me.butRefreshLayers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshLayers.Name = "butRefreshLayers"
        Me.butRefreshLayers.Size = New System.Drawing.Size(82, 24)
        Me.butRefreshLayers.Text = "Refresh"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuildSpatialIndexToolStripMenuItem, Me.DeleteCheckedTablesToolStripMenuItem, Me.CreateSummaryViewOfCheckedTablesToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(33, 24)
        Me.ToolStripDropDownButton1.Text = "Tools"
        '
        'BuildSpatialIndexToolStripMenuItem
        '
        Me.BuildSpatialIndexToolStripMenuItem.Name = "BuildSpatialIndexToolStripMenuItem"
        Me.BuildSpatialIndexToolStripMenuItem.Size = New System.Drawing.Size(236, 24)
        Me.BuildSpatialIndexToolStripMenuItem.Text = "Build Spatial Index..."
        '
        'DeleteCheckedTablesToolStripMenuItem
        '
        Me.DeleteCheckedTablesToolStripMenuItem.Name = "DeleteCheckedTablesToolStripMenuItem"
        Me.DeleteCheckedTablesToolStripMenuItem.Size = New System.Drawing.Size(236, 24)
        Me.DeleteCheckedTablesToolStripMenuItem.Text = "Delete Checked Tables..."
        '
        'CreateSummaryViewOfCheckedTablesToolStripMenuItem
        '
        Me.CreateSummaryViewOfCheckedTablesToolStripMenuItem.Name = "CreateSummaryViewOfCheckedTablesToolStripMenuItem"
        Me.CreateSummaryViewOfCheckedTablesToolStripMenuItem.Size = New System.Drawing.Size(236, 24)
        Me.CreateSummaryViewOfCheckedTablesToolStripMenuItem.Text = "Create Summary View..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(236, 24)
        Me.ToolStripMenuItem1.Text = "Clear Cloud Cache..."
        '
        'butExportPublishedXML
        '
        Me.butExportPublishedXML.Image = CType(resources.GetObject("butExportPublishedXML.Image"), System.Drawing.Image)
        Me.butExportPublishedXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butExportPublishedXML.Name = "butExportPublishedXML"
        Me.butExportPublishedXML.Size = New System.Drawing.Size(109, 24)
        Me.butExportPublishedXML.Text = "Export XML"
        '
        'butPublishGPKG
        '
        Me.butPublishGPKG.Image = CType(resources.GetObject("butPublishGPKG.Image"), System.Drawing.Image)
        Me.butPublishGPKG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishGPKG.Name = "butPublishGPKG"
        Me.butPublishGPKG.Size = New System.Drawing.Size(120, 24)
        Me.butPublishGPKG.Text = "Publish GPKG"
        '
        'butGISExpShp
        '
        Me.butGISExpShp.Image = CType(resources.GetObject("butGISExpShp.Image"), System.Drawing.Image)
        Me.butGISExpShp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butGISExpShp.Name = "butGISExpShp"
        Me.butGISExpShp.Size = New System.Drawing.Size(102, 24)
        Me.butGISExpShp.Text = "Export GIS"
        '
        'labelGIS1Running
        '
        Me.labelGIS1Running.ForeColor = System.Drawing.Color.Red
        Me.labelGIS1Running.Name = "labelGIS1Running"
        Me.labelGIS1Running.Size = New System.Drawing.Size(72, 24)
        Me.labelGIS1Running.Text = "Running..."
        Me.labelGIS1Running.Visible = False
        '
        'pbar_gis1
        '
        Me.pbar_gis1.Name = "pbar_gis1"
        Me.pbar_gis1.Size = New System.Drawing.Size(100, 24)
        Me.pbar_gis1.Visible = False
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.SplitContainer9)
        Me.TabPage18.Controls.Add(Me.ToolStrip5)
        Me.TabPage18.Controls.Add(Me.Panel3)
        Me.TabPage18.ImageIndex = 7
        Me.TabPage18.Location = New System.Drawing.Point(4, 25)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(858, 412)
        Me.TabPage18.TabIndex = 4
        Me.TabPage18.Text = "GIS XML Export"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.ListView4)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.DataGridView5)
        Me.SplitContainer9.Panel2Collapsed = True
        Me.SplitContainer9.Size = New System.Drawing.Size(858, 309)
        Me.SplitContainer9.SplitterDistance = 176
        Me.SplitContainer9.TabIndex = 48
        '
        'ListView4
        '
        Me.ListView4.CheckBoxes = True
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader31, Me.ColumnHeader32, Me.ColumnHeader33, Me.ColumnHeader34, Me.ColumnHeader35, Me.ColumnHeader36, Me.ColumnHeader37, Me.ColumnHeader38, Me.ColumnHeader39, Me.ColumnHeader40})
        Me.ListView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.ListView4.HideSelection = False
        Me.ListView4.Location = New System.Drawing.Point(0, 0)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(858, 309)
        Me.ListView4.SmallImageList = Me.ImageList1
        Me.ListView4.TabIndex = 47
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader31
        '
        Me.ColumnHeader31.Text = "XML"
        Me.ColumnHeader31.Width = 177
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Text = "Type"
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Text = "Cnt"
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Text = "MinX"
        '
        'ColumnHeader35
        '
        Me.ColumnHeader35.Text = "MaxX"
        '
        'ColumnHeader36
        '
        Me.ColumnHeader36.Text = "MinY"
        '
        'ColumnHeader37
        '
        Me.ColumnHeader37.Text = "MaxY"
        '
        'ColumnHeader38
        '
        Me.ColumnHeader38.Text = "GsID"
        '
        'ColumnHeader39
        '
        Me.ColumnHeader39.Text = "MUID_G"
        '
        'ColumnHeader40
        '
        Me.ColumnHeader40.Text = "SRID"
        '
        'DataGridView5
        '
        Me.DataGridView5.AllowUserToAddRows = False
        Me.DataGridView5.AllowUserToDeleteRows = False
        Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView5.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView5.Name = "DataGridView5"
        Me.DataGridView5.ReadOnly = True
        Me.DataGridView5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView5.Size = New System.Drawing.Size(150, 46)
        Me.DataGridView5.TabIndex = 3
        '
        'ToolStrip5
        '
        Me.ToolStrip5.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butSplitXML, Me.ToolStripSeparator10, Me.butRefreshXML, Me.ToolStripSeparator20, Me.butDeleteXML, Me.ToolStripSeparator4, Me.butSendtoProject, Me.ToolStripSeparator19, Me.butPublishXML, Me.ToolStripSeparator9, Me.butPublishSyncXML, Me.labelPublishingXML, Me.ToolStripSeparator1})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(858, 27)
        Me.ToolStrip5.TabIndex = 1
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'butSplitXML
        '
        Me.butSplitXML.CheckOnClick = True
        Me.butSplitXML.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSplitXML.Image = My.Resources.Resources.window
        Me.butSplitXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSplitXML.Name = "butSplitXML"
        Me.butSplitXML.Size = New System.Drawing.Size(24, 24)
        Me.butSplitXML.Text = "Split View"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 27)
        '
        'butRefreshXML
        '
        Me.butRefreshXML.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshXML.Image = CType(resources.GetObject("butRefreshXML.Image"), System.Drawing.Image)
        Me.butRefreshXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRefreshXML.Name = "butRefreshXML"
        Me.butRefreshXML.Size = New System.Drawing.Size(24, 24)
        Me.butRefreshXML.Text = "Refresh"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 27)
        '
        'butDeleteXML
        '
        Me.butDeleteXML.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butDeleteXML.Image = CType(resources.GetObject("butDeleteXML.Image"), System.Drawing.Image)
        Me.butDeleteXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butDeleteXML.Name = "butDeleteXML"
        Me.butDeleteXML.Size = New System.Drawing.Size(24, 24)
        Me.butDeleteXML.Text = "Delete XML Files"
        Me.butDeleteXML.ToolTipText = "Delete XML Files"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'butSendtoProject
        '
        Me.butSendtoProject.Image = CType(resources.GetObject("butSendtoProject.Image"), System.Drawing.Image)
        Me.butSendtoProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSendtoProject.Name = "butSendtoProject"
        Me.butSendtoProject.Size = New System.Drawing.Size(172, 24)
        Me.butSendtoProject.Text = "to Dashboard Search"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 27)
        '
        'butPublishXML
        '
        Me.butPublishXML.Image = CType(resources.GetObject("butPublishXML.Image"), System.Drawing.Image)
        Me.butPublishXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishXML.Name = "butPublishXML"
        Me.butPublishXML.Size = New System.Drawing.Size(113, 24)
        Me.butPublishXML.Text = "Publish XML"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 27)
        '
        'butPublishSyncXML
        '
        Me.butPublishSyncXML.Image = CType(resources.GetObject("butPublishSyncXML.Image"), System.Drawing.Image)
        Me.butPublishSyncXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPublishSyncXML.Name = "butPublishSyncXML"
        Me.butPublishSyncXML.Size = New System.Drawing.Size(96, 24)
        Me.butPublishSyncXML.Text = "Sync XML"
        '
        'labelPublishingXML
        '
        Me.labelPublishingXML.ForeColor = System.Drawing.Color.Red
        Me.labelPublishingXML.Name = "labelPublishingXML"
        Me.labelPublishingXML.Size = New System.Drawing.Size(86, 24)
        Me.labelPublishingXML.Text = "Publishing..."
        Me.labelPublishingXML.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel3.Controls.Add(Me.txtFolder)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.LinkLabel1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 336)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(858, 76)
        Me.Panel3.TabIndex = 0
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(13, 33)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(830, 27)
        Me.txtFolder.TabIndex = 35
        Me.txtFolder.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(179, 20)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "ArcGIS XML Export Folder"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(191, 15)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(231, 20)
        Me.LinkLabel1.TabIndex = 37
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Open Folder in Windows Explorer"
        '
        'TabPage22
        '
        Me.TabPage22.Controls.Add(Me.SplitContainer10)
        Me.TabPage22.Controls.Add(Me.ToolStrip8)
        Me.TabPage22.Controls.Add(Me.Panel6)
        Me.TabPage22.ImageIndex = 7
        Me.TabPage22.Location = New System.Drawing.Point(4, 25)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Size = New System.Drawing.Size(858, 412)
        Me.TabPage22.TabIndex = 6
        Me.TabPage22.Text = "XML Project Folder"
        Me.TabPage22.UseVisualStyleBackColor = True
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.ListView5)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.DataGridView6)
        Me.SplitContainer10.Panel2Collapsed = True
        Me.SplitContainer10.Size = New System.Drawing.Size(858, 309)
        Me.SplitContainer10.SplitterDistance = 219
        Me.SplitContainer10.TabIndex = 49
        '
        'ListView5
        '
        Me.ListView5.CheckBoxes = True
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader43, Me.ColumnHeader44, Me.ColumnHeader45, Me.ColumnHeader46, Me.ColumnHeader47, Me.ColumnHeader48, Me.ColumnHeader49, Me.ColumnHeader50, Me.ColumnHeader51, Me.ColumnHeader52})
        Me.ListView5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView5.FullRowSelect = True
        Me.ListView5.GridLines = True
        Me.ListView5.HideSelection = False
        Me.ListView5.Location = New System.Drawing.Point(0, 0)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(858, 309)
        Me.ListView5.SmallImageList = Me.ImageList1
        Me.ListView5.TabIndex = 48
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader43
        '
        Me.ColumnHeader43.Text = "XML"
        Me.ColumnHeader43.Width = 180
        '
        'ColumnHeader44
        '
        Me.ColumnHeader44.Text = "Type"
        '
        'ColumnHeader45
        '
        Me.ColumnHeader45.Text = "Cnt"
        '
        'ColumnHeader46
        '
        Me.ColumnHeader46.Text = "MinX"
        '
        'ColumnHeader47
        '
        Me.ColumnHeader47.Text = "MaxX"
        '
        'ColumnHeader48
        '
        Me.ColumnHeader48.Text = "MinY"
        '
        'ColumnHeader49
        '
        Me.ColumnHeader49.Text = "MaxY"
        '
        'ColumnHeader50
        '
        Me.ColumnHeader50.Text = "GsID"
        '
        'ColumnHeader51
        '
        Me.ColumnHeader51.Text = "MUID_G"
        '
        'ColumnHeader52
        '
        Me.ColumnHeader52.Text = "SRID"
        '
        'DataGridView6
        '
        Me.DataGridView6.AllowUserToAddRows = False
        Me.DataGridView6.AllowUserToDeleteRows = False
        Me.DataGridView6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView6.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView6.Name = "DataGridView6"
        Me.DataGridView6.ReadOnly = True
        Me.DataGridView6.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView6.Size = New System.Drawing.Size(150, 46)
        Me.DataGridView6.TabIndex = 3
        '
        'ToolStrip8
        '
        Me.ToolStrip8.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butSplitXMLProject, Me.butRefreshXMLProject, Me.ToolStripSeparator21, Me.butToMobileDesktop, Me.butPublishXML2, Me.ToolStripSeparator50, Me.labelPublishingXML2})
    End Sub

End Class
