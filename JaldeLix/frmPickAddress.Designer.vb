<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPickAddress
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cboStreets = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cboInter = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cboAdd = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.txtGeoSearch = New System.Windows.Forms.TextBox()
        Me.radGeoSearch = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBox = New System.Windows.Forms.TextBox()
        Me.cboPoint = New System.Windows.Forms.ComboBox()
        Me.radPoint = New System.Windows.Forms.RadioButton()
        Me.cboCalcInter = New System.Windows.Forms.ComboBox()
        Me.txtAdd = New System.Windows.Forms.TextBox()
        Me.txtStreet = New System.Windows.Forms.TextBox()
        Me.radAddress = New System.Windows.Forms.RadioButton()
        Me.radStreet = New System.Windows.Forms.RadioButton()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.labLatLong = New System.Windows.Forms.Label()
        Me.radInter = New System.Windows.Forms.RadioButton()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.txtDMS = New System.Windows.Forms.TextBox()
        Me.txtDM = New System.Windows.Forms.TextBox()
        Me.radDMS = New System.Windows.Forms.RadioButton()
        Me.radDM = New System.Windows.Forms.RadioButton()
        Me.labLatLng2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(426, 257)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.cboStreets)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(418, 224)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Streets"
        '
        'cboStreets
        '
        Me.cboStreets.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboStreets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboStreets.FormattingEnabled = True
        Me.cboStreets.Location = New System.Drawing.Point(3, 3)
        Me.cboStreets.Name = "cboStreets"
        Me.cboStreets.Size = New System.Drawing.Size(412, 215)
        Me.cboStreets.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.cboInter)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(418, 224)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Intersections"
        '
        'cboInter
        '
        Me.cboInter.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboInter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboInter.FormattingEnabled = True
        Me.cboInter.Location = New System.Drawing.Point(3, 3)
        Me.cboInter.Name = "cboInter"
        Me.cboInter.Size = New System.Drawing.Size(412, 215)
        Me.cboInter.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.cboAdd)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(418, 224)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Addresses"
        '
        'cboAdd
        '
        Me.cboAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboAdd.FormattingEnabled = True
        Me.cboAdd.Location = New System.Drawing.Point(0, 0)
        Me.cboAdd.Name = "cboAdd"
        Me.cboAdd.Size = New System.Drawing.Size(418, 221)
        Me.cboAdd.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me.txtGeoSearch)
        Me.TabPage4.Controls.Add(Me.radGeoSearch)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.txtBox)
        Me.TabPage4.Controls.Add(Me.cboPoint)
        Me.TabPage4.Controls.Add(Me.radPoint)
        Me.TabPage4.Controls.Add(Me.cboCalcInter)
        Me.TabPage4.Controls.Add(Me.txtAdd)
        Me.TabPage4.Controls.Add(Me.txtStreet)
        Me.TabPage4.Controls.Add(Me.radAddress)
        Me.TabPage4.Controls.Add(Me.radStreet)
        Me.TabPage4.Controls.Add(Me.Button3)
        Me.TabPage4.Controls.Add(Me.labLatLong)
        Me.TabPage4.Controls.Add(Me.radInter)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(418, 224)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Calculate"
        '
        'txtGeoSearch
        '
        Me.txtGeoSearch.BackColor = System.Drawing.Color.Wheat
        Me.txtGeoSearch.Location = New System.Drawing.Point(96, 23)
        Me.txtGeoSearch.Name = "txtGeoSearch"
        Me.txtGeoSearch.Size = New System.Drawing.Size(314, 27)
        Me.txtGeoSearch.TabIndex = 13
        '
        'radGeoSearch
        '
        Me.radGeoSearch.AutoSize = True
        Me.radGeoSearch.Location = New System.Drawing.Point(9, 24)
        Me.radGeoSearch.Name = "radGeoSearch"
        Me.radGeoSearch.Size = New System.Drawing.Size(101, 24)
        Me.radGeoSearch.TabIndex = 12
        Me.radGeoSearch.Text = "GeoSearch"
        Me.radGeoSearch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(214, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Box(ft)"
        '
        'txtBox
        '
        Me.txtBox.Location = New System.Drawing.Point(262, 182)
        Me.txtBox.Name = "txtBox"
        Me.txtBox.Size = New System.Drawing.Size(65, 27)
        Me.txtBox.TabIndex = 10
        Me.txtBox.Text = "500"
        Me.txtBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboPoint
        '
        Me.cboPoint.FormattingEnabled = True
        Me.cboPoint.Location = New System.Drawing.Point(96, 139)
        Me.cboPoint.Name = "cboPoint"
        Me.cboPoint.Size = New System.Drawing.Size(314, 28)
        Me.cboPoint.Sorted = True
        Me.cboPoint.TabIndex = 9
        '
        'radPoint
        '
        Me.radPoint.AutoSize = True
        Me.radPoint.Location = New System.Drawing.Point(8, 139)
        Me.radPoint.Name = "radPoint"
        Me.radPoint.Size = New System.Drawing.Size(63, 24)
        Me.radPoint.TabIndex = 8
        Me.radPoint.Text = "Point"
        Me.radPoint.UseVisualStyleBackColor = True
        '
        'cboCalcInter
        '
        Me.cboCalcInter.FormattingEnabled = True
        Me.cboCalcInter.Location = New System.Drawing.Point(96, 110)
        Me.cboCalcInter.Name = "cboCalcInter"
        Me.cboCalcInter.Size = New System.Drawing.Size(314, 28)
        Me.cboCalcInter.Sorted = True
        Me.cboCalcInter.TabIndex = 7
        '
        'txtAdd
        '
        Me.txtAdd.Location = New System.Drawing.Point(96, 81)
        Me.txtAdd.Name = "txtAdd"
        Me.txtAdd.Size = New System.Drawing.Size(314, 27)
        Me.txtAdd.TabIndex = 5
        '
        'txtStreet
        '
        Me.txtStreet.Location = New System.Drawing.Point(96, 52)
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(314, 27)
        Me.txtStreet.TabIndex = 4
        '
        'radAddress
        '
        Me.radAddress.AutoSize = True
        Me.radAddress.Location = New System.Drawing.Point(9, 82)
        Me.radAddress.Name = "radAddress"
        Me.radAddress.Size = New System.Drawing.Size(83, 24)
        Me.radAddress.TabIndex = 3
        Me.radAddress.Text = "Address"
        Me.radAddress.UseVisualStyleBackColor = True
        '
        'radStreet
        '
        Me.radStreet.AutoSize = True
        Me.radStreet.Checked = True
        Me.radStreet.Location = New System.Drawing.Point(9, 53)
        Me.radStreet.Name = "radStreet"
        Me.radStreet.Size = New System.Drawing.Size(69, 24)
        Me.radStreet.TabIndex = 2
        Me.radStreet.TabStop = True
        Me.radStreet.Text = "Street"
        Me.radStreet.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(333, 180)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(77, 25)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Get Info"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'labLatLong
        '
        Me.labLatLong.AutoSize = True
        Me.labLatLong.Dock = System.Windows.Forms.DockStyle.Top
        Me.labLatLong.Location = New System.Drawing.Point(0, 0)
        Me.labLatLong.Name = "labLatLong"
        Me.labLatLong.Size = New System.Drawing.Size(111, 20)
        Me.labLatLong.TabIndex = 0
        Me.labLatLong.Text = "Current Lat,Lng:"
        '
        'radInter
        '
        Me.radInter.AutoSize = True
        Me.radInter.Location = New System.Drawing.Point(8, 110)
        Me.radInter.Name = "radInter"
        Me.radInter.Size = New System.Drawing.Size(107, 24)
        Me.radInter.TabIndex = 6
        Me.radInter.Text = "Intersection"
        Me.radInter.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.txtDMS)
        Me.TabPage5.Controls.Add(Me.txtDM)
        Me.TabPage5.Controls.Add(Me.radDMS)
        Me.TabPage5.Controls.Add(Me.radDM)
        Me.TabPage5.Controls.Add(Me.labLatLng2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(418, 224)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "XY"
        '
        'txtDMS
        '
        Me.txtDMS.Location = New System.Drawing.Point(96, 61)
        Me.txtDMS.Name = "txtDMS"
        Me.txtDMS.Size = New System.Drawing.Size(314, 27)
        Me.txtDMS.TabIndex = 10
        '
        'txtDM
        '
        Me.txtDM.Location = New System.Drawing.Point(96, 32)
        Me.txtDM.Name = "txtDM"
        Me.txtDM.Size = New System.Drawing.Size(314, 27)
        Me.txtDM.TabIndex = 9
        '
        'radDMS
        '
        Me.radDMS.AutoSize = True
        Me.radDMS.Location = New System.Drawing.Point(9, 62)
        Me.radDMS.Name = "radDMS"
        Me.radDMS.Size = New System.Drawing.Size(62, 24)
        Me.radDMS.TabIndex = 8
        Me.radDMS.TabStop = True
        Me.radDMS.Text = "DMS"
        Me.radDMS.UseVisualStyleBackColor = True
        '
        'radDM
        '
        Me.radDM.AutoSize = True
        Me.radDM.Checked = True
        Me.radDM.Location = New System.Drawing.Point(9, 33)
        Me.radDM.Name = "radDM"
        Me.radDM.Size = New System.Drawing.Size(54, 24)
        Me.radDM.TabIndex = 7
        Me.radDM.TabStop = True
        Me.radDM.Text = "DM"
        Me.radDM.UseVisualStyleBackColor = True
        '
        'labLatLng2
        '
        Me.labLatLng2.AutoSize = True
        Me.labLatLng2.Dock = System.Windows.Forms.DockStyle.Top
        Me.labLatLng2.Location = New System.Drawing.Point(0, 0)
        Me.labLatLng2.Name = "labLatLng2"
        Me.labLatLng2.Size = New System.Drawing.Size(111, 20)
        Me.labLatLng2.TabIndex = 6
        Me.labLatLng2.Text = "Current Lat,Lng:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 257)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(426, 67)
        Me.Panel1.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(208, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 36)
        Me.Button2.TabIndex = 11
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(314, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 36)
        Me.Button1.TabIndex = 12
        Me.Button1.TabStop = False
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmPickAddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 324)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPickAddress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pick"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cboStreets As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cboInter As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents cboAdd As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents radAddress As System.Windows.Forms.RadioButton
    Friend WithEvents radStreet As System.Windows.Forms.RadioButton
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents labLatLong As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBox As System.Windows.Forms.TextBox
    Friend WithEvents cboPoint As System.Windows.Forms.ComboBox
    Friend WithEvents radPoint As System.Windows.Forms.RadioButton
    Friend WithEvents cboCalcInter As System.Windows.Forms.ComboBox
    Friend WithEvents txtAdd As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents radInter As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents txtDMS As System.Windows.Forms.TextBox
    Friend WithEvents txtDM As System.Windows.Forms.TextBox
    Friend WithEvents radDMS As System.Windows.Forms.RadioButton
    Friend WithEvents radDM As System.Windows.Forms.RadioButton
    Friend WithEvents labLatLng2 As System.Windows.Forms.Label
    Friend WithEvents txtGeoSearch As System.Windows.Forms.TextBox
    Friend WithEvents radGeoSearch As System.Windows.Forms.RadioButton
End Class
