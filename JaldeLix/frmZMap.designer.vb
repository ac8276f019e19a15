Partial Class frmZMap
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZMap))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.panLegend = New System.Windows.Forms.Panel()
        Me.chkTemp = New System.Windows.Forms.CheckBox()
        Me.chkBnd = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.chkFan = New System.Windows.Forms.CheckBox()
        Me.chkPano = New System.Windows.Forms.CheckBox()
        Me.chkPhoto = New System.Windows.Forms.CheckBox()
        Me.chkNoImg = New System.Windows.Forms.CheckBox()
        Me.linkPublishtoPublicShare = New System.Windows.Forms.LinkLabel()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.MainMap = New GMap.NET.WindowsForms.GMapControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.butQuickTip = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.txtBuffer = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.butHideTools = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.butZoomIN = New System.Windows.Forms.ToolStripButton()
        Me.butZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.butSaveLocation = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.butFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.linkOpenXML = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CustomMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolBearing = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.checkBox1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkAutoDraw = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkDemActive = New System.Windows.Forms.ToolStripButton()
        Me.mapTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CopyMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveTempLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.GetDeedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.butHelp = New System.Windows.Forms.ToolStripButton()
        Me.paninfo = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lsvDEM = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboAscDEM = New System.Windows.Forms.ComboBox()
        Me.txtXYZTiles = New System.Windows.Forms.ComboBox()
        Me.linkOpenXMLLayer = New System.Windows.Forms.LinkLabel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cboReferenceLayer = New System.Windows.Forms.ComboBox()
        Me.linkZoomTileCenter = New System.Windows.Forms.LinkLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.butClearAll = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusLatLng = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkFindLIDAR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkGoogleMaps = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkNationalMap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkCheckforLidar = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusZM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.panLegend.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.paninfo.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboState)
        Me.Panel1.Controls.Add(Me.panLegend)
        Me.Panel1.Controls.Add(Me.linkPublishtoPublicShare)
        Me.Panel1.Controls.Add(Me.Button11)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.MainMap)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.paninfo)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(724, 559)
        Me.Panel1.TabIndex = 0
        '
        'cboState
        '
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.FormattingEnabled = True
        Me.cboState.Location = New System.Drawing.Point(3, 62)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(47, 28)
        Me.cboState.TabIndex = 23
        '
        'panLegend
        '
        Me.panLegend.Controls.Add(Me.chkTemp)
        Me.panLegend.Controls.Add(Me.chkBnd)
        Me.panLegend.Controls.Add(Me.PictureBox2)
        Me.panLegend.Controls.Add(Me.CheckBox2)
        Me.panLegend.Controls.Add(Me.chkFan)
        Me.panLegend.Controls.Add(Me.chkPano)
        Me.panLegend.Controls.Add(Me.chkPhoto)
        Me.panLegend.Controls.Add(Me.chkNoImg)
        Me.panLegend.Dock = System.Windows.Forms.DockStyle.Left
        Me.panLegend.Location = New System.Drawing.Point(0, 59)
        Me.panLegend.Name = "panLegend"
        Me.panLegend.Size = New System.Drawing.Size(57, 244)
        Me.panLegend.TabIndex = 62
        Me.panLegend.Visible = False
        '
        'chkTemp
        '
        Me.chkTemp.AutoSize = True
        Me.chkTemp.Image = CType(resources.GetObject("chkTemp.Image"), System.Drawing.Image)
        Me.chkTemp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkTemp.Location = New System.Drawing.Point(7, 197)
        Me.chkTemp.Name = "chkTemp"
        Me.chkTemp.Size = New System.Drawing.Size(34, 17)
        Me.chkTemp.TabIndex = 65
        Me.chkTemp.UseVisualStyleBackColor = True
        '
        'chkBnd
        '
        Me.chkBnd.AutoSize = True
        Me.chkBnd.Image = CType(resources.GetObject("chkBnd.Image"), System.Drawing.Image)
        Me.chkBnd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkBnd.Location = New System.Drawing.Point(7, 174)
        Me.chkBnd.Name = "chkBnd"
        Me.chkBnd.Size = New System.Drawing.Size(34, 17)
        Me.chkBnd.TabIndex = 64
        Me.chkBnd.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = My.Resources.Resources.north2
        Me.PictureBox2.Location = New System.Drawing.Point(7, 197)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(40, 41)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 63
        Me.PictureBox2.TabStop = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(7, 146)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(46, 24)
        Me.CheckBox2.TabIndex = 63
        Me.CheckBox2.Text = "L2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'chkFan
        '
        Me.chkFan.Image = CType(resources.GetObject("chkFan.Image"), System.Drawing.Image)
        Me.chkFan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkFan.Location = New System.Drawing.Point(7, 112)
        Me.chkFan.Name = "chkFan"
        Me.chkFan.Size = New System.Drawing.Size(43, 40)
        Me.chkFan.TabIndex = 3
        Me.chkFan.UseVisualStyleBackColor = True
        '
        'chkPano
        '
        Me.chkPano.Image = CType(resources.GetObject("chkPano.Image"), System.Drawing.Image)
        Me.chkPano.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPano.Location = New System.Drawing.Point(7, 84)
        Me.chkPano.Name = "chkPano"
        Me.chkPano.Size = New System.Drawing.Size(43, 40)
        Me.chkPano.TabIndex = 2
        Me.chkPano.UseVisualStyleBackColor = True
        '
        'chkPhoto
        '
        Me.chkPhoto.Image = CType(resources.GetObject("chkPhoto.Image"), System.Drawing.Image)
        Me.chkPhoto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkPhoto.Location = New System.Drawing.Point(7, 55)
        Me.chkPhoto.Name = "chkPhoto"
        Me.chkPhoto.Size = New System.Drawing.Size(43, 40)
        Me.chkPhoto.TabIndex = 1
        Me.chkPhoto.UseVisualStyleBackColor = True
        '
        'chkNoImg
        '
        Me.chkNoImg.Image = CType(resources.GetObject("chkNoImg.Image"), System.Drawing.Image)
        Me.chkNoImg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkNoImg.Location = New System.Drawing.Point(7, 27)
        Me.chkNoImg.Name = "chkNoImg"
        Me.chkNoImg.Size = New System.Drawing.Size(43, 40)
        Me.chkNoImg.TabIndex = 0
        Me.chkNoImg.UseVisualStyleBackColor = True
        '
        'linkPublishtoPublicShare
        '
        Me.linkPublishtoPublicShare.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.linkPublishtoPublicShare.AutoSize = True
        Me.linkPublishtoPublicShare.Location = New System.Drawing.Point(81, 210)
        Me.linkPublishtoPublicShare.Name = "linkPublishtoPublicShare"
        Me.linkPublishtoPublicShare.Size = New System.Drawing.Size(205, 20)
        Me.linkPublishtoPublicShare.TabIndex = 61
        Me.linkPublishtoPublicShare.TabStop = True
        Me.linkPublishtoPublicShare.Text = "Publish Media to Public Share"
        Me.linkPublishtoPublicShare.Visible = False
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(63, 62)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(78, 36)
        Me.Button11.TabIndex = 60
        Me.Button11.Text = "rotate"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(81, 181)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(201, 20)
        Me.LinkLabel1.TabIndex = 59
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Grid Builder for ArcMap Tiles"
        Me.LinkLabel1.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(377, 59)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(82, 33)
        Me.Button8.TabIndex = 17
        Me.Button8.Text = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'MainMap
        '
        Me.MainMap.Bearing = 0!
        Me.MainMap.CanDragMap = True
        Me.MainMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MainMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainMap.GrayScaleMode = False
        Me.MainMap.LevelsKeepInMemmory = 5
        Me.MainMap.Location = New System.Drawing.Point(0, 59)
        Me.MainMap.MarkersEnabled = True
        Me.MainMap.MaxZoom = 2
        Me.MainMap.MinZoom = 2
        Me.MainMap.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter
        Me.MainMap.Name = "MainMap"
        Me.MainMap.NegativeMode = False
        Me.MainMap.PolygonsEnabled = True
        Me.MainMap.RetryLoadTile = 0
        Me.MainMap.RoutesEnabled = True
        Me.MainMap.ShowTileGridLines = False
        Me.MainMap.Size = New System.Drawing.Size(724, 244)
        Me.MainMap.TabIndex = 4
        Me.MainMap.Zoom = 0R
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(724, 20)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "(Shift - Right Mouse - Drag) for Rectangle;  Right Click to Set Point"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.NumericUpDown1)
        Me.Panel5.Controls.Add(Me.butQuickTip)
        Me.Panel5.Controls.Add(Me.Button4)
        Me.Panel5.Controls.Add(Me.Button5)
        Me.Panel5.Controls.Add(Me.Button7)
        Me.Panel5.Controls.Add(Me.txtBuffer)
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Controls.Add(Me.Button6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 303)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(724, 40)
        Me.Panel5.TabIndex = 25
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(592, 6)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(50, 27)
        Me.NumericUpDown1.TabIndex = 19
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Visible = False
        '
        'butQuickTip
        '
        Me.butQuickTip.Image = CType(resources.GetObject("butQuickTip.Image"), System.Drawing.Image)
        Me.butQuickTip.Location = New System.Drawing.Point(541, 4)
        Me.butQuickTip.Name = "butQuickTip"
        Me.butQuickTip.Size = New System.Drawing.Size(45, 31)
        Me.butQuickTip.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.butQuickTip, "(Shift - Right Mouse - Drag) for Rectangle" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right Click to Set Point")
        Me.butQuickTip.UseVisualStyleBackColor = True
        Me.butQuickTip.Visible = False
        '
        'Button4
        '
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(147, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(89, 30)
        Me.Button4.TabIndex = 17
        Me.Button4.Text = " Poly"
        Me.ToolTip1.SetToolTip(Me.Button4, "Draw a polygon from current polyline")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(52, 4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(89, 30)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "Buffer"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button5, "Draw a polyline from points " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "buffer if greater than 0")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.Location = New System.Drawing.Point(434, 4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(101, 30)
        Me.Button7.TabIndex = 15
        Me.Button7.Text = " Poly"
        Me.ToolTip1.SetToolTip(Me.Button7, "Save the current polygon or buffer")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'txtBuffer
        '
        Me.txtBuffer.Location = New System.Drawing.Point(4, 7)
        Me.txtBuffer.Name = "txtBuffer"
        Me.txtBuffer.Size = New System.Drawing.Size(43, 27)
        Me.txtBuffer.TabIndex = 16
        Me.txtBuffer.Text = "0"
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(242, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = " Rect"
        Me.ToolTip1.SetToolTip(Me.Button1, "Save the current rectangle")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button6.Location = New System.Drawing.Point(338, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(90, 30)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = " Line"
        Me.ToolTip1.SetToolTip(Me.Button6, "Save the current polyline")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butHideTools, Me.ToolStripSeparator7, Me.butZoomIN, Me.butZoomOut, Me.ToolStripSeparator5, Me.butSaveLocation, Me.ToolStripSeparator6, Me.butFind, Me.ToolStripSeparator4, Me.linkOpenXML, Me.ToolStripDropDownButton2, Me.ToolStripSeparator1, Me.checkBox1, Me.ToolStripSeparator2, Me.chkAutoDraw, Me.ToolStripSeparator3, Me.chkDemActive, Me.mapTools, Me.butHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(724, 39)
        Me.ToolStrip1.TabIndex = 24
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'butHideTools
        '
        Me.butHideTools.Checked = True
        Me.butHideTools.CheckOnClick = True
        Me.butHideTools.CheckState = System.Windows.Forms.CheckState.Checked
        Me.butHideTools.Image = My.Resources.Resources.checkbox
        Me.butHideTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butHideTools.Name = "butHideTools"
        Me.butHideTools.Size = New System.Drawing.Size(80, 36)
        Me.butHideTools.Text = "Panel"
        Me.butHideTools.ToolTipText = "Open Hide Panel"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'butZoomIN
        '
        Me.butZoomIN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butZoomIN.Image = CType(resources.GetObject("butZoomIN.Image"), System.Drawing.Image)
        Me.butZoomIN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butZoomIN.Name = "butZoomIN"
        Me.butZoomIN.Size = New System.Drawing.Size(36, 36)
        Me.butZoomIN.Text = "Zoom In"
        '
        'butZoomOut
        '
        Me.butZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butZoomOut.Image = CType(resources.GetObject("butZoomOut.Image"), System.Drawing.Image)
        Me.butZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butZoomOut.Name = "butZoomOut"
        Me.butZoomOut.Size = New System.Drawing.Size(36, 36)
        Me.butZoomOut.Text = "Zoom Out"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'butSaveLocation
        '
        Me.butSaveLocation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSaveLocation.Image = CType(resources.GetObject("butSaveLocation.Image"), System.Drawing.Image)
        Me.butSaveLocation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSaveLocation.Name = "butSaveLocation"
        Me.butSaveLocation.Size = New System.Drawing.Size(36, 36)
        Me.butSaveLocation.Text = "Save Location"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'butFind
        '
        Me.butFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butFind.Image = CType(resources.GetObject("butFind.Image"), System.Drawing.Image)
        Me.butFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butFind.Name = "butFind"
        Me.butFind.Size = New System.Drawing.Size(36, 36)
        Me.butFind.Text = "Find Location"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'linkOpenXML
        '
        Me.linkOpenXML.Image = CType(resources.GetObject("linkOpenXML.Image"), System.Drawing.Image)
        Me.linkOpenXML.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.linkOpenXML.Name = "linkOpenXML"
        Me.linkOpenXML.Size = New System.Drawing.Size(80, 36)
        Me.linkOpenXML.Text = "Layer"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomMapToolStripMenuItem, Me.toolBearing})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(45, 36)
        Me.ToolStripDropDownButton2.Text = "Base Map"
        Me.ToolStripDropDownButton2.ToolTipText = "Base Map"
        '
        'CustomMapToolStripMenuItem
        '
        Me.CustomMapToolStripMenuItem.CheckOnClick = True
        Me.CustomMapToolStripMenuItem.Image = My.Resources.Resources.checkbox_unchecked
        Me.CustomMapToolStripMenuItem.Name = "CustomMapToolStripMenuItem"
        Me.CustomMapToolStripMenuItem.Size = New System.Drawing.Size(178, 38)
        Me.CustomMapToolStripMenuItem.Text = "Custom Map"
        '
        'toolBearing
        '
        Me.toolBearing.Name = "toolBearing"
        Me.toolBearing.Size = New System.Drawing.Size(100, 27)
        Me.toolBearing.Text = "0"
        Me.toolBearing.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'checkBox1
        '
        Me.checkBox1.CheckOnClick = True
        Me.checkBox1.Image = My.Resources.Resources.checkbox_unchecked
        Me.checkBox1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(75, 36)
        Me.checkBox1.Text = "Tiles"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'chkAutoDraw
        '
        Me.chkAutoDraw.CheckOnClick = True
        Me.chkAutoDraw.Image = My.Resources.Resources.checkbox_unchecked
        Me.chkAutoDraw.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkAutoDraw.Name = "chkAutoDraw"
        Me.chkAutoDraw.Size = New System.Drawing.Size(80, 36)
        Me.chkAutoDraw.Text = "Draw"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'chkDemActive
        '
        Me.chkDemActive.CheckOnClick = True
        Me.chkDemActive.Image = My.Resources.Resources.checkbox_unchecked
        Me.chkDemActive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkDemActive.Name = "chkDemActive"
        Me.chkDemActive.Size = New System.Drawing.Size(77, 36)
        Me.chkDemActive.Text = "DEM"
        '
        'mapTools
        '
        Me.mapTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mapTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyMapToolStripMenuItem, Me.MakeMapToolStripMenuItem, Me.ToolStripSeparator11, Me.SaveTempLinesToolStripMenuItem, Me.ToolStripSeparator10, Me.GetDeedToolStripMenuItem})
        Me.mapTools.Image = CType(resources.GetObject("mapTools.Image"), System.Drawing.Image)
        Me.mapTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mapTools.Name = "mapTools"
        Me.mapTools.Size = New System.Drawing.Size(45, 36)
        Me.mapTools.Text = "Tools..."
        Me.mapTools.ToolTipText = "Tools..."
        '
        'CopyMapToolStripMenuItem
        '
        Me.CopyMapToolStripMenuItem.Name = "CopyMapToolStripMenuItem"
        Me.CopyMapToolStripMenuItem.Size = New System.Drawing.Size(196, 24)
        Me.CopyMapToolStripMenuItem.Text = "Copy Map..."
        '
        'MakeMapToolStripMenuItem
        '
        Me.MakeMapToolStripMenuItem.Name = "MakeMapToolStripMenuItem"
        Me.MakeMapToolStripMenuItem.Size = New System.Drawing.Size(196, 24)
        Me.MakeMapToolStripMenuItem.Text = "Make Map..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(193, 6)
        '
        'SaveTempLinesToolStripMenuItem
        '
        Me.SaveTempLinesToolStripMenuItem.Name = "SaveTempLinesToolStripMenuItem"
        Me.SaveTempLinesToolStripMenuItem.Size = New System.Drawing.Size(196, 24)
        Me.SaveTempLinesToolStripMenuItem.Text = "Save Temp Lines..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(193, 6)
        '
        'GetDeedToolStripMenuItem
        '
        Me.GetDeedToolStripMenuItem.Name = "GetDeedToolStripMenuItem"
        Me.GetDeedToolStripMenuItem.Size = New System.Drawing.Size(196, 24)
        Me.GetDeedToolStripMenuItem.Text = "Get Deed..."
        '
        'butHelp
        '
        Me.butHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butHelp.Image = CType(resources.GetObject("butHelp.Image"), System.Drawing.Image)
        Me.butHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butHelp.Name = "butHelp"
        Me.butHelp.Size = New System.Drawing.Size(36, 36)
        Me.butHelp.Text = "Help"
        '
        'paninfo
        '
        Me.paninfo.Controls.Add(Me.TabControl1)
        Me.paninfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paninfo.Location = New System.Drawing.Point(0, 343)
        Me.paninfo.Name = "paninfo"
        Me.paninfo.Size = New System.Drawing.Size(724, 187)
        Me.paninfo.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(724, 187)
        Me.TabControl1.TabIndex = 21
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(716, 154)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Boundary"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(117, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(596, 148)
        Me.ListView1.TabIndex = 17
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "PT"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Lat"
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Lng"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Elev"
        Me.ColumnHeader4.Width = 83
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(114, 148)
        Me.Panel3.TabIndex = 22
        '
        'Button12
        '
        Me.Button12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button12.Location = New System.Drawing.Point(10, 85)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(89, 30)
        Me.Button12.TabIndex = 20
        Me.Button12.Text = "Clear PTS"
        Me.ToolTip1.SetToolTip(Me.Button12, "Clear points and map features")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(10, 13)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(89, 30)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.Button2, "Add the user point to the list" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(10, 49)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(89, 30)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Get PTS"
        Me.ToolTip1.SetToolTip(Me.Button3, "Clear points and map features")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Panel4)
        Me.TabPage7.Location = New System.Drawing.Point(4, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(716, 154)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Layers / Tiles"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.lsvDEM)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.cboAscDEM)
        Me.Panel4.Controls.Add(Me.txtXYZTiles)
        Me.Panel4.Controls.Add(Me.linkOpenXMLLayer)
        Me.Panel4.Controls.Add(Me.TextBox1)
        Me.Panel4.Controls.Add(Me.cboReferenceLayer)
        Me.Panel4.Controls.Add(Me.linkZoomTileCenter)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(716, 154)
        Me.Panel4.TabIndex = 61
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(245, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 20)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "DEM"
        '
        'lsvDEM
        '
        Me.lsvDEM.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lsvDEM.Dock = System.Windows.Forms.DockStyle.Left
        Me.lsvDEM.FullRowSelect = True
        Me.lsvDEM.GridLines = True
        Me.lsvDEM.Location = New System.Drawing.Point(0, 0)
        Me.lsvDEM.Name = "lsvDEM"
        Me.lsvDEM.Size = New System.Drawing.Size(168, 154)
        Me.lsvDEM.TabIndex = 63
        Me.lsvDEM.UseCompatibleStateImageBehavior = False
        Me.lsvDEM.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Item"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Value"
        Me.ColumnHeader6.Width = 100
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(254, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 20)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "Ref"
        '
        'cboAscDEM
        '
        Me.cboAscDEM.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboAscDEM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAscDEM.FormattingEnabled = True
        Me.cboAscDEM.Location = New System.Drawing.Point(292, 50)
        Me.cboAscDEM.Name = "cboAscDEM"
        Me.cboAscDEM.Size = New System.Drawing.Size(370, 28)
        Me.cboAscDEM.TabIndex = 61
        '
        'txtXYZTiles
        '
        Me.txtXYZTiles.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtXYZTiles.FormattingEnabled = True
        Me.txtXYZTiles.Location = New System.Drawing.Point(292, 84)
        Me.txtXYZTiles.Name = "txtXYZTiles"
        Me.txtXYZTiles.Size = New System.Drawing.Size(370, 28)
        Me.txtXYZTiles.TabIndex = 60
        '
        'linkOpenXMLLayer
        '
        Me.linkOpenXMLLayer.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.linkOpenXMLLayer.AutoSize = True
        Me.linkOpenXMLLayer.Location = New System.Drawing.Point(288, 123)
        Me.linkOpenXMLLayer.Name = "linkOpenXMLLayer"
        Me.linkOpenXMLLayer.Size = New System.Drawing.Size(156, 20)
        Me.linkOpenXMLLayer.TabIndex = 0
        Me.linkOpenXMLLayer.TabStop = True
        Me.linkOpenXMLLayer.Text = "Open Layer Manager..."
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox1.Location = New System.Drawing.Point(226, 84)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(59, 27)
        Me.TextBox1.TabIndex = 59
        Me.TextBox1.Text = "File://"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboReferenceLayer
        '
        Me.cboReferenceLayer.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboReferenceLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceLayer.FormattingEnabled = True
        Me.cboReferenceLayer.Location = New System.Drawing.Point(292, 16)
        Me.cboReferenceLayer.Name = "cboReferenceLayer"
        Me.cboReferenceLayer.Size = New System.Drawing.Size(370, 28)
        Me.cboReferenceLayer.TabIndex = 56
        '
        'linkZoomTileCenter
        '
        Me.linkZoomTileCenter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.linkZoomTileCenter.AutoSize = True
        Me.linkZoomTileCenter.Location = New System.Drawing.Point(520, 123)
        Me.linkZoomTileCenter.Name = "linkZoomTileCenter"
        Me.linkZoomTileCenter.Size = New System.Drawing.Size(142, 20)
        Me.linkZoomTileCenter.TabIndex = 58
        Me.linkZoomTileCenter.TabStop = True
        Me.linkZoomTileCenter.Text = "Zoom to Tile Center"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.ToolStrip2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(716, 154)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 28)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(710, 123)
        Me.DataGridView1.TabIndex = 1
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(710, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butClearAll, Me.statusLatLng, Me.linkFindLIDAR, Me.linkGoogleMaps, Me.linkNationalMap, Me.linkCheckforLidar, Me.statusZM})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 530)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(724, 29)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'butClearAll
        '
        Me.butClearAll.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.butClearAll.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.butClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.butClearAll.IsLink = True
        Me.butClearAll.Name = "butClearAll"
        Me.butClearAll.Size = New System.Drawing.Size(81, 24)
        Me.butClearAll.Text = "Clear Map"
        '
        'statusLatLng
        '
        Me.statusLatLng.Name = "statusLatLng"
        Me.statusLatLng.Size = New System.Drawing.Size(0, 24)
        '
        'linkFindLIDAR
        '
        Me.linkFindLIDAR.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkFindLIDAR.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkFindLIDAR.IsLink = True
        Me.linkFindLIDAR.Name = "linkFindLIDAR"
        Me.linkFindLIDAR.Size = New System.Drawing.Size(86, 24)
        Me.linkFindLIDAR.Text = "Find LIDAR"
        '
        'linkGoogleMaps
        '
        Me.linkGoogleMaps.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkGoogleMaps.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkGoogleMaps.IsLink = True
        Me.linkGoogleMaps.Name = "linkGoogleMaps"
        Me.linkGoogleMaps.Size = New System.Drawing.Size(102, 24)
        Me.linkGoogleMaps.Text = "Google Maps"
        Me.linkGoogleMaps.Visible = False
        '
        'linkNationalMap
        '
        Me.linkNationalMap.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkNationalMap.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkNationalMap.IsLink = True
        Me.linkNationalMap.Name = "linkNationalMap"
        Me.linkNationalMap.Size = New System.Drawing.Size(104, 24)
        Me.linkNationalMap.Text = "National Map"
        Me.linkNationalMap.Visible = False
        '
        'linkCheckforLidar
        '
        Me.linkCheckforLidar.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkCheckforLidar.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkCheckforLidar.IsLink = True
        Me.linkCheckforLidar.Name = "linkCheckforLidar"
        Me.linkCheckforLidar.Size = New System.Drawing.Size(103, 24)
        Me.linkCheckforLidar.Text = "Report LIDAR"
        Me.linkCheckforLidar.Visible = False
        '
        'statusZM
        '
        Me.statusZM.Name = "statusZM"
        Me.statusZM.Size = New System.Drawing.Size(34, 24)
        Me.statusZM.Text = "ZM:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmZMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 559)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmZMap"
        Me.Text = "frmZMap"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panLegend.ResumeLayout(False)
        Me.panLegend.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.paninfo.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
