<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetMap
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
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.cboLineID = New System.Windows.Forms.ComboBox()
		Me.butTraceAllWater = New System.Windows.Forms.Button()
		Me.butTraceAll = New System.Windows.Forms.Button()
		Me.butTrace = New System.Windows.Forms.Button()
		Me.txtAllPaths = New System.Windows.Forms.TextBox()
		Me.butAllPaths = New System.Windows.Forms.Button()
		Me.butRoute = New System.Windows.Forms.Button()
		Me.cboTo = New System.Windows.Forms.ComboBox()
		Me.cboFrom = New System.Windows.Forms.ComboBox()
		Me.butResults = New System.Windows.Forms.Button()
		Me.butNetwork = New System.Windows.Forms.Button()
		Me.butFromQGIS = New System.Windows.Forms.Button()
		Me.MainMap = New GMap.NET.WindowsForms.GMapControl()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.cboLineID)
		Me.Panel1.Controls.Add(Me.butTraceAllWater)
		Me.Panel1.Controls.Add(Me.butTraceAll)
		Me.Panel1.Controls.Add(Me.butTrace)
		Me.Panel1.Controls.Add(Me.txtAllPaths)
		Me.Panel1.Controls.Add(Me.butAllPaths)
		Me.Panel1.Controls.Add(Me.butRoute)
		Me.Panel1.Controls.Add(Me.cboTo)
		Me.Panel1.Controls.Add(Me.cboFrom)
		Me.Panel1.Controls.Add(Me.butResults)
		Me.Panel1.Controls.Add(Me.butNetwork)
		Me.Panel1.Controls.Add(Me.butFromQGIS)
		Me.Panel1.Controls.Add(Me.MainMap)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(808, 519)
		Me.Panel1.TabIndex = 0
		'
		'cboLineID
		'
		Me.cboLineID.FormattingEnabled = True
		Me.cboLineID.Location = New System.Drawing.Point(147, 385)
		Me.cboLineID.Name = "cboLineID"
		Me.cboLineID.Size = New System.Drawing.Size(125, 24)
		Me.cboLineID.TabIndex = 17
		'
		'butTraceAllWater
		'
		Me.butTraceAllWater.Location = New System.Drawing.Point(147, 415)
		Me.butTraceAllWater.Name = "butTraceAllWater"
		Me.butTraceAllWater.Size = New System.Drawing.Size(125, 40)
		Me.butTraceAllWater.TabIndex = 16
		Me.butTraceAllWater.Text = "Trace All (Water)"
		Me.butTraceAllWater.UseVisualStyleBackColor = True
		'
		'butTraceAll
		'
		Me.butTraceAll.Location = New System.Drawing.Point(16, 415)
		Me.butTraceAll.Name = "butTraceAll"
		Me.butTraceAll.Size = New System.Drawing.Size(125, 40)
		Me.butTraceAll.TabIndex = 15
		Me.butTraceAll.Text = "Trace All (Sewer)"
		Me.butTraceAll.UseVisualStyleBackColor = True
		'
		'butTrace
		'
		Me.butTrace.Location = New System.Drawing.Point(16, 369)
		Me.butTrace.Name = "butTrace"
		Me.butTrace.Size = New System.Drawing.Size(125, 40)
		Me.butTrace.TabIndex = 14
		Me.butTrace.Text = "Trace (Sewer)"
		Me.butTrace.UseVisualStyleBackColor = True
		'
		'txtAllPaths
		'
		Me.txtAllPaths.Location = New System.Drawing.Point(16, 295)
		Me.txtAllPaths.Name = "txtAllPaths"
		Me.txtAllPaths.Size = New System.Drawing.Size(125, 22)
		Me.txtAllPaths.TabIndex = 13
		'
		'butAllPaths
		'
		Me.butAllPaths.Location = New System.Drawing.Point(16, 323)
		Me.butAllPaths.Name = "butAllPaths"
		Me.butAllPaths.Size = New System.Drawing.Size(125, 40)
		Me.butAllPaths.TabIndex = 12
		Me.butAllPaths.Text = "All Paths"
		Me.butAllPaths.UseVisualStyleBackColor = True
		'
		'butRoute
		'
		Me.butRoute.Location = New System.Drawing.Point(16, 249)
		Me.butRoute.Name = "butRoute"
		Me.butRoute.Size = New System.Drawing.Size(125, 40)
		Me.butRoute.TabIndex = 11
		Me.butRoute.Text = "Shortest"
		Me.butRoute.UseVisualStyleBackColor = True
		'
		'cboTo
		'
		Me.cboTo.FormattingEnabled = True
		Me.cboTo.Location = New System.Drawing.Point(16, 208)
		Me.cboTo.Name = "cboTo"
		Me.cboTo.Size = New System.Drawing.Size(125, 24)
		Me.cboTo.TabIndex = 10
		'
		'cboFrom
		'
		Me.cboFrom.FormattingEnabled = True
		Me.cboFrom.Location = New System.Drawing.Point(16, 168)
		Me.cboFrom.Name = "cboFrom"
		Me.cboFrom.Size = New System.Drawing.Size(125, 24)
		Me.cboFrom.TabIndex = 9
		'
		'butResults
		'
		Me.butResults.Location = New System.Drawing.Point(16, 111)
		Me.butResults.Margin = New System.Windows.Forms.Padding(4)
		Me.butResults.Name = "butResults"
		Me.butResults.Size = New System.Drawing.Size(125, 41)
		Me.butResults.TabIndex = 8
		Me.butResults.Text = "Results"
		Me.butResults.UseVisualStyleBackColor = True
		Me.butResults.Visible = False
		'
		'butNetwork
		'
		Me.butNetwork.Location = New System.Drawing.Point(16, 15)
		Me.butNetwork.Margin = New System.Windows.Forms.Padding(4)
		Me.butNetwork.Name = "butNetwork"
		Me.butNetwork.Size = New System.Drawing.Size(125, 41)
		Me.butNetwork.TabIndex = 7
		Me.butNetwork.Text = "Network"
		Me.butNetwork.UseVisualStyleBackColor = True
		'
		'butFromQGIS
		'
		Me.butFromQGIS.Location = New System.Drawing.Point(16, 63)
		Me.butFromQGIS.Margin = New System.Windows.Forms.Padding(4)
		Me.butFromQGIS.Name = "butFromQGIS"
		Me.butFromQGIS.Size = New System.Drawing.Size(125, 41)
		Me.butFromQGIS.TabIndex = 6
		Me.butFromQGIS.Text = "From QGIS"
		Me.butFromQGIS.UseVisualStyleBackColor = True
		Me.butFromQGIS.Visible = False
		'
		'MainMap
		'
		Me.MainMap.Bearing = 0!
		Me.MainMap.CanDragMap = True
		Me.MainMap.Dock = System.Windows.Forms.DockStyle.Fill
		Me.MainMap.GrayScaleMode = False
		Me.MainMap.LevelsKeepInMemmory = 5
		Me.MainMap.Location = New System.Drawing.Point(0, 0)
		Me.MainMap.Margin = New System.Windows.Forms.Padding(4)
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
		Me.MainMap.Size = New System.Drawing.Size(808, 519)
		Me.MainMap.TabIndex = 2
		Me.MainMap.Zoom = 0R
		'
		'frmNetMap
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(808, 519)
		Me.Controls.Add(Me.Panel1)
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "frmNetMap"
		Me.Text = "frmNetMap"
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents MainMap As GMap.NET.WindowsForms.GMapControl
	Friend WithEvents butNetwork As System.Windows.Forms.Button
	Friend WithEvents butFromQGIS As System.Windows.Forms.Button
	Friend WithEvents butResults As System.Windows.Forms.Button
	Friend WithEvents butRoute As System.Windows.Forms.Button
	Friend WithEvents cboTo As System.Windows.Forms.ComboBox
	Friend WithEvents cboFrom As System.Windows.Forms.ComboBox
	Friend WithEvents txtAllPaths As System.Windows.Forms.TextBox
	Friend WithEvents butAllPaths As System.Windows.Forms.Button
	Friend WithEvents butTrace As System.Windows.Forms.Button
	Friend WithEvents butTraceAll As System.Windows.Forms.Button
	Friend WithEvents cboLineID As System.Windows.Forms.ComboBox
	Friend WithEvents butTraceAllWater As System.Windows.Forms.Button
End Class
