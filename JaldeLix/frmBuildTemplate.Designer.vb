<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuildTemplate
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.butOpen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboTemplate = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkIncludeMap = New System.Windows.Forms.CheckBox()
        Me.chkPhotoHeader = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPrintReportName = New System.Windows.Forms.TextBox()
        Me.butUpdateName = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.panHeaders = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtWidth1 = New System.Windows.Forms.TextBox()
        Me.txtWidth2 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.panDefinition = New System.Windows.Forms.Panel()
        Me.butAdd2 = New System.Windows.Forms.Button()
        Me.butDelete2 = New System.Windows.Forms.Button()
        Me.butAdd1 = New System.Windows.Forms.Button()
        Me.butDelete1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboHeaders = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panHeaders.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.panDefinition.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(709, 468)
        Me.Panel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(709, 468)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.butOpen)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.cboTemplate)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(701, 440)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Template"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'butOpen
        '
        Me.butOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOpen.Location = New System.Drawing.Point(419, 218)
        Me.butOpen.Name = "butOpen"
        Me.butOpen.Size = New System.Drawing.Size(108, 43)
        Me.butOpen.TabIndex = 2
        Me.butOpen.Text = "Open"
        Me.butOpen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(121, 149)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Print Templates"
        '
        'cboTemplate
        '
        Me.cboTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTemplate.FormattingEnabled = True
        Me.cboTemplate.Location = New System.Drawing.Point(125, 167)
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.Size = New System.Drawing.Size(403, 23)
        Me.cboTemplate.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkIncludeMap)
        Me.TabPage4.Controls.Add(Me.chkPhotoHeader)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.txtPrintReportName)
        Me.TabPage4.Controls.Add(Me.butUpdateName)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(701, 442)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Settings"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'chkIncludeMap
        '
        Me.chkIncludeMap.AutoSize = True
        Me.chkIncludeMap.Location = New System.Drawing.Point(219, 138)
        Me.chkIncludeMap.Name = "chkIncludeMap"
        Me.chkIncludeMap.Size = New System.Drawing.Size(92, 19)
        Me.chkIncludeMap.TabIndex = 10
        Me.chkIncludeMap.Text = "Include Map"
        Me.chkIncludeMap.UseVisualStyleBackColor = True
        '
        'chkPhotoHeader
        '
        Me.chkPhotoHeader.AutoSize = True
        Me.chkPhotoHeader.Location = New System.Drawing.Point(75, 138)
        Me.chkPhotoHeader.Name = "chkPhotoHeader"
        Me.chkPhotoHeader.Size = New System.Drawing.Size(108, 19)
        Me.chkPhotoHeader.TabIndex = 9
        Me.chkPhotoHeader.Text = "Include Photos "
        Me.chkPhotoHeader.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(71, 60)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Print Report Name"
        '
        'txtPrintReportName
        '
        Me.txtPrintReportName.Location = New System.Drawing.Point(75, 78)
        Me.txtPrintReportName.Name = "txtPrintReportName"
        Me.txtPrintReportName.Size = New System.Drawing.Size(508, 23)
        Me.txtPrintReportName.TabIndex = 1
        '
        'butUpdateName
        '
        Me.butUpdateName.Location = New System.Drawing.Point(486, 226)
        Me.butUpdateName.Name = "butUpdateName"
        Me.butUpdateName.Size = New System.Drawing.Size(97, 39)
        Me.butUpdateName.TabIndex = 0
        Me.butUpdateName.Text = "Update"
        Me.butUpdateName.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.panHeaders)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(701, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Headers"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'panHeaders
        '
        Me.panHeaders.Controls.Add(Me.Button2)
        Me.panHeaders.Controls.Add(Me.Button5)
        Me.panHeaders.Controls.Add(Me.ListView1)
        Me.panHeaders.Controls.Add(Me.Button4)
        Me.panHeaders.Controls.Add(Me.txtHeader)
        Me.panHeaders.Controls.Add(Me.Button3)
        Me.panHeaders.Controls.Add(Me.txtWidth1)
        Me.panHeaders.Controls.Add(Me.txtWidth2)
        Me.panHeaders.Controls.Add(Me.Button1)
        Me.panHeaders.Controls.Add(Me.Label4)
        Me.panHeaders.Controls.Add(Me.Label2)
        Me.panHeaders.Controls.Add(Me.Label3)
        Me.panHeaders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panHeaders.Enabled = False
        Me.panHeaders.Location = New System.Drawing.Point(3, 3)
        Me.panHeaders.Name = "panHeaders"
        Me.panHeaders.Size = New System.Drawing.Size(695, 436)
        Me.panHeaders.TabIndex = 13
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(13, 9)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 37)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Add"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(283, 9)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(72, 37)
        Me.Button5.TabIndex = 12
        Me.Button5.Text = "Down"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(13, 50)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(441, 341)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Header Name"
        Me.ColumnHeader1.Width = 229
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Width 1"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Width 2"
        Me.ColumnHeader3.Width = 77
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ID"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(204, 9)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 37)
        Me.Button4.TabIndex = 11
        Me.Button4.Text = "Up"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'txtHeader
        '
        Me.txtHeader.Location = New System.Drawing.Point(478, 70)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(208, 56)
        Me.txtHeader.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(92, 9)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 37)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Delete"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtWidth1
        '
        Me.txtWidth1.Location = New System.Drawing.Point(478, 165)
        Me.txtWidth1.Name = "txtWidth1"
        Me.txtWidth1.Size = New System.Drawing.Size(208, 23)
        Me.txtWidth1.TabIndex = 2
        '
        'txtWidth2
        '
        Me.txtWidth2.Location = New System.Drawing.Point(478, 232)
        Me.txtWidth2.Name = "txtWidth2"
        Me.txtWidth2.Size = New System.Drawing.Size(208, 23)
        Me.txtWidth2.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(582, 291)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(105, 36)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Update"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(478, 213)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Width 2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(478, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Header"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(478, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Width 1"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.panDefinition)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(701, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Definition"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'panDefinition
        '
        Me.panDefinition.Controls.Add(Me.butAdd2)
        Me.panDefinition.Controls.Add(Me.butDelete2)
        Me.panDefinition.Controls.Add(Me.butAdd1)
        Me.panDefinition.Controls.Add(Me.butDelete1)
        Me.panDefinition.Controls.Add(Me.Label7)
        Me.panDefinition.Controls.Add(Me.cboHeaders)
        Me.panDefinition.Controls.Add(Me.Label5)
        Me.panDefinition.Controls.Add(Me.Label6)
        Me.panDefinition.Controls.Add(Me.ListView2)
        Me.panDefinition.Controls.Add(Me.ListView3)
        Me.panDefinition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panDefinition.Enabled = False
        Me.panDefinition.Location = New System.Drawing.Point(3, 3)
        Me.panDefinition.Name = "panDefinition"
        Me.panDefinition.Size = New System.Drawing.Size(695, 436)
        Me.panDefinition.TabIndex = 4
        '
        'butAdd2
        '
        Me.butAdd2.Location = New System.Drawing.Point(345, 46)
        Me.butAdd2.Name = "butAdd2"
        Me.butAdd2.Size = New System.Drawing.Size(72, 37)
        Me.butAdd2.TabIndex = 13
        Me.butAdd2.Text = "Add"
        Me.butAdd2.UseVisualStyleBackColor = True
        '
        'butDelete2
        '
        Me.butDelete2.Location = New System.Drawing.Point(425, 46)
        Me.butDelete2.Name = "butDelete2"
        Me.butDelete2.Size = New System.Drawing.Size(72, 37)
        Me.butDelete2.TabIndex = 14
        Me.butDelete2.Text = "Delete"
        Me.butDelete2.UseVisualStyleBackColor = True
        '
        'butAdd1
        '
        Me.butAdd1.Location = New System.Drawing.Point(17, 46)
        Me.butAdd1.Name = "butAdd1"
        Me.butAdd1.Size = New System.Drawing.Size(72, 37)
        Me.butAdd1.TabIndex = 11
        Me.butAdd1.Text = "Add"
        Me.butAdd1.UseVisualStyleBackColor = True
        '
        'butDelete1
        '
        Me.butDelete1.Location = New System.Drawing.Point(97, 46)
        Me.butDelete1.Name = "butDelete1"
        Me.butDelete1.Size = New System.Drawing.Size(72, 37)
        Me.butDelete1.TabIndex = 12
        Me.butDelete1.Text = "Delete"
        Me.butDelete1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 15)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Header"
        '
        'cboHeaders
        '
        Me.cboHeaders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHeaders.FormattingEnabled = True
        Me.cboHeaders.Location = New System.Drawing.Point(70, 15)
        Me.cboHeaders.Name = "cboHeaders"
        Me.cboHeaders.Size = New System.Drawing.Size(595, 23)
        Me.cboHeaders.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 391)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 15)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Column 1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(342, 391)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 15)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Column 2"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.Location = New System.Drawing.Point(17, 90)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(320, 297)
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Field"
        Me.ColumnHeader5.Width = 110
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Prompt (Alias)"
        Me.ColumnHeader6.Width = 140
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.Location = New System.Drawing.Point(345, 90)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(320, 297)
        Me.ListView3.TabIndex = 1
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Field"
        Me.ColumnHeader7.Width = 110
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Prompt (Alias)"
        Me.ColumnHeader8.Width = 140
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.WebBrowser1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(701, 442)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Preview"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(701, 442)
        Me.WebBrowser1.TabIndex = 0
        '
        'frmBuildTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 468)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmBuildTemplate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Workflow Print Templates"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.panHeaders.ResumeLayout(False)
        Me.panHeaders.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.panDefinition.ResumeLayout(False)
        Me.panDefinition.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtWidth2 As System.Windows.Forms.TextBox
    Friend WithEvents txtWidth1 As System.Windows.Forms.TextBox
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents butOpen As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents panHeaders As System.Windows.Forms.Panel
    Friend WithEvents panDefinition As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboHeaders As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPrintReportName As System.Windows.Forms.TextBox
    Friend WithEvents butUpdateName As System.Windows.Forms.Button
    Friend WithEvents butAdd2 As System.Windows.Forms.Button
    Friend WithEvents butDelete2 As System.Windows.Forms.Button
    Friend WithEvents butAdd1 As System.Windows.Forms.Button
    Friend WithEvents butDelete1 As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents chkPhotoHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeMap As System.Windows.Forms.CheckBox
End Class
