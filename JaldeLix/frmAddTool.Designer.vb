<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddTool))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tlRefreshRoads = New System.Windows.Forms.ToolStripButton()
        Me.tlOnScreen = New System.Windows.Forms.ToolStripButton()
        Me.tlOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tlAutoZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlFlagReview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tlStatusCnt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tlStatusLength = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tlStatusOdd = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tlStatusReversed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tlCheckAll = New System.Windows.Forms.ToolStripButton()
        Me.tlUncheckAll = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cboFlag = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtCOMML = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtESNL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.butUpdateName = New System.Windows.Forms.Button()
        Me.txtSUFFIX = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSTRTYPE = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSTRNAME = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSTRDIR = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.chkCompliant = New System.Windows.Forms.CheckBox()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtADDTYPE = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtPLACENAME = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtUNIT = New System.Windows.Forms.TextBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.butUpdateNum = New System.Windows.Forms.Button()
        Me.txtSTNUM = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.tLayoutEdit = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.tlStripUpdate = New System.Windows.Forms.ToolStripButton()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(511, 589)
        Me.Panel1.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(511, 589)
        Me.SplitContainer1.SplitterDistance = 180
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer2.Size = New System.Drawing.Size(511, 180)
        Me.SplitContainer2.SplitterDistance = 235
        Me.SplitContainer2.TabIndex = 0
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Control
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(0, 27)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(235, 153)
        Me.ComboBox1.TabIndex = 1
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.DarkGray
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlRefreshRoads, Me.tlOnScreen, Me.tlOptions})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(235, 27)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tlRefreshRoads
        '
        Me.tlRefreshRoads.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlRefreshRoads.Image = CType(resources.GetObject("tlRefreshRoads.Image"), System.Drawing.Image)
        Me.tlRefreshRoads.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlRefreshRoads.Name = "tlRefreshRoads"
        Me.tlRefreshRoads.Size = New System.Drawing.Size(23, 24)
        Me.tlRefreshRoads.Text = "Refresh"
        '
        'tlOnScreen
        '
        Me.tlOnScreen.Image = CType(resources.GetObject("tlOnScreen.Image"), System.Drawing.Image)
        Me.tlOnScreen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlOnScreen.Name = "tlOnScreen"
        Me.tlOnScreen.Size = New System.Drawing.Size(96, 24)
        Me.tlOnScreen.Text = "On Screen"
        '
        'tlOptions
        '
        Me.tlOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tlOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlAutoZoom, Me.tlFlagReview})
        Me.tlOptions.Image = CType(resources.GetObject("tlOptions.Image"), System.Drawing.Image)
        Me.tlOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlOptions.Name = "tlOptions"
        Me.tlOptions.Size = New System.Drawing.Size(74, 24)
        Me.tlOptions.Text = "Options"
        '
        'tlAutoZoom
        '
        Me.tlAutoZoom.CheckOnClick = True
        Me.tlAutoZoom.Image = CType(resources.GetObject("tlAutoZoom.Image"), System.Drawing.Image)
        Me.tlAutoZoom.Name = "tlAutoZoom"
        Me.tlAutoZoom.Size = New System.Drawing.Size(190, 24)
        Me.tlAutoZoom.Text = "Auto Zoom"
        '
        'tlFlagReview
        '
        Me.tlFlagReview.CheckOnClick = True
        Me.tlFlagReview.Image = CType(resources.GetObject("tlFlagReview.Image"), System.Drawing.Image)
        Me.tlFlagReview.Name = "tlFlagReview"
        Me.tlFlagReview.Size = New System.Drawing.Size(190, 24)
        Me.tlFlagReview.Text = "Flag: ReviewOnly"
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.SystemColors.Control
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 27)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(272, 128)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "stnum"
        Me.ColumnHeader1.Width = 82
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "unit"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "roadname"
        Me.ColumnHeader3.Width = 102
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "arrow_left_blue.png")
        Me.ImageList1.Images.SetKeyName(1, "check.png")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.DarkGray
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlStatusCnt, Me.tlStatusLength, Me.tlStatusOdd, Me.tlStatusReversed})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 155)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(272, 25)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tlStatusCnt
        '
        Me.tlStatusCnt.Name = "tlStatusCnt"
        Me.tlStatusCnt.Size = New System.Drawing.Size(21, 20)
        Me.tlStatusCnt.Text = "C:"
        '
        'tlStatusLength
        '
        Me.tlStatusLength.Name = "tlStatusLength"
        Me.tlStatusLength.Size = New System.Drawing.Size(19, 20)
        Me.tlStatusLength.Text = "L:"
        Me.tlStatusLength.Visible = False
        '
        'tlStatusOdd
        '
        Me.tlStatusOdd.Name = "tlStatusOdd"
        Me.tlStatusOdd.Size = New System.Drawing.Size(23, 20)
        Me.tlStatusOdd.Text = "O:"
        Me.tlStatusOdd.Visible = False
        '
        'tlStatusReversed
        '
        Me.tlStatusReversed.Name = "tlStatusReversed"
        Me.tlStatusReversed.Size = New System.Drawing.Size(21, 20)
        Me.tlStatusReversed.Text = "R:"
        Me.tlStatusReversed.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.DarkGray
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlCheckAll, Me.tlUncheckAll})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(272, 27)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tlCheckAll
        '
        Me.tlCheckAll.Image = CType(resources.GetObject("tlCheckAll.Image"), System.Drawing.Image)
        Me.tlCheckAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlCheckAll.Name = "tlCheckAll"
        Me.tlCheckAll.Size = New System.Drawing.Size(47, 24)
        Me.tlCheckAll.Text = "All"
        '
        'tlUncheckAll
        '
        Me.tlUncheckAll.Image = CType(resources.GetObject("tlUncheckAll.Image"), System.Drawing.Image)
        Me.tlUncheckAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlUncheckAll.Name = "tlUncheckAll"
        Me.tlUncheckAll.Size = New System.Drawing.Size(47, 24)
        Me.tlUncheckAll.Text = "All"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(511, 405)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.DarkGray
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(503, 372)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Road Name"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.cboFlag)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.txtCOMML)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.txtESNL)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.butUpdateName)
        Me.Panel2.Controls.Add(Me.txtSUFFIX)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txtSTRTYPE)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txtSTRNAME)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtSTRDIR)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.RadioButton2)
        Me.Panel2.Controls.Add(Me.RadioButton1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(497, 366)
        Me.Panel2.TabIndex = 0
        '
        'cboFlag
        '
        Me.cboFlag.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboFlag.FormattingEnabled = True
        Me.cboFlag.Items.AddRange(New Object() {"OK", "REVIEW"})
        Me.cboFlag.Location = New System.Drawing.Point(190, 225)
        Me.cboFlag.Name = "cboFlag"
        Me.cboFlag.Size = New System.Drawing.Size(182, 28)
        Me.cboFlag.TabIndex = 51
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(118, 226)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 20)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "FLAG"
        '
        'txtCOMML
        '
        Me.txtCOMML.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtCOMML.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCOMML.Location = New System.Drawing.Point(190, 198)
        Me.txtCOMML.MaxLength = 20
        Me.txtCOMML.Name = "txtCOMML"
        Me.txtCOMML.Size = New System.Drawing.Size(88, 27)
        Me.txtCOMML.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(118, 201)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 20)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "COMM"
        '
        'txtESNL
        '
        Me.txtESNL.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtESNL.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtESNL.Location = New System.Drawing.Point(190, 171)
        Me.txtESNL.MaxLength = 10
        Me.txtESNL.Name = "txtESNL"
        Me.txtESNL.Size = New System.Drawing.Size(88, 27)
        Me.txtESNL.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(118, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 20)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "ESN"
        '
        'butUpdateName
        '
        Me.butUpdateName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.butUpdateName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butUpdateName.Location = New System.Drawing.Point(121, 254)
        Me.butUpdateName.Name = "butUpdateName"
        Me.butUpdateName.Size = New System.Drawing.Size(251, 38)
        Me.butUpdateName.TabIndex = 10
        Me.butUpdateName.Text = "Update"
        Me.butUpdateName.UseVisualStyleBackColor = True
        '
        'txtSUFFIX
        '
        Me.txtSUFFIX.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSUFFIX.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSUFFIX.Location = New System.Drawing.Point(190, 144)
        Me.txtSUFFIX.MaxLength = 10
        Me.txtSUFFIX.Name = "txtSUFFIX"
        Me.txtSUFFIX.Size = New System.Drawing.Size(49, 27)
        Me.txtSUFFIX.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(118, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 20)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "SUFFIX"
        '
        'txtSTRTYPE
        '
        Me.txtSTRTYPE.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSTRTYPE.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSTRTYPE.Location = New System.Drawing.Point(190, 117)
        Me.txtSTRTYPE.MaxLength = 10
        Me.txtSTRTYPE.Name = "txtSTRTYPE"
        Me.txtSTRTYPE.Size = New System.Drawing.Size(49, 27)
        Me.txtSTRTYPE.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(118, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "STRTYPE"
        '
        'txtSTRNAME
        '
        Me.txtSTRNAME.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSTRNAME.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSTRNAME.Location = New System.Drawing.Point(190, 90)
        Me.txtSTRNAME.MaxLength = 50
        Me.txtSTRNAME.Name = "txtSTRNAME"
        Me.txtSTRNAME.Size = New System.Drawing.Size(182, 27)
        Me.txtSTRNAME.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(118, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "STRNAME"
        '
        'txtSTRDIR
        '
        Me.txtSTRDIR.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSTRDIR.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSTRDIR.Location = New System.Drawing.Point(190, 63)
        Me.txtSTRDIR.MaxLength = 10
        Me.txtSTRDIR.Name = "txtSTRDIR"
        Me.txtSTRDIR.Size = New System.Drawing.Size(49, 27)
        Me.txtSTRDIR.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(118, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "STRDIR"
        '
        'RadioButton2
        '
        Me.RadioButton2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.ForeColor = System.Drawing.Color.Black
        Me.RadioButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton2.ImageIndex = 0
        Me.RadioButton2.Location = New System.Drawing.Point(121, 29)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(251, 33)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "All Checked Addresses"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.ForeColor = System.Drawing.Color.Black
        Me.RadioButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton1.ImageIndex = 1
        Me.RadioButton1.Location = New System.Drawing.Point(121, 6)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(251, 33)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Selected Address"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(503, 372)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Address Number"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.Controls.Add(Me.SplitContainer3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(503, 372)
        Me.Panel3.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1Collapsed = True
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.AutoScroll = True
        Me.SplitContainer3.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.SplitContainer3.Panel2.Controls.Add(Me.chkCompliant)
        Me.SplitContainer3.Panel2.Controls.Add(Me.chkVisible)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label6)
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtADDTYPE)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtPLACENAME)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtUNIT)
        Me.SplitContainer3.Panel2.Controls.Add(Me.RadioButton4)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer3.Panel2.Controls.Add(Me.butUpdateNum)
        Me.SplitContainer3.Panel2.Controls.Add(Me.txtSTNUM)
        Me.SplitContainer3.Size = New System.Drawing.Size(503, 372)
        Me.SplitContainer3.SplitterDistance = 170
        Me.SplitContainer3.TabIndex = 41
        '
        'chkCompliant
        '
        Me.chkCompliant.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkCompliant.AutoSize = True
        Me.chkCompliant.ForeColor = System.Drawing.Color.Black
        Me.chkCompliant.Location = New System.Drawing.Point(288, 192)
        Me.chkCompliant.Name = "chkCompliant"
        Me.chkCompliant.Size = New System.Drawing.Size(100, 24)
        Me.chkCompliant.TabIndex = 47
        Me.chkCompliant.Text = "Compliant"
        Me.chkCompliant.UseVisualStyleBackColor = True
        '
        'chkVisible
        '
        Me.chkVisible.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkVisible.AutoSize = True
        Me.chkVisible.ForeColor = System.Drawing.Color.Black
        Me.chkVisible.Location = New System.Drawing.Point(188, 192)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(75, 24)
        Me.chkVisible.TabIndex = 46
        Me.chkVisible.Text = "Visible"
        Me.chkVisible.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(117, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 20)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "ADDTYPE"
        '
        'txtADDTYPE
        '
        Me.txtADDTYPE.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtADDTYPE.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtADDTYPE.Location = New System.Drawing.Point(188, 150)
        Me.txtADDTYPE.MaxLength = 50
        Me.txtADDTYPE.Name = "txtADDTYPE"
        Me.txtADDTYPE.Size = New System.Drawing.Size(182, 27)
        Me.txtADDTYPE.TabIndex = 45
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(117, 126)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(51, 20)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "PLACE"
        '
        'txtPLACENAME
        '
        Me.txtPLACENAME.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtPLACENAME.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPLACENAME.Location = New System.Drawing.Point(188, 123)
        Me.txtPLACENAME.MaxLength = 50
        Me.txtPLACENAME.Name = "txtPLACENAME"
        Me.txtPLACENAME.Size = New System.Drawing.Size(182, 27)
        Me.txtPLACENAME.TabIndex = 43
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(117, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 20)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "UNIT"
        '
        'txtUNIT
        '
        Me.txtUNIT.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtUNIT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUNIT.Location = New System.Drawing.Point(188, 80)
        Me.txtUNIT.MaxLength = 50
        Me.txtUNIT.Name = "txtUNIT"
        Me.txtUNIT.Size = New System.Drawing.Size(182, 27)
        Me.txtUNIT.TabIndex = 41
        '
        'RadioButton4
        '
        Me.RadioButton4.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.ForeColor = System.Drawing.Color.Black
        Me.RadioButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton4.ImageIndex = 1
        Me.RadioButton4.Location = New System.Drawing.Point(119, 6)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(251, 25)
        Me.RadioButton4.TabIndex = 39
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Selected Segment"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(117, 56)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 20)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "STNUM"
        '
        'butUpdateNum
        '
        Me.butUpdateNum.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.butUpdateNum.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.butUpdateNum.Location = New System.Drawing.Point(120, 230)
        Me.butUpdateNum.Name = "butUpdateNum"
        Me.butUpdateNum.Size = New System.Drawing.Size(250, 38)
        Me.butUpdateNum.TabIndex = 38
        Me.butUpdateNum.Text = "Update"
        Me.butUpdateNum.UseVisualStyleBackColor = True
        '
        'txtSTNUM
        '
        Me.txtSTNUM.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtSTNUM.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSTNUM.Location = New System.Drawing.Point(188, 53)
        Me.txtSTNUM.MaxLength = 50
        Me.txtSTNUM.Name = "txtSTNUM"
        Me.txtSTNUM.Size = New System.Drawing.Size(182, 27)
        Me.txtSTNUM.TabIndex = 22
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(503, 372)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Attributes"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Controls.Add(Me.tLayoutEdit)
        Me.Panel4.Controls.Add(Me.ToolStrip4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(503, 372)
        Me.Panel4.TabIndex = 0
        '
        'tLayoutEdit
        '
        Me.tLayoutEdit.AutoSize = True
        Me.tLayoutEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tLayoutEdit.BackColor = System.Drawing.Color.DarkGray
        Me.tLayoutEdit.ColumnCount = 3
        Me.tLayoutEdit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tLayoutEdit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tLayoutEdit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tLayoutEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tLayoutEdit.Location = New System.Drawing.Point(0, 27)
        Me.tLayoutEdit.Name = "tLayoutEdit"
        Me.tLayoutEdit.RowCount = 1
        Me.tLayoutEdit.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tLayoutEdit.Size = New System.Drawing.Size(503, 345)
        Me.tLayoutEdit.TabIndex = 3
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.Color.DarkGray
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlStripUpdate})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(503, 27)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'tlStripUpdate
        '
        Me.tlStripUpdate.Image = CType(resources.GetObject("tlStripUpdate.Image"), System.Drawing.Image)
        Me.tlStripUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlStripUpdate.Name = "tlStripUpdate"
        Me.tlStripUpdate.Size = New System.Drawing.Size(78, 24)
        Me.tlStripUpdate.Text = "Update"
        '
        'frmAddTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(511, 589)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmAddTool"
        Me.Text = "Address Point Tool..."
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents tlRefreshRoads As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlOnScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tlStatusCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlStatusLength As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlStatusOdd As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlStatusReversed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tlCheckAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlUncheckAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtCOMML As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtESNL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents butUpdateName As System.Windows.Forms.Button
    Friend WithEvents txtSUFFIX As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSTRTYPE As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSTRNAME As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSTRDIR As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents chkCompliant As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisible As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtADDTYPE As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPLACENAME As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtUNIT As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents butUpdateNum As System.Windows.Forms.Button
    Friend WithEvents txtSTNUM As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tLayoutEdit As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboFlag As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tlOptions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tlAutoZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlFlagReview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlStripUpdate As System.Windows.Forms.ToolStripButton
End Class
