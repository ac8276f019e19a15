<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPFOSettings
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
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optManual = New System.Windows.Forms.RadioButton
        Me.optAuto = New System.Windows.Forms.RadioButton
        Me.cmdUpdater = New System.Windows.Forms.Button
        Me.txtUpdater = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdProjectChanger = New System.Windows.Forms.Button
        Me.txtProjectChanger = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdQuickPlan = New System.Windows.Forms.Button
        Me.txtQuickPlan = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdDataXFer = New System.Windows.Forms.Button
        Me.txtDataXFer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdPFO = New System.Windows.Forms.Button
        Me.txtPFO = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.pnlMain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.GroupBox1)
        Me.pnlMain.Controls.Add(Me.cmdUpdater)
        Me.pnlMain.Controls.Add(Me.txtUpdater)
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.cmdProjectChanger)
        Me.pnlMain.Controls.Add(Me.txtProjectChanger)
        Me.pnlMain.Controls.Add(Me.Label5)
        Me.pnlMain.Controls.Add(Me.cmdSave)
        Me.pnlMain.Controls.Add(Me.cmdQuickPlan)
        Me.pnlMain.Controls.Add(Me.txtQuickPlan)
        Me.pnlMain.Controls.Add(Me.Label3)
        Me.pnlMain.Controls.Add(Me.cmdDataXFer)
        Me.pnlMain.Controls.Add(Me.txtDataXFer)
        Me.pnlMain.Controls.Add(Me.Label2)
        Me.pnlMain.Controls.Add(Me.cmdPFO)
        Me.pnlMain.Controls.Add(Me.txtPFO)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(574, 359)
        Me.pnlMain.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.optManual)
        Me.GroupBox1.Controls.Add(Me.optAuto)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 280)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(452, 75)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Project Changer: "
        Me.GroupBox1.Visible = False
        '
        'optManual
        '
        Me.optManual.AutoSize = True
        Me.optManual.Location = New System.Drawing.Point(7, 49)
        Me.optManual.Name = "optManual"
        Me.optManual.Size = New System.Drawing.Size(94, 19)
        Me.optManual.TabIndex = 1
        Me.optManual.Text = "Manual Load"
        Me.optManual.UseVisualStyleBackColor = True
        '
        'optAuto
        '
        Me.optAuto.AutoSize = True
        Me.optAuto.Checked = True
        Me.optAuto.Location = New System.Drawing.Point(7, 21)
        Me.optAuto.Name = "optAuto"
        Me.optAuto.Size = New System.Drawing.Size(167, 19)
        Me.optAuto.TabIndex = 0
        Me.optAuto.TabStop = True
        Me.optAuto.Text = "Open when GPS2GIS Loads"
        Me.optAuto.UseVisualStyleBackColor = True
        '
        'cmdUpdater
        '
        Me.cmdUpdater.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdater.Location = New System.Drawing.Point(536, 225)
        Me.cmdUpdater.Name = "cmdUpdater"
        Me.cmdUpdater.Size = New System.Drawing.Size(25, 21)
        Me.cmdUpdater.TabIndex = 14
        Me.cmdUpdater.Text = "..."
        '
        'txtUpdater
        '
        Me.txtUpdater.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdater.ForeColor = System.Drawing.Color.Black
        Me.txtUpdater.Location = New System.Drawing.Point(6, 223)
        Me.txtUpdater.Name = "txtUpdater"
        Me.txtUpdater.ReadOnly = True
        Me.txtUpdater.Size = New System.Drawing.Size(532, 23)
        Me.txtUpdater.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(6, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(556, 17)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Updater Utility Location:"
        '
        'cmdProjectChanger
        '
        Me.cmdProjectChanger.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProjectChanger.Location = New System.Drawing.Point(536, 176)
        Me.cmdProjectChanger.Name = "cmdProjectChanger"
        Me.cmdProjectChanger.Size = New System.Drawing.Size(25, 21)
        Me.cmdProjectChanger.TabIndex = 11
        Me.cmdProjectChanger.Text = "..."
        '
        'txtProjectChanger
        '
        Me.txtProjectChanger.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectChanger.ForeColor = System.Drawing.Color.Black
        Me.txtProjectChanger.Location = New System.Drawing.Point(6, 175)
        Me.txtProjectChanger.Name = "txtProjectChanger"
        Me.txtProjectChanger.ReadOnly = True
        Me.txtProjectChanger.Size = New System.Drawing.Size(532, 23)
        Me.txtProjectChanger.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(8, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(556, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Project Changer Location:"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(463, 318)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(102, 34)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "Save Settings"
        '
        'cmdQuickPlan
        '
        Me.cmdQuickPlan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQuickPlan.Location = New System.Drawing.Point(536, 129)
        Me.cmdQuickPlan.Name = "cmdQuickPlan"
        Me.cmdQuickPlan.Size = New System.Drawing.Size(25, 21)
        Me.cmdQuickPlan.TabIndex = 6
        Me.cmdQuickPlan.Text = "..."
        '
        'txtQuickPlan
        '
        Me.txtQuickPlan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuickPlan.ForeColor = System.Drawing.Color.Black
        Me.txtQuickPlan.Location = New System.Drawing.Point(6, 126)
        Me.txtQuickPlan.Name = "txtQuickPlan"
        Me.txtQuickPlan.ReadOnly = True
        Me.txtQuickPlan.Size = New System.Drawing.Size(532, 23)
        Me.txtQuickPlan.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(6, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(556, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Quick Plan Utility Location:"
        '
        'cmdDataXFer
        '
        Me.cmdDataXFer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDataXFer.Location = New System.Drawing.Point(536, 78)
        Me.cmdDataXFer.Name = "cmdDataXFer"
        Me.cmdDataXFer.Size = New System.Drawing.Size(25, 24)
        Me.cmdDataXFer.TabIndex = 4
        Me.cmdDataXFer.Text = "..."
        '
        'txtDataXFer
        '
        Me.txtDataXFer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataXFer.ForeColor = System.Drawing.Color.Black
        Me.txtDataXFer.Location = New System.Drawing.Point(6, 78)
        Me.txtDataXFer.Name = "txtDataXFer"
        Me.txtDataXFer.ReadOnly = True
        Me.txtDataXFer.Size = New System.Drawing.Size(532, 23)
        Me.txtDataXFer.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(6, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(556, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Data Transfer Utility Location:"
        '
        'cmdPFO
        '
        Me.cmdPFO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPFO.Location = New System.Drawing.Point(536, 29)
        Me.cmdPFO.Name = "cmdPFO"
        Me.cmdPFO.Size = New System.Drawing.Size(25, 21)
        Me.cmdPFO.TabIndex = 2
        Me.cmdPFO.Text = "..."
        '
        'txtPFO
        '
        Me.txtPFO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPFO.ForeColor = System.Drawing.Color.Black
        Me.txtPFO.Location = New System.Drawing.Point(6, 29)
        Me.txtPFO.Name = "txtPFO"
        Me.txtPFO.ReadOnly = True
        Me.txtPFO.Size = New System.Drawing.Size(532, 23)
        Me.txtPFO.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(556, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "PathFinder Office Installation Directory:"
        '
        'frmPFOSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 359)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmPFOSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PFO Settings"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optManual As System.Windows.Forms.RadioButton
    Friend WithEvents optAuto As System.Windows.Forms.RadioButton
    Friend WithEvents cmdUpdater As System.Windows.Forms.Button
    Friend WithEvents txtUpdater As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdProjectChanger As System.Windows.Forms.Button
    Friend WithEvents txtProjectChanger As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdQuickPlan As System.Windows.Forms.Button
    Friend WithEvents txtQuickPlan As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdDataXFer As System.Windows.Forms.Button
    Friend WithEvents txtDataXFer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdPFO As System.Windows.Forms.Button
    Friend WithEvents txtPFO As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
