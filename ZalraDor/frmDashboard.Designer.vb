Partial Class frmDashboard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDashboard))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.DGV1 = New System.Windows.Forms.DataGridView()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.butZoom1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.butExport1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.butClearFilter1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cboCol1 = New System.Windows.Forms.ToolStripComboBox()
        Me.cboVal1 = New System.Windows.Forms.ToolStripComboBox()
        Me.butFilter1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ActivityMonitorSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewSQLExpressionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.panHeader1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DGV2 = New System.Windows.Forms.DataGridView()
        Me.panHeader2 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.butZoom2 = New System.Windows.Forms.Button()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.DGV3 = New System.Windows.Forms.DataGridView()
        Me.panHeader3 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butZoom3 = New System.Windows.Forms.Button()
        Me.DGV4 = New System.Windows.Forms.DataGridView()
        Me.panHeader4 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.butZoom4 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lsvRelateMedia = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStripRelates2 = New System.Windows.Forms.ToolStrip()
        Me.butRelatePasteMedia = New System.Windows.Forms.ToolStripButton()
        Me.butRelateAddMedia = New System.Windows.Forms.ToolStripButton()
        Me.butRelateDeleteMedia = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.butRelateCopy = New System.Windows.Forms.ToolStripButton()
        Me.butRelatePasteFile = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRecords = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.butAddRecord = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.butZoomTo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.butLinkedMedia = New System.Windows.Forms.ToolStripButton()
        Me.butViewExport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.butViewClearFilter = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboViewCols = New System.Windows.Forms.ToolStripComboBox()
        Me.cboViewValues = New System.Windows.Forms.ToolStripComboBox()
        Me.cboViewOper = New System.Windows.Forms.ToolStripComboBox()
        Me.butAddtoExpression = New System.Windows.Forms.ToolStripButton()
        Me.butViewFilter = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AssetManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateLifeCycleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateInstallDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateConditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateCostFactorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlagReviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlagOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlagOffToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.HydrantCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateFlowGPMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateFlow20PSIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateFHRatingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.GeoCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateLatLngToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateLatLngByZipcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAndReplaceStreetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitNumberFromAddressToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StreetMatchToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RouteDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenerateFeatureIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YearPlusGSIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveXYDuplicatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.UnDeleteRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveDeletedRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoadSearchMoelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveBadGeometryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewCurrentSQLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.panLinks = New System.Windows.Forms.Panel()
        Me.butExportLinkCSV = New System.Windows.Forms.Button()
        Me.butLinkReporter = New System.Windows.Forms.Button()
        Me.butLinkMedia = New System.Windows.Forms.Button()
        Me.cboWF = New System.Windows.Forms.ComboBox()
        Me.chkUseInspection = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboOption = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboReference = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtColumn = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTable = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.txtSQL = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.cboUserSQL = New System.Windows.Forms.ToolStripComboBox()
        Me.butOpenUserSQL = New System.Windows.Forms.ToolStripButton()
        Me.butSaveUserReport = New System.Windows.Forms.ToolStripButton()
        Me.TreeView3 = New System.Windows.Forms.TreeView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtSQLMsg = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkBuildExpression = New System.Windows.Forms.CheckBox()
        Me.chkRelatedView = New System.Windows.Forms.CheckBox()
        Me.chkAllColumns = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DTTo = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DTFrom = New System.Windows.Forms.DateTimePicker()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.RefreshAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToGsGoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivityMonitoringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewsAndReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromGsGoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewsAndReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActivityMonitoringToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReporterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddReportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditReportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteReportMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.panHeader1.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panHeader2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panHeader3.SuspendLayout()
        CType(Me.DGV4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panHeader4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.ToolStripRelates2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLinks.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.MenuStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1027, 558)
        Me.Panel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 63)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1027, 495)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1019, 462)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Activity Monitoring"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer2.Size = New System.Drawing.Size(1013, 456)
        Me.SplitContainer2.SplitterDistance = 368
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.DGV1)
        Me.SplitContainer3.Panel1.Controls.Add(Me.StatusStrip2)
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer3.Panel1.Controls.Add(Me.panHeader1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.DGV2)
        Me.SplitContainer3.Panel2.Controls.Add(Me.panHeader2)
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer3.Size = New System.Drawing.Size(1013, 456)
        Me.SplitContainer3.SplitterDistance = 270
        Me.SplitContainer3.TabIndex = 0
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.Location = New System.Drawing.Point(0, 92)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV1.Size = New System.Drawing.Size(1013, 342)
        Me.DGV1.TabIndex = 1
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 434)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(1013, 22)
        Me.StatusStrip2.TabIndex = 5
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butZoom1, Me.ToolStripSeparator3, Me.butExport1, Me.ToolStripSeparator4, Me.butClearFilter1, Me.ToolStripLabel2, Me.cboCol1, Me.cboVal1, Me.butFilter1, Me.ToolStripDropDownButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 61)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1013, 31)
        Me.ToolStrip2.TabIndex = 4
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'butZoom1
        '
        Me.butZoom1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butZoom1.Image = CType(resources.GetObject("butZoom1.Image"), System.Drawing.Image)
        Me.butZoom1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butZoom1.Name = "butZoom1"
        Me.butZoom1.Size = New System.Drawing.Size(28, 28)
        Me.butZoom1.Text = "Zoom To"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'butExport1
        '
        Me.butExport1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butExport1.Image = CType(resources.GetObject("butExport1.Image"), System.Drawing.Image)
        Me.butExport1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butExport1.Name = "butExport1"
        Me.butExport1.Size = New System.Drawing.Size(28, 28)
        Me.butExport1.Text = "Export"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'butClearFilter1
        '
        Me.butClearFilter1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butClearFilter1.Image = CType(resources.GetObject("butClearFilter1.Image"), System.Drawing.Image)
        Me.butClearFilter1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butClearFilter1.Name = "butClearFilter1"
        Me.butClearFilter1.Size = New System.Drawing.Size(28, 28)
        Me.butClearFilter1.Text = "Clear Filter"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(45, 28)
        Me.ToolStripLabel2.Text = "Filter:"
        '
        'cboCol1
        '
        Me.cboCol1.BackColor = System.Drawing.Color.DarkGray
        Me.cboCol1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCol1.Name = "cboCol1"
        Me.cboCol1.Size = New System.Drawing.Size(100, 31)
        '
        'cboVal1
        '
        Me.cboVal1.BackColor = System.Drawing.Color.DarkGray
        Me.cboVal1.Name = "cboVal1"
        Me.cboVal1.Size = New System.Drawing.Size(130, 31)
        '
        'butFilter1
        '
        Me.butFilter1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butFilter1.Image = CType(resources.GetObject("butFilter1.Image"), System.Drawing.Image)
        Me.butFilter1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butFilter1.Name = "butFilter1"
        Me.butFilter1.Size = New System.Drawing.Size(28, 28)
        Me.butFilter1.Text = "ToolStripButton3"
        Me.butFilter1.ToolTipText = "Filter"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivityMonitorSettingsToolStripMenuItem, Me.ToolStripSeparator5, Me.ViewSQLExpressionToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(37, 28)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.ToolTipText = "Customize"
        '
        'ActivityMonitorSettingsToolStripMenuItem
        '
        Me.ActivityMonitorSettingsToolStripMenuItem.Name = "ActivityMonitorSettingsToolStripMenuItem"
        Me.ActivityMonitorSettingsToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.ActivityMonitorSettingsToolStripMenuItem.Text = "Activity Monitor Settings..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(247, 6)
        '
        'ViewSQLExpressionToolStripMenuItem
        '
        Me.ViewSQLExpressionToolStripMenuItem.Name = "ViewSQLExpressionToolStripMenuItem"
        Me.ViewSQLExpressionToolStripMenuItem.Size = New System.Drawing.Size(250, 24)
        Me.ViewSQLExpressionToolStripMenuItem.Text = "View SQL Expression"
        '
        'panHeader1
        '
        Me.panHeader1.BackColor = System.Drawing.Color.DarkGray
        Me.panHeader1.Controls.Add(Me.Label5)
        Me.panHeader1.Controls.Add(Me.Label1)
        Me.panHeader1.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHeader1.Location = New System.Drawing.Point(0, 0)
        Me.panHeader1.Name = "panHeader1"
        Me.panHeader1.Size = New System.Drawing.Size(1013, 61)
        Me.panHeader1.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 20)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Label5"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = False
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.Location = New System.Drawing.Point(0, 61)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.ReadOnly = True
        Me.DGV2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV2.Size = New System.Drawing.Size(150, 0)
        Me.DGV2.TabIndex = 2
        '
        'panHeader2
        '
        Me.panHeader2.Controls.Add(Me.Label8)
        Me.panHeader2.Controls.Add(Me.Label2)
        Me.panHeader2.Controls.Add(Me.butZoom2)
        Me.panHeader2.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHeader2.Location = New System.Drawing.Point(0, 0)
        Me.panHeader2.Name = "panHeader2"
        Me.panHeader2.Size = New System.Drawing.Size(150, 61)
        Me.panHeader2.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(75, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 20)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Label8"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(47, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 25)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'butZoom2
        '
        Me.butZoom2.AutoSize = True
        Me.butZoom2.Image = CType(resources.GetObject("butZoom2.Image"), System.Drawing.Image)
        Me.butZoom2.Location = New System.Drawing.Point(5, 10)
        Me.butZoom2.Name = "butZoom2"
        Me.butZoom2.Size = New System.Drawing.Size(38, 38)
        Me.butZoom2.TabIndex = 6
        Me.butZoom2.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.DGV3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.panHeader3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.DGV4)
        Me.SplitContainer4.Panel2.Controls.Add(Me.panHeader4)
        Me.SplitContainer4.Size = New System.Drawing.Size(96, 100)
        Me.SplitContainer4.SplitterDistance = 71
        Me.SplitContainer4.TabIndex = 0
        '
        'DGV3
        '
        Me.DGV3.AllowUserToAddRows = False
        Me.DGV3.AllowUserToDeleteRows = False
        Me.DGV3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV3.Location = New System.Drawing.Point(0, 61)
        Me.DGV3.Name = "DGV3"
        Me.DGV3.ReadOnly = True
        Me.DGV3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV3.Size = New System.Drawing.Size(96, 10)
        Me.DGV3.TabIndex = 2
        '
        'panHeader3
        '
        Me.panHeader3.Controls.Add(Me.Label6)
        Me.panHeader3.Controls.Add(Me.Label3)
        Me.panHeader3.Controls.Add(Me.butZoom3)
        Me.panHeader3.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHeader3.Location = New System.Drawing.Point(0, 0)
        Me.panHeader3.Name = "panHeader3"
        Me.panHeader3.Size = New System.Drawing.Size(96, 61)
        Me.panHeader3.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(65, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 20)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Label6"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 25)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        '
        'butZoom3
        '
        Me.butZoom3.AutoSize = True
        Me.butZoom3.Image = CType(resources.GetObject("butZoom3.Image"), System.Drawing.Image)
        Me.butZoom3.Location = New System.Drawing.Point(3, 8)
        Me.butZoom3.Name = "butZoom3"
        Me.butZoom3.Size = New System.Drawing.Size(38, 38)
        Me.butZoom3.TabIndex = 4
        Me.butZoom3.UseVisualStyleBackColor = True
        '
        'DGV4
        '
        Me.DGV4.AllowUserToAddRows = False
        Me.DGV4.AllowUserToDeleteRows = False
        Me.DGV4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV4.Location = New System.Drawing.Point(0, 61)
        Me.DGV4.Name = "DGV4"
        Me.DGV4.ReadOnly = True
        Me.DGV4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV4.Size = New System.Drawing.Size(96, 0)
        Me.DGV4.TabIndex = 2
        '
        'panHeader4
        '
        Me.panHeader4.Controls.Add(Me.Label7)
        Me.panHeader4.Controls.Add(Me.Label4)
        Me.panHeader4.Controls.Add(Me.butZoom4)
        Me.panHeader4.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHeader4.Location = New System.Drawing.Point(0, 0)
        Me.panHeader4.Name = "panHeader4"
        Me.panHeader4.Size = New System.Drawing.Size(96, 61)
        Me.panHeader4.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(65, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 20)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Label7"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 25)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Label4"
        '
        'butZoom4
        '
        Me.butZoom4.AutoSize = True
        Me.butZoom4.Image = CType(resources.GetObject("butZoom4.Image"), System.Drawing.Image)
        Me.butZoom4.Location = New System.Drawing.Point(3, 9)
        Me.butZoom4.Name = "butZoom4"
        Me.butZoom4.Size = New System.Drawing.Size(38, 38)
        Me.butZoom4.TabIndex = 3
        Me.butZoom4.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1019, 462)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Views and Reports"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer1.Size = New System.Drawing.Size(1013, 456)
        Me.SplitContainer1.SplitterDistance = 314
        Me.SplitContainer1.TabIndex = 1
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 31)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.lsvRelateMedia)
        Me.SplitContainer9.Panel2.Controls.Add(Me.ToolStripRelates2)
        Me.SplitContainer9.Panel2Collapsed = True
        Me.SplitContainer9.Size = New System.Drawing.Size(314, 425)
        Me.SplitContainer9.SplitterDistance = 299
        Me.SplitContainer9.TabIndex = 5
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 1
        Me.TreeView1.Size = New System.Drawing.Size(314, 425)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "document_pulse.png")
        Me.ImageList1.Images.SetKeyName(1, "check2.png")
        Me.ImageList1.Images.SetKeyName(2, "folder.png")
        Me.ImageList1.Images.SetKeyName(3, "arrow_right_green.png")
        '
        'lsvRelateMedia
        '
        Me.lsvRelateMedia.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lsvRelateMedia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvRelateMedia.HideSelection = False
        Me.lsvRelateMedia.Location = New System.Drawing.Point(0, 25)
        Me.lsvRelateMedia.Name = "lsvRelateMedia"
        Me.lsvRelateMedia.Size = New System.Drawing.Size(150, 21)
        Me.lsvRelateMedia.SmallImageList = Me.ImageList1
        Me.lsvRelateMedia.TabIndex = 4
        Me.lsvRelateMedia.UseCompatibleStateImageBehavior = False
        Me.lsvRelateMedia.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Name"
        Me.ColumnHeader4.Width = 200
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Type"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Size"
        '
        'ToolStripRelates2
        '
        Me.ToolStripRelates2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripRelates2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripRelates2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butRelatePasteMedia, Me.butRelateAddMedia, Me.butRelateDeleteMedia, Me.ToolStripSeparator21, Me.butRelateCopy, Me.butRelatePasteFile})
        Me.ToolStripRelates2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripRelates2.Name = "ToolStripRelates2"
        Me.ToolStripRelates2.Size = New System.Drawing.Size(150, 25)
        Me.ToolStripRelates2.TabIndex = 3
        Me.ToolStripRelates2.Text = "ToolStrip9"
        '
        'butRelatePasteMedia
        '
        Me.butRelatePasteMedia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRelatePasteMedia.Image = CType(resources.GetObject("butRelatePasteMedia.Image"), System.Drawing.Image)
        Me.butRelatePasteMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRelatePasteMedia.Name = "butRelatePasteMedia"
        Me.butRelatePasteMedia.Size = New System.Drawing.Size(28, 28)
        Me.butRelatePasteMedia.Text = "Add Map Image"
        Me.butRelatePasteMedia.Visible = False
        '
        'butRelateAddMedia
        '
        Me.butRelateAddMedia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRelateAddMedia.Image = CType(resources.GetObject("butRelateAddMedia.Image"), System.Drawing.Image)
        Me.butRelateAddMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRelateAddMedia.Name = "butRelateAddMedia"
        Me.butRelateAddMedia.Size = New System.Drawing.Size(28, 28)
        Me.butRelateAddMedia.Text = "Add Files"
        Me.butRelateAddMedia.Visible = False
        '
        'butRelateDeleteMedia
        '
        Me.butRelateDeleteMedia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRelateDeleteMedia.Image = CType(resources.GetObject("butRelateDeleteMedia.Image"), System.Drawing.Image)
        Me.butRelateDeleteMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRelateDeleteMedia.Name = "butRelateDeleteMedia"
        Me.butRelateDeleteMedia.Size = New System.Drawing.Size(28, 28)
        Me.butRelateDeleteMedia.Text = "Delete Files"
        Me.butRelateDeleteMedia.Visible = False
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator21.Visible = False
        '
        'butRelateCopy
        '
        Me.butRelateCopy.Image = CType(resources.GetObject("butRelateCopy.Image"), System.Drawing.Image)
        Me.butRelateCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRelateCopy.Name = "butRelateCopy"
        Me.butRelateCopy.Size = New System.Drawing.Size(28, 28)
        Me.butRelateCopy.Visible = False
        '
        'butRelatePasteFile
        '
        Me.butRelatePasteFile.Image = CType(resources.GetObject("butRelatePasteFile.Image"), System.Drawing.Image)
        Me.butRelatePasteFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRelatePasteFile.Name = "butRelatePasteFile"
        Me.butRelatePasteFile.Size = New System.Drawing.Size(60, 28)
        Me.butRelatePasteFile.Text = "File"
        Me.butRelatePasteFile.ToolTipText = "Paste Files"
        Me.butRelatePasteFile.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(314, 31)
        Me.Panel2.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(75, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 20)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Label9"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 25)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Label10"
        Me.Label10.Visible = False
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        Me.SplitContainer10.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer10.Panel1.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer10.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.DataGridView4)
        Me.SplitContainer10.Panel2.Controls.Add(Me.panLinks)
        Me.SplitContainer10.Panel2Collapsed = True
        Me.SplitContainer10.Size = New System.Drawing.Size(695, 456)
        Me.SplitContainer10.SplitterDistance = 298
        Me.SplitContainer10.TabIndex = 5
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 31)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(695, 396)
        Me.DataGridView1.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblRecords})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 427)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(695, 29)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(65, 24)
        Me.ToolStripStatusLabel1.Text = "Records:"
        '
        'lblRecords
        '
        Me.lblRecords.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblRecords.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(21, 24)
        Me.lblRecords.Text = "0"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butAddRecord, Me.ToolStripSeparator13, Me.butZoomTo, Me.ToolStripSeparator2, Me.butLinkedMedia, Me.butViewExport, Me.ToolStripSeparator1, Me.butViewClearFilter, Me.ToolStripLabel1, Me.cboViewCols, Me.cboViewValues, Me.cboViewOper, Me.butAddtoExpression, Me.butViewFilter, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(695, 31)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'butAddRecord
        '
        Me.butAddRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butAddRecord.Image = CType(resources.GetObject("butAddRecord.Image"), System.Drawing.Image)
        Me.butAddRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAddRecord.Name = "butAddRecord"
        Me.butAddRecord.Size = New System.Drawing.Size(28, 28)
        Me.butAddRecord.Text = "Add Record"
        Me.butAddRecord.Visible = False
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 31)
        '
        'butZoomTo
        '
        Me.butZoomTo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butZoomTo.Image = CType(resources.GetObject("butZoomTo.Image"), System.Drawing.Image)
        Me.butZoomTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butZoomTo.Name = "butZoomTo"
        Me.butZoomTo.Size = New System.Drawing.Size(28, 28)
        Me.butZoomTo.Text = "Zoom To"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'butLinkedMedia
        '
        Me.butLinkedMedia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butLinkedMedia.Image = CType(resources.GetObject("butLinkedMedia.Image"), System.Drawing.Image)
        Me.butLinkedMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butLinkedMedia.Name = "butLinkedMedia"
        Me.butLinkedMedia.Size = New System.Drawing.Size(28, 28)
        Me.butLinkedMedia.Text = "Linked Media"
        '
        'butViewExport
        '
        Me.butViewExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butViewExport.Image = CType(resources.GetObject("butViewExport.Image"), System.Drawing.Image)
        Me.butViewExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewExport.Name = "butViewExport"
        Me.butViewExport.Size = New System.Drawing.Size(28, 28)
        Me.butViewExport.Text = "Export"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'butViewClearFilter
        '
        Me.butViewClearFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butViewClearFilter.Image = CType(resources.GetObject("butViewClearFilter.Image"), System.Drawing.Image)
        Me.butViewClearFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewClearFilter.Name = "butViewClearFilter"
        Me.butViewClearFilter.Size = New System.Drawing.Size(28, 28)
        Me.butViewClearFilter.Text = "Clear Filter"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(19, 28)
        Me.ToolStripLabel1.Text = "F:"
        Me.ToolStripLabel1.Visible = False
        '
        'cboViewCols
        '
        Me.cboViewCols.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewCols.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewCols.Name = "cboViewCols"
        Me.cboViewCols.Size = New System.Drawing.Size(100, 31)
        '
        'cboViewValues
        '
        Me.cboViewValues.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewValues.Name = "cboViewValues"
        Me.cboViewValues.Size = New System.Drawing.Size(130, 31)
        '
        'cboViewOper
        '
        Me.cboViewOper.BackColor = System.Drawing.Color.DarkGray
        Me.cboViewOper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewOper.Items.AddRange(New Object() {"=", "StartsWith", "EndsWith", "Contains", "Is Empty", ">", ">=", "<", "<=", "<>"})
        Me.cboViewOper.Name = "cboViewOper"
        Me.cboViewOper.Size = New System.Drawing.Size(75, 31)
        '
        'butAddtoExpression
        '
        Me.butAddtoExpression.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butAddtoExpression.Image = CType(resources.GetObject("butAddtoExpression.Image"), System.Drawing.Image)
        Me.butAddtoExpression.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAddtoExpression.Name = "butAddtoExpression"
        Me.butAddtoExpression.Size = New System.Drawing.Size(28, 28)
        Me.butAddtoExpression.Text = "Add to expression"
        '
        'butViewFilter
        '
        Me.butViewFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butViewFilter.Image = CType(resources.GetObject("butViewFilter.Image"), System.Drawing.Image)
        Me.butViewFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butViewFilter.Name = "butViewFilter"
        Me.butViewFilter.Size = New System.Drawing.Size(28, 28)
        Me.butViewFilter.Text = "ToolStripButton3"
        Me.butViewFilter.ToolTipText = "Filter"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AssetManagementToolStripMenuItem, Me.FlagReviewToolStripMenuItem, Me.ToolStripSeparator6, Me.HydrantCalculatorToolStripMenuItem, Me.ToolStripSeparator7, Me.GeoCodeToolStripMenuItem, Me.ToolStripSeparator8, Me.GenerateFeatureIDToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.ToolStripSeparator11, Me.ViewCurrentSQLToolStripMenuItem})
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(37, 28)
        Me.ToolStripButton1.Text = "Tools"
        '
        'AssetManagementToolStripMenuItem
        '
        Me.AssetManagementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateLifeCycleToolStripMenuItem, Me.UpdateInstallDateToolStripMenuItem, Me.UpdateConditionToolStripMenuItem, Me.UpdateCostFactorToolStripMenuItem})
        Me.AssetManagementToolStripMenuItem.Name = "AssetManagementToolStripMenuItem"
        Me.AssetManagementToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.AssetManagementToolStripMenuItem.Text = "Asset Management..."
        Me.AssetManagementToolStripMenuItem.Visible = False
        '
        'UpdateLifeCycleToolStripMenuItem
        '
        Me.UpdateLifeCycleToolStripMenuItem.Name = "UpdateLifeCycleToolStripMenuItem"
        Me.UpdateLifeCycleToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.UpdateLifeCycleToolStripMenuItem.Text = "Update Life Cycle"
        '
        'UpdateInstallDateToolStripMenuItem
        '
        Me.UpdateInstallDateToolStripMenuItem.Name = "UpdateInstallDateToolStripMenuItem"
        Me.UpdateInstallDateToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.UpdateInstallDateToolStripMenuItem.Text = "Update Install Date"
        '
        'UpdateConditionToolStripMenuItem
        '
        Me.UpdateConditionToolStripMenuItem.Name = "UpdateConditionToolStripMenuItem"
        Me.UpdateConditionToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.UpdateConditionToolStripMenuItem.Text = "Update Condition"
        '
        'UpdateCostFactorToolStripMenuItem
        '
        Me.UpdateCostFactorToolStripMenuItem.Name = "UpdateCostFactorToolStripMenuItem"
        Me.UpdateCostFactorToolStripMenuItem.Size = New System.Drawing.Size(206, 24)
        Me.UpdateCostFactorToolStripMenuItem.Text = "Update Cost Factor"
        '
        'FlagReviewToolStripMenuItem
        '
        Me.FlagReviewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlagOnToolStripMenuItem, Me.FlagOffToolStripMenuItem})
        Me.FlagReviewToolStripMenuItem.Name = "FlagReviewToolStripMenuItem"
        Me.FlagReviewToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.FlagReviewToolStripMenuItem.Text = "Flag Review..."
        '
        'FlagOnToolStripMenuItem
        '
        Me.FlagOnToolStripMenuItem.Name = "FlagOnToolStripMenuItem"
        Me.FlagOnToolStripMenuItem.Size = New System.Drawing.Size(131, 24)
        Me.FlagOnToolStripMenuItem.Text = "Flag On"
        '
        'FlagOffToolStripMenuItem
        '
        Me.FlagOffToolStripMenuItem.Name = "FlagOffToolStripMenuItem"
        Me.FlagOffToolStripMenuItem.Size = New System.Drawing.Size(131, 24)
        Me.FlagOffToolStripMenuItem.Text = "Flag Off"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(211, 6)
        '
        'HydrantCalculatorToolStripMenuItem
        '
        Me.HydrantCalculatorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateFlowGPMToolStripMenuItem, Me.UpdateFlow20PSIToolStripMenuItem, Me.UpdateFHRatingToolStripMenuItem})
        Me.HydrantCalculatorToolStripMenuItem.Name = "HydrantCalculatorToolStripMenuItem"
        Me.HydrantCalculatorToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.HydrantCalculatorToolStripMenuItem.Text = "Hydrant Calculator"
        '
        'UpdateFlowGPMToolStripMenuItem
        '
        Me.UpdateFlowGPMToolStripMenuItem.Name = "UpdateFlowGPMToolStripMenuItem"
        Me.UpdateFlowGPMToolStripMenuItem.Size = New System.Drawing.Size(198, 24)
        Me.UpdateFlowGPMToolStripMenuItem.Text = "Update FlowGPM"
        '
        'UpdateFlow20PSIToolStripMenuItem
        '
        Me.UpdateFlow20PSIToolStripMenuItem.Name = "UpdateFlow20PSIToolStripMenuItem"
        Me.UpdateFlow20PSIToolStripMenuItem.Size = New System.Drawing.Size(198, 24)
        Me.UpdateFlow20PSIToolStripMenuItem.Text = "Update Flow20PSI"
        '
        'UpdateFHRatingToolStripMenuItem
        '
        Me.UpdateFHRatingToolStripMenuItem.Name = "UpdateFHRatingToolStripMenuItem"
        Me.UpdateFHRatingToolStripMenuItem.Size = New System.Drawing.Size(198, 24)
        Me.UpdateFHRatingToolStripMenuItem.Text = "Update FH Rating"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(211, 6)
        '
        'GeoCodeToolStripMenuItem
        '
        Me.GeoCodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CalculateLatLngToolStripMenuItem, Me.CalculateLatLngByZipcodeToolStripMenuItem, Me.FindAndReplaceStreetToolStripMenuItem, Me.SplitNumberFromAddressToolStripMenuItem, Me.StreetMatchToolToolStripMenuItem, Me.RouteDescriptionToolStripMenuItem})
        Me.GeoCodeToolStripMenuItem.Name = "GeoCodeToolStripMenuItem"
        Me.GeoCodeToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.GeoCodeToolStripMenuItem.Text = "GeoCode"
        '
        'CalculateLatLngToolStripMenuItem
        '
        Me.CalculateLatLngToolStripMenuItem.Name = "CalculateLatLngToolStripMenuItem"
        Me.CalculateLatLngToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.CalculateLatLngToolStripMenuItem.Text = "Calculate Lat Lng"
        '
        'CalculateLatLngByZipcodeToolStripMenuItem
        '
        Me.CalculateLatLngByZipcodeToolStripMenuItem.Name = "CalculateLatLngByZipcodeToolStripMenuItem"
        Me.CalculateLatLngByZipcodeToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.CalculateLatLngByZipcodeToolStripMenuItem.Text = "Calculate Lat Lng by Zipcode"
        '
        'FindAndReplaceStreetToolStripMenuItem
        '
        Me.FindAndReplaceStreetToolStripMenuItem.Name = "FindAndReplaceStreetToolStripMenuItem"
        Me.FindAndReplaceStreetToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.FindAndReplaceStreetToolStripMenuItem.Text = "Find and Replace Street"
        '
        'SplitNumberFromAddressToolStripMenuItem
        '
        Me.SplitNumberFromAddressToolStripMenuItem.Name = "SplitNumberFromAddressToolStripMenuItem"
        Me.SplitNumberFromAddressToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.SplitNumberFromAddressToolStripMenuItem.Text = "Split Number from Address"
        '
        'StreetMatchToolToolStripMenuItem
        '
        Me.StreetMatchToolToolStripMenuItem.Name = "StreetMatchToolToolStripMenuItem"
        Me.StreetMatchToolToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.StreetMatchToolToolStripMenuItem.Text = "Street Match Tool"
        '
        'RouteDescriptionToolStripMenuItem
        '
        Me.RouteDescriptionToolStripMenuItem.Name = "RouteDescriptionToolStripMenuItem"
        Me.RouteDescriptionToolStripMenuItem.Size = New System.Drawing.Size(270, 24)
        Me.RouteDescriptionToolStripMenuItem.Text = "Route Description"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(211, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'GenerateFeatureIDToolStripMenuItem
        '
        Me.GenerateFeatureIDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YearPlusGSIDToolStripMenuItem})
        Me.GenerateFeatureIDToolStripMenuItem.Name = "GenerateFeatureIDToolStripMenuItem"
        Me.GenerateFeatureIDToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.GenerateFeatureIDToolStripMenuItem.Text = "Generate FeatureID"
        '
        'YearPlusGSIDToolStripMenuItem
        '
        Me.YearPlusGSIDToolStripMenuItem.Name = "YearPlusGSIDToolStripMenuItem"
        Me.YearPlusGSIDToolStripMenuItem.Size = New System.Drawing.Size(174, 24)
        Me.YearPlusGSIDToolStripMenuItem.Text = "Year plus GSID"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveDuplicatesToolStripMenuItem, Me.RemoveXYDuplicatesToolStripMenuItem, Me.ToolStripSeparator9, Me.UnDeleteRecordsToolStripMenuItem, Me.ToolStripSeparator10, Me.RemoveDeletedRecordsToolStripMenuItem, Me.RoadSearchMoelToolStripMenuItem, Me.ToolStripSeparator12, Me.RemoveBadGeometryToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.ToolsToolStripMenuItem.Text = "Tools..."
        Me.ToolsToolStripMenuItem.Visible = False
        '
        'RemoveDuplicatesToolStripMenuItem
        '
        Me.RemoveDuplicatesToolStripMenuItem.Name = "RemoveDuplicatesToolStripMenuItem"
        Me.RemoveDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.RemoveDuplicatesToolStripMenuItem.Text = "Remove Duplicates"
        '
        'RemoveXYDuplicatesToolStripMenuItem
        '
        Me.RemoveXYDuplicatesToolStripMenuItem.Name = "RemoveXYDuplicatesToolStripMenuItem"
        Me.RemoveXYDuplicatesToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.RemoveXYDuplicatesToolStripMenuItem.Text = "Remove XY Duplicates"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(243, 6)
        '
        'UnDeleteRecordsToolStripMenuItem
        '
        Me.UnDeleteRecordsToolStripMenuItem.Name = "UnDeleteRecordsToolStripMenuItem"
        Me.UnDeleteRecordsToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.UnDeleteRecordsToolStripMenuItem.Text = "UnDelete Records"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(243, 6)
        '
        'RemoveDeletedRecordsToolStripMenuItem
        '
        Me.RemoveDeletedRecordsToolStripMenuItem.Name = "RemoveDeletedRecordsToolStripMenuItem"
        Me.RemoveDeletedRecordsToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.RemoveDeletedRecordsToolStripMenuItem.Text = "Remove Deleted Records"
        '
        'RoadSearchMoelToolStripMenuItem
        '
        Me.RoadSearchMoelToolStripMenuItem.Name = "RoadSearchMoelToolStripMenuItem"
        Me.RoadSearchMoelToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.RoadSearchMoelToolStripMenuItem.Text = "Road Search Model"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(243, 6)
        '
        'RemoveBadGeometryToolStripMenuItem
        '
        Me.RemoveBadGeometryToolStripMenuItem.Name = "RemoveBadGeometryToolStripMenuItem"
        Me.RemoveBadGeometryToolStripMenuItem.Size = New System.Drawing.Size(246, 24)
        Me.RemoveBadGeometryToolStripMenuItem.Text = "Geo from Geolist"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(211, 6)
        '
        'ViewCurrentSQLToolStripMenuItem
        '
        Me.ViewCurrentSQLToolStripMenuItem.Name = "ViewCurrentSQLToolStripMenuItem"
        Me.ViewCurrentSQLToolStripMenuItem.Size = New System.Drawing.Size(214, 24)
        Me.ViewCurrentSQLToolStripMenuItem.Text = "View Current SQL"
        '
        'DataGridView4
        '
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.AllowUserToResizeRows = False
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView4.Location = New System.Drawing.Point(0, 60)
        Me.DataGridView4.MultiSelect = False
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.ReadOnly = True
        Me.DataGridView4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView4.Size = New System.Drawing.Size(150, 0)
        Me.DataGridView4.TabIndex = 6
        '
        'panLinks
        '
        Me.panLinks.Controls.Add(Me.butExportLinkCSV)
        Me.panLinks.Controls.Add(Me.butLinkReporter)
        Me.panLinks.Controls.Add(Me.butLinkMedia)
        Me.panLinks.Controls.Add(Me.cboWF)
        Me.panLinks.Controls.Add(Me.chkUseInspection)
        Me.panLinks.Dock = System.Windows.Forms.DockStyle.Top
        Me.panLinks.Location = New System.Drawing.Point(0, 0)
        Me.panLinks.Name = "panLinks"
        Me.panLinks.Size = New System.Drawing.Size(150, 60)
        Me.panLinks.TabIndex = 5
        '
        'butExportLinkCSV
        '
        Me.butExportLinkCSV.AutoSize = True
        Me.butExportLinkCSV.Image = CType(resources.GetObject("butExportLinkCSV.Image"), System.Drawing.Image)
        Me.butExportLinkCSV.Location = New System.Drawing.Point(292, 24)
        Me.butExportLinkCSV.Name = "butExportLinkCSV"
        Me.butExportLinkCSV.Size = New System.Drawing.Size(30, 30)
        Me.butExportLinkCSV.TabIndex = 4
        Me.butExportLinkCSV.UseVisualStyleBackColor = True
        '
        'butLinkReporter
        '
        Me.butLinkReporter.AutoSize = True
        Me.butLinkReporter.Image = CType(resources.GetObject("butLinkReporter.Image"), System.Drawing.Image)
        Me.butLinkReporter.Location = New System.Drawing.Point(256, 24)
        Me.butLinkReporter.Name = "butLinkReporter"
        Me.butLinkReporter.Size = New System.Drawing.Size(30, 30)
        Me.butLinkReporter.TabIndex = 3
        Me.butLinkReporter.UseVisualStyleBackColor = True
        '
        'butLinkMedia
        '
        Me.butLinkMedia.AutoSize = True
        Me.butLinkMedia.Image = CType(resources.GetObject("butLinkMedia.Image"), System.Drawing.Image)
        Me.butLinkMedia.Location = New System.Drawing.Point(220, 24)
        Me.butLinkMedia.Name = "butLinkMedia"
        Me.butLinkMedia.Size = New System.Drawing.Size(30, 30)
        Me.butLinkMedia.TabIndex = 2
        Me.butLinkMedia.UseVisualStyleBackColor = True
        '
        'cboWF
        '
        Me.cboWF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWF.FormattingEnabled = True
        Me.cboWF.Location = New System.Drawing.Point(13, 29)
        Me.cboWF.Name = "cboWF"
        Me.cboWF.Size = New System.Drawing.Size(201, 28)
        Me.cboWF.TabIndex = 0
        '
        'chkUseInspection
        '
        Me.chkUseInspection.AutoSize = True
        Me.chkUseInspection.Location = New System.Drawing.Point(13, 10)
        Me.chkUseInspection.Name = "chkUseInspection"
        Me.chkUseInspection.Size = New System.Drawing.Size(138, 24)
        Me.chkUseInspection.TabIndex = 1
        Me.chkUseInspection.Text = "Inspection Table"
        Me.chkUseInspection.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.SplitContainer5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1019, 462)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Field Update Tool"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.TreeView2)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox2)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer6)
        Me.SplitContainer5.Size = New System.Drawing.Size(1019, 462)
        Me.SplitContainer5.SplitterDistance = 312
        Me.SplitContainer5.TabIndex = 0
        '
        'TreeView2
        '
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.FullRowSelect = True
        Me.TreeView2.ImageIndex = 0
        Me.TreeView2.ImageList = Me.ImageList1
        Me.TreeView2.Location = New System.Drawing.Point(0, 0)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.SelectedImageKey = "check2.png"
        Me.TreeView2.Size = New System.Drawing.Size(312, 317)
        Me.TreeView2.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.DarkGray
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label13.Location = New System.Drawing.Point(0, 317)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(312, 18)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Where"
        '
        'TextBox2
        '
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(0, 335)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(312, 127)
        Me.TextBox2.TabIndex = 8
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer6.Panel1.Controls.Add(Me.txtValue)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label18)
        Me.SplitContainer6.Panel1.Controls.Add(Me.cboOption)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer6.Panel1.Controls.Add(Me.cboReference)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer6.Panel1.Controls.Add(Me.txtColumn)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer6.Panel1.Controls.Add(Me.txtTable)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Button6)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Button5)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.DataGridView2)
        Me.SplitContainer6.Size = New System.Drawing.Size(703, 462)
        Me.SplitContainer6.SplitterDistance = 195
        Me.SplitContainer6.TabIndex = 1
        '
        'txtValue
        '
        Me.txtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.Location = New System.Drawing.Point(75, 130)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(620, 27)
        Me.txtValue.TabIndex = 21
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(5, 133)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 20)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "New Value:"
        '
        'cboOption
        '
        Me.cboOption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOption.FormattingEnabled = True
        Me.cboOption.Items.AddRange(New Object() {"Replace Current Value", "Find and Replace (FindString|ReplaceString)", "Make Upper Case", "Make Lower Case"})
        Me.cboOption.Location = New System.Drawing.Point(75, 101)
        Me.cboOption.Name = "cboOption"
        Me.cboOption.Size = New System.Drawing.Size(620, 28)
        Me.cboOption.TabIndex = 19
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 20)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Option:"
        '
        'cboReference
        '
        Me.cboReference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReference.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReference.FormattingEnabled = True
        Me.cboReference.Location = New System.Drawing.Point(75, 72)
        Me.cboReference.Name = "cboReference"
        Me.cboReference.Size = New System.Drawing.Size(620, 28)
        Me.cboReference.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 75)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 20)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Reference:"
        '
        'txtColumn
        '
        Me.txtColumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtColumn.Location = New System.Drawing.Point(75, 38)
        Me.txtColumn.Name = "txtColumn"
        Me.txtColumn.ReadOnly = True
        Me.txtColumn.Size = New System.Drawing.Size(620, 27)
        Me.txtColumn.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(5, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 20)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Column:"
        '
        'txtTable
        '
        Me.txtTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTable.Location = New System.Drawing.Point(75, 9)
        Me.txtTable.Name = "txtTable"
        Me.txtTable.ReadOnly = True
        Me.txtTable.Size = New System.Drawing.Size(620, 27)
        Me.txtTable.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(5, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 20)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Table:"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(192, 154)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(111, 32)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "Update"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(75, 154)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 32)
        Me.Button5.TabIndex = 10
        Me.Button5.Text = "Preview"
        Me.Button5.UseVisualStyleBackColor = True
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
        Me.DataGridView2.Size = New System.Drawing.Size(703, 263)
        Me.DataGridView2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SplitContainer7)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1019, 462)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Query Tool"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.SplitContainer8)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Panel4)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.DataGridView3)
        Me.SplitContainer7.Size = New System.Drawing.Size(1019, 462)
        Me.SplitContainer7.SplitterDistance = 232
        Me.SplitContainer7.TabIndex = 0
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.TabControl2)
        Me.SplitContainer8.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.TreeView3)
        Me.SplitContainer8.Size = New System.Drawing.Size(1019, 183)
        Me.SplitContainer8.SplitterDistance = 573
        Me.SplitContainer8.TabIndex = 14
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 31)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(573, 152)
        Me.TabControl2.TabIndex = 14
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtSQL)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(565, 119)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Query 1"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'txtSQL
        '
        Me.txtSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSQL.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQL.Location = New System.Drawing.Point(3, 3)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Size = New System.Drawing.Size(559, 113)
        Me.txtSQL.TabIndex = 13
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(565, 123)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Query 2"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(565, 123)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Query 3"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(565, 123)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Query 4"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(565, 123)
        Me.TabPage9.TabIndex = 4
        Me.TabPage9.Text = "Query 5"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'ToolStrip3
        '
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboUserSQL, Me.butOpenUserSQL, Me.butSaveUserReport})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(573, 31)
        Me.ToolStrip3.TabIndex = 15
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'cboUserSQL
        '
        Me.cboUserSQL.BackColor = System.Drawing.Color.Wheat
        Me.cboUserSQL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserSQL.Name = "cboUserSQL"
        Me.cboUserSQL.Size = New System.Drawing.Size(200, 31)
        '
        'butOpenUserSQL
        '
        Me.butOpenUserSQL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butOpenUserSQL.Image = CType(resources.GetObject("butOpenUserSQL.Image"), System.Drawing.Image)
        Me.butOpenUserSQL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butOpenUserSQL.Name = "butOpenUserSQL"
        Me.butOpenUserSQL.Size = New System.Drawing.Size(28, 28)
        Me.butOpenUserSQL.Text = "Open User Report"
        '
        'butSaveUserReport
        '
        Me.butSaveUserReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSaveUserReport.Image = CType(resources.GetObject("butSaveUserReport.Image"), System.Drawing.Image)
        Me.butSaveUserReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSaveUserReport.Name = "butSaveUserReport"
        Me.butSaveUserReport.Size = New System.Drawing.Size(28, 28)
        Me.butSaveUserReport.Text = "Save User Report"
        '
        'TreeView3
        '
        Me.TreeView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView3.FullRowSelect = True
        Me.TreeView3.ImageIndex = 0
        Me.TreeView3.ImageList = Me.ImageList1
        Me.TreeView3.Location = New System.Drawing.Point(0, 0)
        Me.TreeView3.Name = "TreeView3"
        Me.TreeView3.SelectedImageKey = "check2.png"
        Me.TreeView3.Size = New System.Drawing.Size(442, 183)
        Me.TreeView3.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.txtSQLMsg)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 183)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1019, 49)
        Me.Panel4.TabIndex = 12
        '
        'txtSQLMsg
        '
        Me.txtSQLMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLMsg.Location = New System.Drawing.Point(125, 14)
        Me.txtSQLMsg.Name = "txtSQLMsg"
        Me.txtSQLMsg.ReadOnly = True
        Me.txtSQLMsg.Size = New System.Drawing.Size(875, 27)
        Me.txtSQLMsg.TabIndex = 12
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(8, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 32)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Execute"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView3.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView3.Size = New System.Drawing.Size(1019, 226)
        Me.DataGridView3.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkBuildExpression)
        Me.Panel3.Controls.Add(Me.chkRelatedView)
        Me.Panel3.Controls.Add(Me.chkAllColumns)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.DTTo)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.DTFrom)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 28)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1027, 35)
        Me.Panel3.TabIndex = 3
        '
        'chkBuildExpression
        '
        Me.chkBuildExpression.AutoSize = True
        Me.chkBuildExpression.Location = New System.Drawing.Point(691, 7)
        Me.chkBuildExpression.Name = "chkBuildExpression"
        Me.chkBuildExpression.Size = New System.Drawing.Size(139, 24)
        Me.chkBuildExpression.TabIndex = 6
        Me.chkBuildExpression.Text = "Build Expression"
        Me.chkBuildExpression.UseVisualStyleBackColor = True
        '
        'chkRelatedView
        '
        Me.chkRelatedView.AutoSize = True
        Me.chkRelatedView.Location = New System.Drawing.Point(608, 7)
        Me.chkRelatedView.Name = "chkRelatedView"
        Me.chkRelatedView.Size = New System.Drawing.Size(97, 24)
        Me.chkRelatedView.TabIndex = 5
        Me.chkRelatedView.Text = "Split View"
        Me.chkRelatedView.UseVisualStyleBackColor = True
        '
        'chkAllColumns
        '
        Me.chkAllColumns.AutoSize = True
        Me.chkAllColumns.Location = New System.Drawing.Point(511, 7)
        Me.chkAllColumns.Name = "chkAllColumns"
        Me.chkAllColumns.Size = New System.Drawing.Size(110, 24)
        Me.chkAllColumns.TabIndex = 4
        Me.chkAllColumns.Text = "All Columns"
        Me.chkAllColumns.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(267, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 20)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "To:"
        '
        'DTTo
        '
        Me.DTTo.Location = New System.Drawing.Point(297, 3)
        Me.DTTo.Name = "DTTo"
        Me.DTTo.Size = New System.Drawing.Size(208, 27)
        Me.DTTo.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 20)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "From:"
        '
        'DTFrom
        '
        Me.DTFrom.Location = New System.Drawing.Point(53, 3)
        Me.DTFrom.Name = "DTFrom"
        Me.DTFrom.Size = New System.Drawing.Size(208, 27)
        Me.DTFrom.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RefreshAllToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem1, Me.ReporterToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1027, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'RefreshAllToolStripMenuItem
        '
        Me.RefreshAllToolStripMenuItem.Image = CType(resources.GetObject("RefreshAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RefreshAllToolStripMenuItem.Name = "RefreshAllToolStripMenuItem"
        Me.RefreshAllToolStripMenuItem.Size = New System.Drawing.Size(108, 24)
        Me.RefreshAllToolStripMenuItem.Text = "Refresh All"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectedRowsToolStripMenuItem, Me.GridImageToolStripMenuItem})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(51, 24)
        Me.PrintToolStripMenuItem.Text = "Print"
        '
        'SelectedRowsToolStripMenuItem
        '
        Me.SelectedRowsToolStripMenuItem.Name = "SelectedRowsToolStripMenuItem"
        Me.SelectedRowsToolStripMenuItem.Size = New System.Drawing.Size(174, 24)
        Me.SelectedRowsToolStripMenuItem.Text = "Selected Rows"
        '
        'GridImageToolStripMenuItem
        '
        Me.GridImageToolStripMenuItem.Name = "GridImageToolStripMenuItem"
        Me.GridImageToolStripMenuItem.Size = New System.Drawing.Size(174, 24)
        Me.GridImageToolStripMenuItem.Text = "Grid Image"
        Me.GridImageToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToGsGoToolStripMenuItem, Me.FromGsGoToolStripMenuItem1})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(56, 24)
        Me.ToolStripMenuItem1.Text = "Tools"
        '
        'ToGsGoToolStripMenuItem
        '
        Me.ToGsGoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivityMonitoringToolStripMenuItem, Me.ViewsAndReportsToolStripMenuItem})
        Me.ToGsGoToolStripMenuItem.Name = "ToGsGoToolStripMenuItem"
        Me.ToGsGoToolStripMenuItem.Size = New System.Drawing.Size(160, 24)
        Me.ToGsGoToolStripMenuItem.Text = "To GsGo..."
        '
        'ActivityMonitoringToolStripMenuItem
        '
        Me.ActivityMonitoringToolStripMenuItem.Name = "ActivityMonitoringToolStripMenuItem"
        Me.ActivityMonitoringToolStripMenuItem.Size = New System.Drawing.Size(205, 24)
        Me.ActivityMonitoringToolStripMenuItem.Text = "Activity Monitoring"
        '
        'ViewsAndReportsToolStripMenuItem
        '
        Me.ViewsAndReportsToolStripMenuItem.Name = "ViewsAndReportsToolStripMenuItem"
        Me.ViewsAndReportsToolStripMenuItem.Size = New System.Drawing.Size(205, 24)
        Me.ViewsAndReportsToolStripMenuItem.Text = "Views and Reports"
        '
        'FromGsGoToolStripMenuItem1
        '
        Me.FromGsGoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewsAndReportsToolStripMenuItem1, Me.ActivityMonitoringToolStripMenuItem1})
        Me.FromGsGoToolStripMenuItem1.Name = "FromGsGoToolStripMenuItem1"
        Me.FromGsGoToolStripMenuItem1.Size = New System.Drawing.Size(160, 24)
        Me.FromGsGoToolStripMenuItem1.Text = "From GsGo..."
        '
        'ViewsAndReportsToolStripMenuItem1
        '
        Me.ViewsAndReportsToolStripMenuItem1.Name = "ViewsAndReportsToolStripMenuItem1"
        Me.ViewsAndReportsToolStripMenuItem1.Size = New System.Drawing.Size(205, 24)
        Me.ViewsAndReportsToolStripMenuItem1.Text = "Views and Reports"
        '
        'ActivityMonitoringToolStripMenuItem1
        '
        Me.ActivityMonitoringToolStripMenuItem1.Name = "ActivityMonitoringToolStripMenuItem1"
        Me.ActivityMonitoringToolStripMenuItem1.Size = New System.Drawing.Size(205, 24)
        Me.ActivityMonitoringToolStripMenuItem1.Text = "Activity Monitoring"
        '
        'ReporterToolStripMenuItem
        '
        Me.ReporterToolStripMenuItem.Image = CType(resources.GetObject("ReporterToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReporterToolStripMenuItem.Name = "ReporterToolStripMenuItem"
        Me.ReporterToolStripMenuItem.Size = New System.Drawing.Size(95, 24)
        Me.ReporterToolStripMenuItem.Text = "Reporter"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddReportMenuItem1, Me.EditReportMenuItem1, Me.DeleteReportMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 76)
        '
        'AddReportMenuItem1
        '
        Me.AddReportMenuItem1.Name = "AddReportMenuItem1"
        Me.AddReportMenuItem1.Size = New System.Drawing.Size(171, 24)
        Me.AddReportMenuItem1.Text = "Add Report"
        '
        'EditReportMenuItem1
        '
        Me.EditReportMenuItem1.Name = "EditReportMenuItem1"
        Me.EditReportMenuItem1.Size = New System.Drawing.Size(171, 24)
        Me.EditReportMenuItem1.Text = "Edit Report"
        '
        'DeleteReportMenuItem1
        '
        Me.DeleteReportMenuItem1.Name = "DeleteReportMenuItem1"
        Me.DeleteReportMenuItem1.Size = New System.Drawing.Size(171, 24)
        Me.DeleteReportMenuItem1.Text = "Delete Report"
        '
        'frmDashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1027, 558)
        Me.Controls.Add(Me.Panel1)
        Me.Enabled = False
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmDashboard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL Dashboard"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.panHeader1.ResumeLayout(False)
        Me.panHeader1.PerformLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panHeader2.ResumeLayout(False)
        Me.panHeader2.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.DGV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panHeader3.ResumeLayout(False)
        Me.panHeader3.PerformLayout()
        CType(Me.DGV4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panHeader4.ResumeLayout(False)
        Me.panHeader4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        Me.SplitContainer9.Panel2.PerformLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ToolStripRelates2.ResumeLayout(False)
        Me.ToolStripRelates2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel1.PerformLayout()
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLinks.ResumeLayout(False)
        Me.panLinks.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
