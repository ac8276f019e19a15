Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        '
        'DownloadGPSLogsToolStripMenuItem
        '
        Me.DownloadGPSLogsToolStripMenuItem.Name = "DownloadGPSLogsToolStripMenuItem"
        Me.DownloadGPSLogsToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.DownloadGPSLogsToolStripMenuItem.Text = "Download GPS Logs..."
        '
        'ToolStripSeparator43
        '
        Me.ToolStripSeparator43.Name = "ToolStripSeparator43"
        Me.ToolStripSeparator43.Size = New System.Drawing.Size(218, 6)
        '
        'DalneRexCloudReportBuilderToolStripMenuItem
        '
        Me.DalneRexCloudReportBuilderToolStripMenuItem.Name = "DalneRexCloudReportBuilderToolStripMenuItem"
        Me.DalneRexCloudReportBuilderToolStripMenuItem.Size = New System.Drawing.Size(221, 24)
        Me.DalneRexCloudReportBuilderToolStripMenuItem.Text = "GC Report Builder..."
        '
        'butHelp
        '
        Me.butHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.helpQuickStartToolStripMenuItem, Me.DArticlesToolStripMenuItem, Me.helpGOPlusToolStripMenuItem, Me.helpPublishingToolStripMenuItem, Me.helpDataManagementToolStripMenuItem, Me.helpFieldFormsToolStripMenuItem})
        Me.butHelp.Image = CType(resources.GetObject("butHelp.Image"), System.Drawing.Image)
        Me.butHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butHelp.Name = "butHelp"
        Me.butHelp.Size = New System.Drawing.Size(40, 28)
        Me.butHelp.Text = "Help"
        '
        'helpQuickStartToolStripMenuItem
        '
        Me.helpQuickStartToolStripMenuItem.Image = My.Resources.Resources.question
        Me.helpQuickStartToolStripMenuItem.Name = "helpQuickStartToolStripMenuItem"
        Me.helpQuickStartToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.helpQuickStartToolStripMenuItem.Text = "Quick Start..."
        '
        'DArticlesToolStripMenuItem
        '
        Me.DArticlesToolStripMenuItem.Image = CType(resources.GetObject("DArticlesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DArticlesToolStripMenuItem.Name = "DArticlesToolStripMenuItem"
        Me.DArticlesToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.DArticlesToolStripMenuItem.Text = "AM Tools.."
        '
        'helpGOPlusToolStripMenuItem
        '
        Me.helpGOPlusToolStripMenuItem.Image = My.Resources.Resources.question
        Me.helpGOPlusToolStripMenuItem.Name = "helpGOPlusToolStripMenuItem"
        Me.helpGOPlusToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.helpGOPlusToolStripMenuItem.Text = "GO Plus..."
        '
        'helpPublishingToolStripMenuItem
        '
        Me.helpPublishingToolStripMenuItem.Image = My.Resources.Resources.question
        Me.helpPublishingToolStripMenuItem.Name = "helpPublishingToolStripMenuItem"
        Me.helpPublishingToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.helpPublishingToolStripMenuItem.Text = "Publishing..."
        '
        'helpDataManagementToolStripMenuItem
        '
        Me.helpDataManagementToolStripMenuItem.Image = My.Resources.Resources.question
        Me.helpDataManagementToolStripMenuItem.Name = "helpDataManagementToolStripMenuItem"
        Me.helpDataManagementToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.helpDataManagementToolStripMenuItem.Text = "Data Management..."
        '
        'helpFieldFormsToolStripMenuItem
        '
        Me.helpFieldFormsToolStripMenuItem.Image = My.Resources.Resources.question
        Me.helpFieldFormsToolStripMenuItem.Name = "helpFieldFormsToolStripMenuItem"
        Me.helpFieldFormsToolStripMenuItem.Size = New System.Drawing.Size(219, 30)
        Me.helpFieldFormsToolStripMenuItem.Text = "Field Forms..."
        '
        'cboAutoProcess
        '
        Me.cboAutoProcess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoProcess.DropDownWidth = 75
        Me.cboAutoProcess.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboAutoProcess.Items.AddRange(New Object() {"ON", "OFF"})
        Me.cboAutoProcess.Name = "cboAutoProcess"
        Me.cboAutoProcess.Size = New System.Drawing.Size(75, 31)
        Me.cboAutoProcess.ToolTipText = "AutoProcess Setting"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 31)
        '
        'butMap
        '
        Me.butMap.CheckOnClick = True
        Me.butMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butMap.Image = My.Resources.Resources.map
        Me.butMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butMap.Name = "butMap"
        Me.butMap.Size = New System.Drawing.Size(28, 28)
        Me.butMap.Text = "DalneRex Z-Tools"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 31)
        '
        'tlDashboard
        '
        Me.tlDashboard.AutoToolTip = True
        Me.tlDashboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlDashboard.Enabled = False
        Me.tlDashboard.Image = CType(resources.GetObject("tlDashboard.Image"), System.Drawing.Image)
        Me.tlDashboard.Name = "tlDashboard"
        Me.tlDashboard.Size = New System.Drawing.Size(36, 31)
        Me.tlDashboard.Text = "Dashboard"
        '
        'butStartQGIS
        '
        Me.butStartQGIS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butStartQGIS.Image = CType(resources.GetObject("butStartQGIS.Image"), System.Drawing.Image)
        Me.butStartQGIS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butStartQGIS.Name = "butStartQGIS"
        Me.butStartQGIS.Size = New System.Drawing.Size(28, 28)
        Me.butStartQGIS.Text = "QGIS"
        Me.butStartQGIS.Visible = False
        '
        'butgalverio
        '
        Me.butgalverio.ForeColor = System.Drawing.Color.ForestGreen
        Me.butgalverio.Name = "butgalverio"
        Me.butgalverio.Size = New System.Drawing.Size(113, 28)
        Me.butgalverio.Text = "vendor.example"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelGoPlan, Me.ToolStripStatusLabel1, Me.statusLabelAcct, Me.statusLabelExpires, Me.StatusLabelProject, Me.labelUpdateisAvailable, Me.labelWFChanges})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 524)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(880, 29)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'labelGoPlan
        '
        Me.labelGoPlan.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.labelGoPlan.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.labelGoPlan.Name = "labelGoPlan"
        Me.labelGoPlan.Size = New System.Drawing.Size(59, 24)
        Me.labelGoPlan.Text = "Bronze"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(36, 24)
        Me.ToolStripStatusLabel1.Text = "DB:"
        '
        'statusLabelAcct
        '
        Me.statusLabelAcct.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusLabelAcct.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusLabelAcct.Name = "statusLabelAcct"
        Me.statusLabelAcct.Size = New System.Drawing.Size(45, 24)
        Me.statusLabelAcct.Text = "Acct:"
        '
        'statusLabelExpires
        '
        Me.statusLabelExpires.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusLabelExpires.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusLabelExpires.Name = "statusLabelExpires"
        Me.statusLabelExpires.Size = New System.Drawing.Size(40, 24)
        Me.statusLabelExpires.Text = "Exp:"
        '
        'StatusLabelProject
        '
        Me.StatusLabelProject.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusLabelProject.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusLabelProject.Name = "StatusLabelProject"
        Me.StatusLabelProject.Size = New System.Drawing.Size(24, 24)
        Me.StatusLabelProject.Text = "P:"
        '
        'labelUpdateisAvailable
        '
        Me.labelUpdateisAvailable.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.labelUpdateisAvailable.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.labelUpdateisAvailable.ForeColor = System.Drawing.Color.Blue
        Me.labelUpdateisAvailable.Name = "labelUpdateisAvailable"
        Me.labelUpdateisAvailable.Size = New System.Drawing.Size(142, 24)
        Me.labelUpdateisAvailable.Text = "Update Is Available"
        Me.labelUpdateisAvailable.Visible = False
        '
        'labelWFChanges
        '
        Me.labelWFChanges.ForeColor = System.Drawing.Color.Red
        Me.labelWFChanges.Name = "labelWFChanges"
        Me.labelWFChanges.Size = New System.Drawing.Size(197, 24)
        Me.labelWFChanges.Text = "Workflow Changes Detected"
        Me.labelWFChanges.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(880, 553)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DalneRex GO Cloud - AM Tools"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage16.PerformLayout()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage27.ResumeLayout(False)
        Me.TabPage27.PerformLayout()
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.ResumeLayout(False)
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage18.PerformLayout()
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage22.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip8.ResumeLayout(False)
        Me.ToolStrip8.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl8.ResumeLayout(False)
        Me.TabPage43.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDashMedia.ResumeLayout(False)
        Me.panDashMedia.PerformLayout()
        Me.TabPage44.ResumeLayout(False)
        CType(Me.DataGridView12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage24.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage21.ResumeLayout(False)
        Me.TabPage25.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage29.ResumeLayout(False)
        Me.TabPage29.PerformLayout()
        Me.TabPage30.ResumeLayout(False)
        Me.TabPage30.PerformLayout()
        Me.SplitContainer12.Panel1.ResumeLayout(False)
        Me.SplitContainer12.Panel1.PerformLayout()
        Me.SplitContainer12.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer12.ResumeLayout(False)
        CType(Me.DataGridView8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip3.ResumeLayout(False)
        Me.StatusStrip3.PerformLayout()
        Me.SplitContainer13.Panel1.ResumeLayout(False)
        Me.SplitContainer13.Panel1.PerformLayout()
        Me.SplitContainer13.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer13.ResumeLayout(False)
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        CType(Me.picImage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.TabPage37.ResumeLayout(False)
        Me.TabPage37.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage39.ResumeLayout(False)
        Me.TabPage38.ResumeLayout(False)
        Me.TabPage36.ResumeLayout(False)
        Me.TabPage36.PerformLayout()
        Me.TabPage31.ResumeLayout(False)
        Me.TabControl7.ResumeLayout(False)
        Me.TabPage32.ResumeLayout(False)
        Me.TabPage32.PerformLayout()
        Me.TabPage33.ResumeLayout(False)
        CType(Me.DataGridView9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.TabPage35.ResumeLayout(False)
        Me.TabPage34.ResumeLayout(False)
        Me.SplitContainer14.Panel1.ResumeLayout(False)
        Me.SplitContainer14.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer14.ResumeLayout(False)
        Me.SplitContainer15.Panel1.ResumeLayout(False)
        Me.SplitContainer15.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer15.ResumeLayout(False)
        CType(Me.DataGridView10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.SplitContainer16.Panel1.ResumeLayout(False)
        Me.SplitContainer16.Panel1.PerformLayout()
        Me.SplitContainer16.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer16.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.TabPage20.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage15.PerformLayout()
        Me.TabPage28.ResumeLayout(False)
        Me.panAnalyzer.ResumeLayout(False)
        Me.TabPage26.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TabPage40.ResumeLayout(False)
        Me.TabPage41.ResumeLayout(False)
        Me.panAccount.ResumeLayout(False)
        Me.panAccount.PerformLayout()
        Me.TabPage42.ResumeLayout(False)
        Me.TabPage42.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
 
End Class
