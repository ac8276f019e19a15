<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPFO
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
        Me.butRefresh = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtExportFolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLastExport = New System.Windows.Forms.TextBox()
        Me.butExportFiles = New System.Windows.Forms.Button()
        Me.butDiffCorr = New System.Windows.Forms.Button()
        Me.butDataDictEditor = New System.Windows.Forms.Button()
        Me.butDataTransfer = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butRefresh)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.label2)
        Me.Panel1.Controls.Add(Me.txtExportFolder)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtLastExport)
        Me.Panel1.Controls.Add(Me.butExportFiles)
        Me.Panel1.Controls.Add(Me.butDiffCorr)
        Me.Panel1.Controls.Add(Me.butDataDictEditor)
        Me.Panel1.Controls.Add(Me.butDataTransfer)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(538, 606)
        Me.Panel1.TabIndex = 0
        '
        'butRefresh
        '
        Me.butRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butRefresh.Location = New System.Drawing.Point(412, 64)
        Me.butRefresh.Name = "butRefresh"
        Me.butRefresh.Size = New System.Drawing.Size(115, 37)
        Me.butRefresh.TabIndex = 11
        Me.butRefresh.Text = "Refresh"
        Me.butRefresh.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(236, 182)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 15)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Exported Files"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(239, 200)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(287, 394)
        Me.ListView1.TabIndex = 9
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Name"
        Me.ColumnHeader1.Width = 192
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "FileSize"
        Me.ColumnHeader2.Width = 76
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "FileDate"
        Me.ColumnHeader3.Width = 147
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(236, 118)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(100, 15)
        Me.label2.TabIndex = 8
        Me.label2.Text = "Last Export Folder"
        '
        'txtExportFolder
        '
        Me.txtExportFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExportFolder.Location = New System.Drawing.Point(239, 137)
        Me.txtExportFolder.Name = "txtExportFolder"
        Me.txtExportFolder.ReadOnly = True
        Me.txtExportFolder.Size = New System.Drawing.Size(288, 23)
        Me.txtExportFolder.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(236, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Last Export Date"
        '
        'txtLastExport
        '
        Me.txtLastExport.Location = New System.Drawing.Point(239, 72)
        Me.txtLastExport.Name = "txtLastExport"
        Me.txtLastExport.ReadOnly = True
        Me.txtLastExport.Size = New System.Drawing.Size(159, 23)
        Me.txtLastExport.TabIndex = 5
        '
        'butExportFiles
        '
        Me.butExportFiles.Location = New System.Drawing.Point(34, 182)
        Me.butExportFiles.Name = "butExportFiles"
        Me.butExportFiles.Size = New System.Drawing.Size(189, 59)
        Me.butExportFiles.TabIndex = 4
        Me.butExportFiles.Text = "Export Files"
        Me.butExportFiles.UseVisualStyleBackColor = True
        '
        'butDiffCorr
        '
        Me.butDiffCorr.Location = New System.Drawing.Point(34, 118)
        Me.butDiffCorr.Name = "butDiffCorr"
        Me.butDiffCorr.Size = New System.Drawing.Size(189, 58)
        Me.butDiffCorr.TabIndex = 3
        Me.butDiffCorr.Text = "Differential Correction"
        Me.butDiffCorr.UseVisualStyleBackColor = True
        '
        'butDataDictEditor
        '
        Me.butDataDictEditor.Location = New System.Drawing.Point(34, 287)
        Me.butDataDictEditor.Name = "butDataDictEditor"
        Me.butDataDictEditor.Size = New System.Drawing.Size(189, 58)
        Me.butDataDictEditor.TabIndex = 2
        Me.butDataDictEditor.Text = "Data Dictionary Editor"
        Me.butDataDictEditor.UseVisualStyleBackColor = True
        '
        'butDataTransfer
        '
        Me.butDataTransfer.Location = New System.Drawing.Point(34, 53)
        Me.butDataTransfer.Name = "butDataTransfer"
        Me.butDataTransfer.Size = New System.Drawing.Size(189, 59)
        Me.butDataTransfer.TabIndex = 1
        Me.butDataTransfer.Text = "Data Transfer Tool"
        Me.butDataTransfer.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(34, 351)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(189, 58)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "PFO Settings"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmPFO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 606)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmPFO"
        Me.Text = "Form1"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents butDataTransfer As System.Windows.Forms.Button
    Friend WithEvents butDataDictEditor As System.Windows.Forms.Button
    Friend WithEvents butDiffCorr As System.Windows.Forms.Button
    Friend WithEvents butExportFiles As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents txtExportFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLastExport As System.Windows.Forms.TextBox
    Friend WithEvents butRefresh As System.Windows.Forms.Button
End Class
