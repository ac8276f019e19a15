Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Button1 = New System.Windows.Forms.Button()
        Panel1 = New System.Windows.Forms.Panel()
        TabControl1 = New System.Windows.Forms.TabControl()
        TabPage1 = New System.Windows.Forms.TabPage()
        SplitContainer1 = New System.Windows.Forms.SplitContainer()
        TabControl3 = New System.Windows.Forms.TabControl()
        TabPage4 = New System.Windows.Forms.TabPage()
        SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Button17 = New System.Windows.Forms.Button()
        Button15 = New System.Windows.Forms.Button()
        ListView1 = New System.Windows.Forms.ListView()
        ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader76 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader79 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ImageList1 = New System.Windows.Forms.ImageList(components)
        DataGridView4 = New System.Windows.Forms.DataGridView()
        StatusStrip2 = New System.Windows.Forms.StatusStrip()
        labelSelectedTable = New System.Windows.Forms.ToolStripStatusLabel()
        ToolStrip1 = New System.Windows.Forms.ToolStrip()
        butSplitGIS = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        RefreshTableList = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        butGISBacpac = New System.Windows.Forms.ToolStripButton()
        cboConnection = New System.Windows.Forms.ToolStripComboBox()
        ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        mnuTools = New System.Windows.Forms.ToolStripDropDownButton()
        EnableSelectedTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CreateTableFromGseXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CheckMUIDGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator()
        DeleteCheckedTablesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        ClearCheckedTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CreateBACPACToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        butPublishLayers = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        butPublishSync = New System.Windows.Forms.ToolStripButton()
        butExportSQLiteShp = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        labelPublishing = New System.Windows.Forms.ToolStripLabel()
        butGsBuild = New System.Windows.Forms.ToolStripButton()
        butBackupSQLITE = New System.Windows.Forms.ToolStripButton()
        butCIS2GIS = New System.Windows.Forms.ToolStripButton()
        TabPage16 = New System.Windows.Forms.TabPage()
        SplitContainer7 = New System.Windows.Forms.SplitContainer()
        ListView2 = New System.Windows.Forms.ListView()
        ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader80 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        DataGridView2 = New System.Windows.Forms.DataGridView()
        Panel15 = New System.Windows.Forms.Panel()
        linkLabelMarkDeleted = New System.Windows.Forms.LinkLabel()
        ToolStrip2 = New System.Windows.Forms.ToolStrip()
        butSplitWF = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        butRefreshWF = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        ManageFieldDashboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator37 = New System.Windows.Forms.ToolStripSeparator()
        ImportToGISDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SyncToGISDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        CreateBACPACToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        UndeleteAllRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator42 = New System.Windows.Forms.ToolStripSeparator()
        CreateWFSummaryViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator46 = New System.Windows.Forms.ToolStripSeparator()
        ClearCloudCacheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator51 = New System.Windows.Forms.ToolStripSeparator()
        UpdateQgeomFromXYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        UpdateXYFromQgeomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        butCreateBacpac = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        butWorkflowWizard = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        butWFExport = New System.Windows.Forms.ToolStripButton()
        butImportWF = New System.Windows.Forms.ToolStripButton()
        butSyncWF = New System.Windows.Forms.ToolStripButton()
        butExportGPKG = New System.Windows.Forms.ToolStripButton()
        butWFExportXML = New System.Windows.Forms.ToolStripButton()
        butWFPublishGPKG = New System.Windows.Forms.ToolStripButton()
        labelRunning = New System.Windows.Forms.ToolStripLabel()
        pbar_wf = New System.Windows.Forms.ToolStripProgressBar()
        TabPage27 = New System.Windows.Forms.TabPage()
        SplitContainer11 = New System.Windows.Forms.SplitContainer()
        ListView6 = New System.Windows.Forms.ListView()
        ColumnHeader56 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader57 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader58 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader59 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader60 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader61 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader62 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader63 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader64 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader65 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        DataGridView7 = New System.Windows.Forms.DataGridView()
        ToolStrip9 = New System.Windows.Forms.ToolStrip()
        butSplitSS = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        butRefreshSS = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        cboSSType = New System.Windows.Forms.ToolStripComboBox()
        ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator()
        butImportSS = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator()
        butExportShpSS = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        butSSExportJson = New System.Windows.Forms.ToolStripButton()
        labelRunningSS = New System.Windows.Forms.ToolStripLabel()
        pbar_ss = New System.Windows.Forms.ToolStripProgressBar()
        butSaveTags = New System.Windows.Forms.ToolStripButton()
        TabPage17 = New System.Windows.Forms.TabPage()
        Button13 = New System.Windows.Forms.Button()
        Button12 = New System.Windows.Forms.Button()
        Button11 = New System.Windows.Forms.Button()
        Button10 = New System.Windows.Forms.Button()
        Button9 = New System.Windows.Forms.Button()
        Button8 = New System.Windows.Forms.Button()
        ListView3 = New System.Windows.Forms.ListView()
        ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader26 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader27 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader28 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader29 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader30 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader77 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader78 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ToolStrip4 = New System.Windows.Forms.ToolStrip()
        butRefreshLayers = New System.Windows.Forms.ToolStripButton()
        ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        BuildSpatialIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        DeleteCheckedTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CreateSummaryViewOfCheckedTablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        butExportPublishedXML = New System.Windows.Forms.ToolStripButton()
        butPublishGPKG = New System.Windows.Forms.ToolStripButton()
        butGISExpShp = New System.Windows.Forms.ToolStripButton()
        labelGIS1Running = New System.Windows.Forms.ToolStripLabel()
        pbar_gis1 = New System.Windows.Forms.ToolStripProgressBar()
        TabPage18 = New System.Windows.Forms.TabPage()
        SplitContainer9 = New System.Windows.Forms.SplitContainer()
        ListView4 = New System.Windows.Forms.ListView()
        ColumnHeader31 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader32 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader33 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader34 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader35 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader36 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader37 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader38 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader39 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader40 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        DataGridView5 = New System.Windows.Forms.DataGridView()
        ToolStrip5 = New System.Windows.Forms.ToolStrip()
        butSplitXML = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        butRefreshXML = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        butDeleteXML = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        butSendtoProject = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        butPublishXML = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        butPublishSyncXML = New System.Windows.Forms.ToolStripButton()
        labelPublishingXML = New System.Windows.Forms.ToolStripLabel()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Panel3 = New System.Windows.Forms.Panel()
        txtFolder = New System.Windows.Forms.TextBox()
        Label3 = New System.Windows.Forms.Label()
        LinkLabel1 = New System.Windows.Forms.LinkLabel()
        TabPage22 = New System.Windows.Forms.TabPage()
        SplitContainer10 = New System.Windows.Forms.SplitContainer()
        ListView5 = New System.Windows.Forms.ListView()
        ColumnHeader43 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader44 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader45 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader46 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader47 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader48 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader49 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader50 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader51 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader52 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        DataGridView6 = New System.Windows.Forms.DataGridView()
        ToolStrip8 = New System.Windows.Forms.ToolStrip()
        butSplitXMLProject = New System.Windows.Forms.ToolStripButton()
        butRefreshXMLProject = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        butToMobileDesktop = New System.Windows.Forms.ToolStripButton()
        butPublishXML2 = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator50 = New System.Windows.Forms.ToolStripSeparator()
        labelPublishingXML2 = New System.Windows.Forms.ToolStripLabel()
        Panel6 = New System.Windows.Forms.Panel()
        txtFolderProject = New System.Windows.Forms.TextBox()
        Label1 = New System.Windows.Forms.Label()
        LinkLabel2 = New System.Windows.Forms.LinkLabel()
        TabPage5 = New System.Windows.Forms.TabPage()
        Button4 = New System.Windows.Forms.Button()
        Button3 = New System.Windows.Forms.Button()
        TreeView1 = New System.Windows.Forms.TreeView()
        TabPage19 = New System.Windows.Forms.TabPage()
        SplitContainer3 = New System.Windows.Forms.SplitContainer()
        SplitContainer4 = New System.Windows.Forms.SplitContainer()
        TreeView2 = New System.Windows.Forms.TreeView()
        linkClearCache = New System.Windows.Forms.LinkLabel()
        Label35 = New System.Windows.Forms.Label()
        txtProjectFilter = New System.Windows.Forms.TextBox()
        lsvDashboard = New System.Windows.Forms.ListView()
        ColumnHeader41 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader42 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Panel14 = New System.Windows.Forms.Panel()
        txtsql5 = New System.Windows.Forms.TextBox()
        butCopy = New System.Windows.Forms.Button()
        ToolStrip7 = New System.Windows.Forms.ToolStrip()
        cboSource = New System.Windows.Forms.ToolStripComboBox()
        ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        butRefreshDashboardTree = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator47 = New System.Windows.Forms.ToolStripSeparator()
        SplitContainer5 = New System.Windows.Forms.SplitContainer()
        DataGridView1 = New System.Windows.Forms.DataGridView()
        TabControl8 = New System.Windows.Forms.TabControl()
        TabPage43 = New System.Windows.Forms.TabPage()
        SplitContainer6 = New System.Windows.Forms.SplitContainer()
        lsvImage = New System.Windows.Forms.ListView()
        ColumnHeader53 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader54 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader55 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader71 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        PictureBox1 = New System.Windows.Forms.PictureBox()
        panDashMedia = New System.Windows.Forms.Panel()
        butDashMediaRefresh = New System.Windows.Forms.Button()
        radDalneRex = New System.Windows.Forms.RadioButton()
        radGoPlus = New System.Windows.Forms.RadioButton()
        linkDashOpenMedia = New System.Windows.Forms.LinkLabel()
        butDashSyncLocal = New System.Windows.Forms.Button()
        butDashSyncCloud = New System.Windows.Forms.Button()
        TabPage44 = New System.Windows.Forms.TabPage()
        DataGridView12 = New System.Windows.Forms.DataGridView()
        lsvMediaVersion = New System.Windows.Forms.ListView()
        ColumnHeader72 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader73 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader74 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader75 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        panDashLinkTable = New System.Windows.Forms.Panel()
        ToolStrip6 = New System.Windows.Forms.ToolStrip()
        butWFAddTool = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator49 = New System.Windows.Forms.ToolStripSeparator()
        butSplitView = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        butPrintSelected = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator39 = New System.Windows.Forms.ToolStripSeparator()
        butViewExport = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        butDashExportShp = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator38 = New System.Windows.Forms.ToolStripSeparator()
        butViewClearFilter = New System.Windows.Forms.ToolStripButton()
        ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        cboViewCols = New System.Windows.Forms.ToolStripComboBox()
        cboViewValues = New System.Windows.Forms.ToolStripComboBox()
        cboViewOper = New System.Windows.Forms.ToolStripComboBox()
        butAddtoExpression = New System.Windows.Forms.ToolStripButton()
        ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        AddressDupsToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        FilterbyMapBoundary = New System.Windows.Forms.ToolStripMenuItem()
        SendToMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ClearMapFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator45 = New System.Windows.Forms.ToolStripSeparator()
        butHydrantCalcs = New System.Windows.Forms.ToolStripMenuItem()
        FlowGPMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Flow20PSIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        RatingColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LeakCalcsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LeakRatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        LeakRateSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        butViewFilter = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        butReporter = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        TabPage2 = New System.Windows.Forms.TabPage()
        Panel2 = New System.Windows.Forms.Panel()
        TabControl2 = New System.Windows.Forms.TabControl()
        TabPage3 = New System.Windows.Forms.TabPage()
        panAppend = New System.Windows.Forms.Panel()
        TabPage24 = New System.Windows.Forms.TabPage()
        panPFO = New System.Windows.Forms.Panel()
        TabPage11 = New System.Windows.Forms.TabPage()
        panExport = New System.Windows.Forms.Panel()
        TabPage21 = New System.Windows.Forms.TabPage()
        panDeploy = New System.Windows.Forms.Panel()
        TabPage25 = New System.Windows.Forms.TabPage()
        Panel7 = New System.Windows.Forms.Panel()
        TabControl6 = New System.Windows.Forms.TabControl()
        TabPage29 = New System.Windows.Forms.TabPage()
        chkFixImageOrientation = New System.Windows.Forms.CheckBox()
        butStartMediaSync = New System.Windows.Forms.Button()
        cboMediaAutoSync = New System.Windows.Forms.ComboBox()
        Label16 = New System.Windows.Forms.Label()
        cboMediaManageLabel = New System.Windows.Forms.ComboBox()
        Label15 = New System.Windows.Forms.Label()
        cboMediaManageLayer = New System.Windows.Forms.ComboBox()
        Label14 = New System.Windows.Forms.Label()
        cboMediaManage = New System.Windows.Forms.ComboBox()
        Label13 = New System.Windows.Forms.Label()
        txtMediaPath = New System.Windows.Forms.TextBox()
        Label2 = New System.Windows.Forms.Label()
        txtSyncRunning = New System.Windows.Forms.TextBox()
        TabPage30 = New System.Windows.Forms.TabPage()
        SplitContainer12 = New System.Windows.Forms.SplitContainer()
        DataGridView8 = New System.Windows.Forms.DataGridView()
        StatusStrip3 = New System.Windows.Forms.StatusStrip()
        statusLocalCnt = New System.Windows.Forms.ToolStripStatusLabel()
        statusCloudCnt = New System.Windows.Forms.ToolStripStatusLabel()
        statusCloudSize = New System.Windows.Forms.ToolStripStatusLabel()
        SplitContainer13 = New System.Windows.Forms.SplitContainer()
        lsvImage2 = New System.Windows.Forms.ListView()
        ColumnHeader66 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader67 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader68 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ToolStrip11 = New System.Windows.Forms.ToolStrip()
        butOpenMediaFolder = New System.Windows.Forms.ToolStripButton()
        picImage2 = New System.Windows.Forms.PictureBox()
        ToolStrip10 = New System.Windows.Forms.ToolStrip()
        butSplitMediaManage = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        butRefreshMediaReport = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        SyncCloudToLocalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        SyncLocalToCloudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        MergeLocalAndCloudToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator()
        DeleteCloudMediaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator40 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripcboMedia = New System.Windows.Forms.ToolStripComboBox()
        TabPage37 = New System.Windows.Forms.TabPage()
        Label46 = New System.Windows.Forms.Label()
        cboNEZone = New System.Windows.Forms.ComboBox()
        butUpdateNE = New System.Windows.Forms.Button()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        Label34 = New System.Windows.Forms.Label()
        txtGeoidResults = New System.Windows.Forms.TextBox()
        butGeoidCalc = New System.Windows.Forms.Button()
        txtGeoidLng = New System.Windows.Forms.TextBox()
        Label33 = New System.Windows.Forms.Label()
        txtGeoidLat = New System.Windows.Forms.TextBox()
        Label32 = New System.Windows.Forms.Label()
        butGeoidUpdate = New System.Windows.Forms.Button()
        Label30 = New System.Windows.Forms.Label()
        cboGeoidManageLayer = New System.Windows.Forms.ComboBox()
        Label31 = New System.Windows.Forms.Label()
        cboGeoidManage = New System.Windows.Forms.ComboBox()
        TabPage39 = New System.Windows.Forms.TabPage()
        panGridBuilder = New System.Windows.Forms.Panel()
        TabPage38 = New System.Windows.Forms.TabPage()
        panProfile = New System.Windows.Forms.Panel()
        TabPage36 = New System.Windows.Forms.TabPage()
        checkedFieldsList = New System.Windows.Forms.CheckedListBox()
        Label29 = New System.Windows.Forms.Label()
        butMakeLineCSV = New System.Windows.Forms.Button()
        cboGravityNodeName = New System.Windows.Forms.ComboBox()
        Label28 = New System.Windows.Forms.Label()
        cboGravityDwnRef = New System.Windows.Forms.ComboBox()
        Label27 = New System.Windows.Forms.Label()
        cboGravityReferenc = New System.Windows.Forms.ComboBox()
        Label26 = New System.Windows.Forms.Label()
        cboGravityNode = New System.Windows.Forms.ComboBox()
        Label25 = New System.Windows.Forms.Label()
        TabPage31 = New System.Windows.Forms.TabPage()
        TabControl7 = New System.Windows.Forms.TabControl()
        TabPage32 = New System.Windows.Forms.TabPage()
        txtNetTolerance = New System.Windows.Forms.TextBox()
        Label24 = New System.Windows.Forms.Label()
        Label23 = New System.Windows.Forms.Label()
        txtNodeWhere = New System.Windows.Forms.TextBox()
        Label22 = New System.Windows.Forms.Label()
        txtPolylineWhere = New System.Windows.Forms.TextBox()
        Label21 = New System.Windows.Forms.Label()
        txtNetBuildLog = New System.Windows.Forms.TextBox()
        butBuildNetwork = New System.Windows.Forms.Button()
        Label20 = New System.Windows.Forms.Label()
        cboNetworkFilter = New System.Windows.Forms.ComboBox()
        cboSourceNode = New System.Windows.Forms.ComboBox()
        Label19 = New System.Windows.Forms.Label()
        cboSourcePolyline = New System.Windows.Forms.ComboBox()
        Label18 = New System.Windows.Forms.Label()
        cboTargetNetwork = New System.Windows.Forms.ComboBox()
        Label17 = New System.Windows.Forms.Label()
        TabPage33 = New System.Windows.Forms.TabPage()
        DataGridView9 = New System.Windows.Forms.DataGridView()
        Panel9 = New System.Windows.Forms.Panel()
        butNetTest = New System.Windows.Forms.Button()
        butRefreshNetworkPreview = New System.Windows.Forms.Button()
        RadioButton2 = New System.Windows.Forms.RadioButton()
        RadioButton1 = New System.Windows.Forms.RadioButton()
        TabPage35 = New System.Windows.Forms.TabPage()
        panNetMap = New System.Windows.Forms.Panel()
        TabPage34 = New System.Windows.Forms.TabPage()
        SplitContainer14 = New System.Windows.Forms.SplitContainer()
        SplitContainer15 = New System.Windows.Forms.SplitContainer()
        DataGridView10 = New System.Windows.Forms.DataGridView()
        DataGridView11 = New System.Windows.Forms.DataGridView()
        Panel11 = New System.Windows.Forms.Panel()
        butNetRefreshZones = New System.Windows.Forms.Button()
        chkUseFilterZone = New System.Windows.Forms.CheckBox()
        SplitContainer16 = New System.Windows.Forms.SplitContainer()
        txtTraceLog = New System.Windows.Forms.TextBox()
        ListView7 = New System.Windows.Forms.ListView()
        ColumnHeader69 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        ColumnHeader70 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Panel12 = New System.Windows.Forms.Panel()
        butNetValves = New System.Windows.Forms.Button()
        Panel10 = New System.Windows.Forms.Panel()
        butDistanceMap = New System.Windows.Forms.Button()
        butNetwork = New System.Windows.Forms.Button()
        butNetStartFID = New System.Windows.Forms.Button()
        butNetClear = New System.Windows.Forms.Button()
        butNetIsolate = New System.Windows.Forms.Button()
        butNetTrace = New System.Windows.Forms.Button()
        butNetPaste = New System.Windows.Forms.Button()
        TabPage20 = New System.Windows.Forms.TabPage()
        SplitContainer2 = New System.Windows.Forms.SplitContainer()
        TabControl4 = New System.Windows.Forms.TabControl()
        TabPage6 = New System.Windows.Forms.TabPage()
        txtSQL = New System.Windows.Forms.TextBox()
        TabPage7 = New System.Windows.Forms.TabPage()
        TabPage8 = New System.Windows.Forms.TabPage()
        TabPage9 = New System.Windows.Forms.TabPage()
        TabPage10 = New System.Windows.Forms.TabPage()
        Panel4 = New System.Windows.Forms.Panel()
        txtSQLMsg = New System.Windows.Forms.TextBox()
        Button2 = New System.Windows.Forms.Button()
        DataGridView3 = New System.Windows.Forms.DataGridView()
        TabPage23 = New System.Windows.Forms.TabPage()
        panDRun = New System.Windows.Forms.Panel()
        TabPage12 = New System.Windows.Forms.TabPage()
        TabControl5 = New System.Windows.Forms.TabControl()
        TabPage13 = New System.Windows.Forms.TabPage()
        panAddTool = New System.Windows.Forms.Panel()
        TabPage14 = New System.Windows.Forms.TabPage()
        panRoadTool = New System.Windows.Forms.Panel()
        TabPage15 = New System.Windows.Forms.TabPage()
        butRunBuilder = New System.Windows.Forms.Button()
        Label11 = New System.Windows.Forms.Label()
        txtBuilderProject = New System.Windows.Forms.TextBox()
        ListBox1 = New System.Windows.Forms.ListBox()
        butPasteIDs = New System.Windows.Forms.Button()
        TabPage28 = New System.Windows.Forms.TabPage()
        panAnalyzer = New System.Windows.Forms.Panel()
        butAnalyzer = New System.Windows.Forms.Button()
        TabPage26 = New System.Windows.Forms.TabPage()
        Panel8 = New System.Windows.Forms.Panel()
        Button14 = New System.Windows.Forms.Button()
        Panel13 = New System.Windows.Forms.Panel()
        Button7 = New System.Windows.Forms.Button()
        chkNoLocalSQL = New System.Windows.Forms.CheckBox()
        butSaveAltPwd = New System.Windows.Forms.Button()
        Label10 = New System.Windows.Forms.Label()
        txtAltPwd = New System.Windows.Forms.TextBox()
        butComManagementConsole = New System.Windows.Forms.Button()
        labGB = New System.Windows.Forms.Label()
        butCreateNewLocalDB = New System.Windows.Forms.Button()
        Label9 = New System.Windows.Forms.Label()
        txtNewLocalDB = New System.Windows.Forms.TextBox()
        butRefreshSettings = New System.Windows.Forms.Button()
        butUpdateSettings = New System.Windows.Forms.Button()
        cbosettings = New System.Windows.Forms.ComboBox()
        Label8 = New System.Windows.Forms.Label()
        chkCanElevate = New System.Windows.Forms.CheckBox()
        butUninstallInstance = New System.Windows.Forms.Button()
        Label7 = New System.Windows.Forms.Label()
        Label6 = New System.Windows.Forms.Label()
        butInstallSQL = New System.Windows.Forms.Button()
        txtComputerName = New System.Windows.Forms.TextBox()
        Label5 = New System.Windows.Forms.Label()
        txtSQLInstance = New System.Windows.Forms.TextBox()
        Label4 = New System.Windows.Forms.Label()
        txtSQLPackage = New System.Windows.Forms.TextBox()
        TextBox2 = New System.Windows.Forms.TextBox()
        TextBox1 = New System.Windows.Forms.TextBox()
        Button6 = New System.Windows.Forms.Button()
        Button5 = New System.Windows.Forms.Button()
        chkIs64Bit = New System.Windows.Forms.CheckBox()
        TabPage40 = New System.Windows.Forms.TabPage()
        panIPS = New System.Windows.Forms.Panel()
        TabPage41 = New System.Windows.Forms.TabPage()
        panAccount = New System.Windows.Forms.Panel()
        txtWFCount = New System.Windows.Forms.TextBox()
        Label42 = New System.Windows.Forms.Label()
        txtGIS1Count = New System.Windows.Forms.TextBox()
        Label41 = New System.Windows.Forms.Label()
        txtAcctWebMap = New System.Windows.Forms.TextBox()
        Label36 = New System.Windows.Forms.Label()
        txtAcctZToolsCnt = New System.Windows.Forms.TextBox()
        Label71 = New System.Windows.Forms.Label()
        txtStorageUsed = New System.Windows.Forms.TextBox()
        Label55 = New System.Windows.Forms.Label()
        txtFileStorage = New System.Windows.Forms.TextBox()
        Label56 = New System.Windows.Forms.Label()
        txtAcctPointsUsed = New System.Windows.Forms.TextBox()
        lblPointsUsed = New System.Windows.Forms.Label()
        txtAcctMaxPoints = New System.Windows.Forms.TextBox()
        Label45 = New System.Windows.Forms.Label()
        txtAcctPublishers = New System.Windows.Forms.TextBox()
        Label44 = New System.Windows.Forms.Label()
        txt3DLicense = New System.Windows.Forms.TextBox()
        Label43 = New System.Windows.Forms.Label()
        txtAcctExpires = New System.Windows.Forms.TextBox()
        Label39 = New System.Windows.Forms.Label()
        txtAcctName = New System.Windows.Forms.TextBox()
        Label38 = New System.Windows.Forms.Label()
        txtAccountID = New System.Windows.Forms.TextBox()
        Label37 = New System.Windows.Forms.Label()
        TabPage42 = New System.Windows.Forms.TabPage()
        TextBox4 = New System.Windows.Forms.TextBox()
        Button16 = New System.Windows.Forms.Button()
        TextBox3 = New System.Windows.Forms.TextBox()
        txtWFLinkOptions = New System.Windows.Forms.TextBox()
        Label52 = New System.Windows.Forms.Label()
        txtCloudMediaID = New System.Windows.Forms.TextBox()
        Label51 = New System.Windows.Forms.Label()
        butSavePaths = New System.Windows.Forms.Button()
        txtGIS1SourceID = New System.Windows.Forms.TextBox()
        txtWFSourceID = New System.Windows.Forms.TextBox()
        Label50 = New System.Windows.Forms.Label()
        Label49 = New System.Windows.Forms.Label()
        txtZToolsPath = New System.Windows.Forms.TextBox()
        Label48 = New System.Windows.Forms.Label()
        txtQGISXMLExport = New System.Windows.Forms.TextBox()
        butQGISExport = New System.Windows.Forms.Button()
        Label47 = New System.Windows.Forms.Label()
        txtExportFolder = New System.Windows.Forms.TextBox()
        txtOSGeo4W64 = New System.Windows.Forms.TextBox()
        butOsGeoFolder = New System.Windows.Forms.Button()
        Label40 = New System.Windows.Forms.Label()
        butExportFolder = New System.Windows.Forms.Button()
        Label12 = New System.Windows.Forms.Label()
        Panel5 = New System.Windows.Forms.Panel()
        ToolStrip3 = New System.Windows.Forms.ToolStrip()
        labelActivated = New System.Windows.Forms.ToolStripLabel()
        ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        butAuthorize = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        cboProjects = New System.Windows.Forms.ToolStripComboBox()
        ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Tools = New System.Windows.Forms.ToolStripDropDownButton()
        CreateNewProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ManageDevicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PendingReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        PublishMapTilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        DownloadGPSLogsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator43 = New System.Windows.Forms.ToolStripSeparator()
        DalneRexCloudReportBuilderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        butHelp = New System.Windows.Forms.ToolStripSplitButton()
        helpQuickStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        DArticlesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        helpGOPlusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        helpPublishingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        helpDataManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        helpFieldFormsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        cboAutoProcess = New System.Windows.Forms.ToolStripComboBox()
        ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        butMap = New System.Windows.Forms.ToolStripButton()
        ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        tlDashboard = New System.Windows.Forms.ToolStripMenuItem()
        butStartQGIS = New System.Windows.Forms.ToolStripButton()
        butgalverio = New System.Windows.Forms.ToolStripLabel()
        StatusStrip1 = New System.Windows.Forms.StatusStrip()
        labelGoPlan = New System.Windows.Forms.ToolStripStatusLabel()
        ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        statusLabelAcct = New System.Windows.Forms.ToolStripStatusLabel()
        statusLabelExpires = New System.Windows.Forms.ToolStripStatusLabel()
        StatusLabelProject = New System.Windows.Forms.ToolStripStatusLabel()
        labelUpdateisAvailable = New System.Windows.Forms.ToolStripStatusLabel()
        labelWFChanges = New System.Windows.Forms.ToolStripStatusLabel()
        Panel1.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        CType(SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        TabControl3.SuspendLayout()
        TabPage4.SuspendLayout()
        CType(SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer8.Panel1.SuspendLayout()
        SplitContainer8.Panel2.SuspendLayout()
        SplitContainer8.SuspendLayout()
        CType(DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip2.SuspendLayout()
        ToolStrip1.SuspendLayout()
        TabPage16.SuspendLayout()
        CType(SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer7.Panel1.SuspendLayout()
        SplitContainer7.Panel2.SuspendLayout()
        SplitContainer7.SuspendLayout()
        CType(DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel15.SuspendLayout()
        ToolStrip2.SuspendLayout()
        TabPage27.SuspendLayout()
        CType(SplitContainer11, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer11.Panel1.SuspendLayout()
        SplitContainer11.Panel2.SuspendLayout()
        SplitContainer11.SuspendLayout()
        CType(DataGridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip9.SuspendLayout()
        TabPage17.SuspendLayout()
        ToolStrip4.SuspendLayout()
        TabPage18.SuspendLayout()
        CType(SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer9.Panel1.SuspendLayout()
        SplitContainer9.Panel2.SuspendLayout()
        SplitContainer9.SuspendLayout()
        CType(DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip5.SuspendLayout()
        Panel3.SuspendLayout()
        TabPage22.SuspendLayout()
        CType(SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer10.Panel1.SuspendLayout()
        SplitContainer10.Panel2.SuspendLayout()
        SplitContainer10.SuspendLayout()
        CType(DataGridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip8.SuspendLayout()
        Panel6.SuspendLayout()
        TabPage5.SuspendLayout()
        TabPage19.SuspendLayout()
        CType(SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer3.Panel1.SuspendLayout()
        SplitContainer3.Panel2.SuspendLayout()
        SplitContainer3.SuspendLayout()
        CType(SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer4.Panel1.SuspendLayout()
        SplitContainer4.Panel2.SuspendLayout()
        SplitContainer4.SuspendLayout()
        Panel14.SuspendLayout()
        ToolStrip7.SuspendLayout()
        CType(SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer5.Panel1.SuspendLayout()
        SplitContainer5.Panel2.SuspendLayout()
        SplitContainer5.SuspendLayout()
        CType(DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        TabControl8.SuspendLayout()
        TabPage43.SuspendLayout()
        CType(SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer6.Panel1.SuspendLayout()
        SplitContainer6.Panel2.SuspendLayout()
        SplitContainer6.SuspendLayout()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        panDashMedia.SuspendLayout()
        TabPage44.SuspendLayout()
        CType(DataGridView12, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip6.SuspendLayout()
        TabPage2.SuspendLayout()
        Panel2.SuspendLayout()
        TabControl2.SuspendLayout()
        TabPage3.SuspendLayout()
        TabPage24.SuspendLayout()
        TabPage11.SuspendLayout()
        TabPage21.SuspendLayout()
        TabPage25.SuspendLayout()
        Panel7.SuspendLayout()
        TabControl6.SuspendLayout()
        TabPage29.SuspendLayout()
        TabPage30.SuspendLayout()
        CType(SplitContainer12, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer12.Panel1.SuspendLayout()
        SplitContainer12.Panel2.SuspendLayout()
        SplitContainer12.SuspendLayout()
        CType(DataGridView8, System.ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip3.SuspendLayout()
        CType(SplitContainer13, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer13.Panel1.SuspendLayout()
        SplitContainer13.Panel2.SuspendLayout()
        SplitContainer13.SuspendLayout()
        ToolStrip11.SuspendLayout()
        CType(picImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip10.SuspendLayout()
        TabPage37.SuspendLayout()
        GroupBox1.SuspendLayout()
        TabPage39.SuspendLayout()
        TabPage38.SuspendLayout()
        TabPage36.SuspendLayout()
        TabPage31.SuspendLayout()
        TabControl7.SuspendLayout()
        TabPage32.SuspendLayout()
        TabPage33.SuspendLayout()
        CType(DataGridView9, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel9.SuspendLayout()
        TabPage35.SuspendLayout()
        TabPage34.SuspendLayout()
        CType(SplitContainer14, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer14.Panel1.SuspendLayout()
        SplitContainer14.Panel2.SuspendLayout()
        SplitContainer14.SuspendLayout()
        CType(SplitContainer15, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer15.Panel1.SuspendLayout()
        SplitContainer15.Panel2.SuspendLayout()
        SplitContainer15.SuspendLayout()
        CType(DataGridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(DataGridView11, System.ComponentModel.ISupportInitialize).BeginInit()
        Panel11.SuspendLayout()
        CType(SplitContainer16, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer16.Panel1.SuspendLayout()
        SplitContainer16.Panel2.SuspendLayout()
        SplitContainer16.SuspendLayout()
        Panel12.SuspendLayout()
        Panel10.SuspendLayout()
        TabPage20.SuspendLayout()
        CType(SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer2.Panel1.SuspendLayout()
        SplitContainer2.Panel2.SuspendLayout()
        SplitContainer2.SuspendLayout()
        TabControl4.SuspendLayout()
        TabPage6.SuspendLayout()
        Panel4.SuspendLayout()
        CType(DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPage23.SuspendLayout()
        TabPage12.SuspendLayout()
        TabControl5.SuspendLayout()
        TabPage13.SuspendLayout()
        TabPage14.SuspendLayout()
        TabPage15.SuspendLayout()
        TabPage28.SuspendLayout()
        panAnalyzer.SuspendLayout()
        TabPage26.SuspendLayout()
        Panel8.SuspendLayout()
        TabPage40.SuspendLayout()
        TabPage41.SuspendLayout()
        panAccount.SuspendLayout()
        TabPage42.SuspendLayout()
        ToolStrip3.SuspendLayout()
        StatusStrip1.SuspendLayout()
        SuspendLayout()
        '
        'Button1
        '
        Button1.Location = New System.Drawing.Point(111, 38)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(197, 60)
        Button1.TabIndex = 0
        Button1.Text = "Button1"
        Button1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Panel1.Controls.Add(TabControl1)
        Panel1.Controls.Add(Panel5)
        Panel1.Controls.Add(ToolStrip3)
        Panel1.Controls.Add(StatusStrip1)
        Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Panel1.Location = New System.Drawing.Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(880, 553)
        Panel1.TabIndex = 1
        '
        'TabControl1
        '
        TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage19)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Controls.Add(TabPage12)
        TabControl1.Controls.Add(TabPage26)
        TabControl1.Controls.Add(TabPage40)
        TabControl1.Controls.Add(TabPage41)
        TabControl1.Controls.Add(TabPage42)
        TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        TabControl1.ImageList = ImageList1
        TabControl1.Location = New System.Drawing.Point(0, 41)
        TabControl1.Multiline = True
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New System.Drawing.Size(880, 483)
        TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        TabPage1.BackColor = System.Drawing.Color.Transparent
        TabPage1.Controls.Add(SplitContainer1)
        TabPage1.ImageIndex = 8
        TabPage1.Location = New System.Drawing.Point(4, 32)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New System.Windows.Forms.Padding(3)
        TabPage1.Size = New System.Drawing.Size(872, 447)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Data Sources"
        '
        'SplitContainer1
        '
        SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        SplitContainer1.Location = New System.Drawing.Point(3, 3)
        SplitContainer1.Name = "SplitContainer1"
        SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        SplitContainer1.Panel2.Controls.Add(TabControl3)
        SplitContainer1.Size = New System.Drawing.Size(866, 441)
        SplitContainer1.SplitterDistance = 231
        SplitContainer1.TabIndex = 1
        '
        'TabControl3
        '
        TabControl3.Controls.Add(TabPage4)
        TabControl3.Controls.Add(TabPage16)
        TabControl3.Controls.Add(TabPage27)
        TabControl3.Controls.Add(TabPage17)
        TabControl3.Controls.Add(TabPage18)
        TabControl3.Controls.Add(TabPage22)
        TabControl3.Controls.Add(TabPage5)
        TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        TabControl3.ImageList = ImageList1
        TabControl3.Location = New System.Drawing.Point(0, 0)
        TabControl3.Name = "TabControl3"
        TabControl3.SelectedIndex = 0
        TabControl3.Size = New System.Drawing.Size(866, 441)
        TabControl3.TabIndex = 2
        '
        'TabPage4
        '
        TabPage4.Controls.Add(SplitContainer8)
        TabPage4.Controls.Add(StatusStrip2)
        TabPage4.Controls.Add(ToolStrip1)
        TabPage4.ImageIndex = 1
        TabPage4.Location = New System.Drawing.Point(4, 29)
        TabPage4.Name = "TabPage4"
        TabPage4.Padding = New System.Windows.Forms.Padding(3)
        TabPage4.Size = New System.Drawing.Size(858, 408)
        TabPage4.TabIndex = 0
        TabPage4.Text = "Local Database"
        TabPage4.UseVisualStyleBackColor = True
        '
        'SplitContainer8
        '
        SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        SplitContainer8.Location = New System.Drawing.Point(3, 31)
        SplitContainer8.Name = "SplitContainer8"
        SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        SplitContainer8.Panel1.Controls.Add(Button17)
        SplitContainer8.Panel1.Controls.Add(Button15)
        SplitContainer8.Panel1.Controls.Add(ListView1)
        '
        'SplitContainer8.Panel2
        '
        SplitContainer8.Panel2.Controls.Add(DataGridView4)
        SplitContainer8.Panel2Collapsed = True
        SplitContainer8.Size = New System.Drawing.Size(852, 349)
        SplitContainer8.SplitterDistance = 164
        SplitContainer8.TabIndex = 4
        '
        'Button17
        '
        Button17.Location = New System.Drawing.Point(621, 84)
        Button17.Name = "Button17"
        Button17.Size = New System.Drawing.Size(133, 66)
        Button17.TabIndex = 3
        Button17.Text = "Button17"
        Button17.UseVisualStyleBackColor = True
        Button17.Visible = False
        '
        'Button15
        '
        Button15.Location = New System.Drawing.Point(439, 125)
        Button15.Name = "Button15"
        Button15.Size = New System.Drawing.Size(95, 48)
        Button15.TabIndex = 2
        Button15.Text = "Button15"
        Button15.UseVisualStyleBackColor = True
        Button15.Visible = False
        '
        'ListView1
        '
        ListView1.CheckBoxes = True
        ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader4, ColumnHeader5, ColumnHeader6, ColumnHeader7, ColumnHeader8, ColumnHeader9, ColumnHeader10, ColumnHeader76, ColumnHeader79})
        ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        ListView1.FullRowSelect = True
        ListView1.GridLines = True
        ListView1.HideSelection = False
        ListView1.Location = New System.Drawing.Point(0, 0)
        ListView1.Name = "ListView1"
        ListView1.Size = New System.Drawing.Size(852, 349)
        ListView1.SmallImageList = ImageList1
        ListView1.TabIndex = 1
        ListView1.UseCompatibleStateImageBehavior = False
        ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        ColumnHeader1.Text = "Table"
        ColumnHeader1.Width = 169
        '
        'ColumnHeader2
        '
        ColumnHeader2.Text = "Type"
        '
        'ColumnHeader3
        '
        ColumnHeader3.Text = "Cnt"
        '
        'ColumnHeader4
        '
        ColumnHeader4.Text = "MinX"
        '
        'ColumnHeader5
        '
        ColumnHeader5.Text = "MaxX"
        '
        'ColumnHeader6
        '
        ColumnHeader6.Text = "MinY"
        '
        'ColumnHeader7
        '
        ColumnHeader7.Text = "MaxY"
        '
        'ColumnHeader8
        '
        ColumnHeader8.Text = "GsID"
        '
        'ColumnHeader9
        '
        ColumnHeader9.Text = "MUID_G"
        '
        'ColumnHeader10
        '
        ColumnHeader10.Text = "SRID"
        '
        'ColumnHeader76
        '
        ColumnHeader76.Text = "Created"
        '
        'ColumnHeader79
        '
        ColumnHeader79.Text = "GNSS"
        '
        'ImageList1
        '
        ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ImageList1.Images.SetKeyName(0, "check.png")
        ImageList1.Images.SetKeyName(1, "data.png")
        ImageList1.Images.SetKeyName(2, "cabinet2.png")
        ImageList1.Images.SetKeyName(3, "sign_forbidden.png")
        ImageList1.Images.SetKeyName(4, "map_location2.png")
        ImageList1.Images.SetKeyName(5, "chart_donut.png")
        ImageList1.Images.SetKeyName(6, "cloud.png")
        ImageList1.Images.SetKeyName(7, "map_roads.png")
        ImageList1.Images.SetKeyName(8, "data_copy.png")
        ImageList1.Images.SetKeyName(9, "earth_network.png")
        ImageList1.Images.SetKeyName(10, "location_pin.png")
        ImageList1.Images.SetKeyName(11, "signpost.png")
        ImageList1.Images.SetKeyName(12, "window_oscillograph.png")
        ImageList1.Images.SetKeyName(13, "ArcGISAddin1.png")
        ImageList1.Images.SetKeyName(14, "butExport.png")
        '
        'DataGridView4
        '
        DataGridView4.AllowUserToAddRows = False
        DataGridView4.AllowUserToDeleteRows = False
        DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridView4.Dock = System.Windows.Forms.DockStyle.Fill
        DataGridView4.Location = New System.Drawing.Point(0, 0)
        DataGridView4.Name = "DataGridView4"
        DataGridView4.ReadOnly = True
        DataGridView4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        DataGridView4.Size = New System.Drawing.Size(150, 46)
        DataGridView4.TabIndex = 3
        '
        'StatusStrip2
        '
        StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {labelSelectedTable})
        StatusStrip2.Location = New System.Drawing.Point(3, 380)
        StatusStrip2.Name = "StatusStrip2"
        StatusStrip2.Size = New System.Drawing.Size(852, 25)
        StatusStrip2.TabIndex = 3
        StatusStrip2.Text = "StatusStrip2"
        '
        'labelSelectedTable
        '
        labelSelectedTable.Name = "labelSelectedTable"
        labelSelectedTable.Size = New System.Drawing.Size(44, 20)
        labelSelectedTable.Text = "Table"
        '
        'ToolStrip1
        '
        ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {butSplitGIS, ToolStripSeparator3, RefreshTableList, ToolStripSeparator25, butGISBacpac, cboConnection, ToolStripSeparator18, mnuTools, ToolStripSeparator6, butPublishLayers, ToolStripSeparator7, butPublishSync, butExportSQLiteShp, ToolStripSeparator8, labelPublishing, butGsBuild, butBackupSQLITE, butCIS2GIS})
        ToolStrip1.Location = New System.Drawing.Point(3, 3)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New System.Drawing.Size(852, 28)
        ToolStrip1.TabIndex = 2
        ToolStrip1.Text = "ToolStrip1"
        '
        'butSplitGIS
        '
        butSplitGIS.CheckOnClick = True
        butSplitGIS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        butSplitGIS.Image = My.Resources.Resources.window
        butSplitGIS.ImageTransparentColor = System.Drawing.Color.Magenta
        butSplitGIS.Name = "butSplitGIS"
        butSplitGIS.Size = New System.Drawing.Size(24, 25)
        butSplitGIS.Text = "Split View"
        '
        'ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'RefreshTableList
        '
        RefreshTableList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        RefreshTableList.Image = CType(resources.GetObject("RefreshTableList.Image"), System.Drawing.Image)
        RefreshTableList.ImageTransparentColor = System.Drawing.Color.Magenta
        RefreshTableList.Name = "RefreshTableList"
        RefreshTableList.Size = New System.Drawing.Size(24, 25)
        RefreshTableList.Text = "Refresh"
        '
        'ToolStripSeparator25
        '
        ToolStripSeparator25.Name = "ToolStripSeparator25"
        ToolStripSeparator25.Size = New System.Drawing.Size(6, 28)
        '
        'butGISBacpac
        '
        butGISBacpac.Image = CType(resources.GetObject("butGISBacpac.Image"), System.Drawing.Image)
        butGISBacpac.ImageTransparentColor = System.Drawing.Color.Magenta
        butGISBacpac.Name = "butGISBacpac"
        Call InitializeComponentPart2()
        Call InitializeComponentPart3()
        Call InitializeComponentPart4()
        Call InitializeComponentPart5()
        Call InitializeComponentPart6()
    End Sub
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

    Friend WithEvents AddressDupsToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butAddtoExpression As System.Windows.Forms.ToolStripButton
    Friend WithEvents butAnalyzer As System.Windows.Forms.Button
    Friend WithEvents butAuthorize As System.Windows.Forms.ToolStripButton
    Friend WithEvents butCIS2GIS As System.Windows.Forms.ToolStripButton
    Friend WithEvents butComManagementConsole As System.Windows.Forms.Button
    Friend WithEvents butCopy As System.Windows.Forms.Button
    Friend WithEvents butCreateNewLocalDB As System.Windows.Forms.Button
    Friend WithEvents butDashSyncCloud As System.Windows.Forms.Button
    Friend WithEvents butDashSyncLocal As System.Windows.Forms.Button
    Friend WithEvents butExportGPKG As System.Windows.Forms.ToolStripButton
    Friend WithEvents butExportPublishedXML As System.Windows.Forms.ToolStripButton
    Friend WithEvents butgalverio As System.Windows.Forms.ToolStripLabel
    Friend WithEvents butGISExpShp As System.Windows.Forms.ToolStripButton
    Friend WithEvents butHelp As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents butHydrantCalcs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents butPublishGPKG As System.Windows.Forms.ToolStripButton
    Friend WithEvents butRefreshDashboardTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents butRefreshWF As System.Windows.Forms.ToolStripButton
    Friend WithEvents butRunBuilder As System.Windows.Forms.Button
    Friend WithEvents butSaveAltPwd As System.Windows.Forms.Button
    Friend WithEvents butSavePaths As System.Windows.Forms.Button
    Friend WithEvents butSendtoProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents butUninstallInstance As System.Windows.Forms.Button
    Friend WithEvents butUpdateNE As System.Windows.Forms.Button
    Friend WithEvents butUpdateSettings As System.Windows.Forms.Button
    Friend WithEvents butViewExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents butWFExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents butWFExportXML As System.Windows.Forms.ToolStripButton
    Friend WithEvents butWFPublishGPKG As System.Windows.Forms.ToolStripButton
    Friend WithEvents butWorkflowWizard As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkCanElevate As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixImageOrientation As System.Windows.Forms.CheckBox
    Friend WithEvents chkIs64Bit As System.Windows.Forms.CheckBox
    Friend WithEvents ClearCheckedTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearCloudCacheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMapFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader29 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader30 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader31 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader32 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader33 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader34 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader35 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader36 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader37 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader38 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader39 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader40 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader41 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader42 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader43 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader44 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader45 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader46 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader47 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader48 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader49 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader50 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader51 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader52 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader56 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader57 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader58 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader59 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader60 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader61 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader62 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader63 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader64 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader65 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader71 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader72 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader73 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader74 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader75 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader76 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader77 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader78 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader79 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader80 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CreateNewProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateSummaryViewOfCheckedTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateWFSummaryViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DalneRexCloudReportBuilderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCheckedTablesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteCheckedTablesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadGPSLogsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterbyMapBoundary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Flow20PSIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlowGPMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPointsUsed As System.Windows.Forms.Label
    Friend WithEvents LeakCalcsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeakRateSelectedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeakRatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents linkDashOpenMedia As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents ManageDevicesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageFieldDashboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panAccount As System.Windows.Forms.Panel
    Friend WithEvents panAnalyzer As System.Windows.Forms.Panel
    Friend WithEvents panDashLinkTable As System.Windows.Forms.Panel
    Friend WithEvents panDeploy As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents panGridBuilder As System.Windows.Forms.Panel
    Friend WithEvents panIPS As System.Windows.Forms.Panel
    Friend WithEvents panProfile As System.Windows.Forms.Panel
    Friend WithEvents PendingReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PublishMapTilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RatingColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendToMapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage20 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage21 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage22 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage27 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage28 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage38 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage39 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage40 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage41 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage42 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage43 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage44 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip8 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator37 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator38 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator39 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator40 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator41 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator42 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator43 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator44 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator45 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtGIS1Count As System.Windows.Forms.TextBox
    Friend WithEvents UndeleteAllRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateQgeomFromXYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateXYFromQgeomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
