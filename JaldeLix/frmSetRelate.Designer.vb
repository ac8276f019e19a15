<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetRelate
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboTables = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboLayerFields = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboRelateField = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboPrintTemplate = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Related Table"
        '
        'cboTables
        '
        Me.cboTables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboTables.FormattingEnabled = True
        Me.cboTables.Location = New System.Drawing.Point(120, 12)
        Me.cboTables.Name = "cboTables"
        Me.cboTables.Size = New System.Drawing.Size(250, 21)
        Me.cboTables.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Layer Field"
        '
        'cboLayerFields
        '
        Me.cboLayerFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboLayerFields.FormattingEnabled = True
        Me.cboLayerFields.Location = New System.Drawing.Point(120, 39)
        Me.cboLayerFields.Name = "cboLayerFields"
        Me.cboLayerFields.Size = New System.Drawing.Size(250, 21)
        Me.cboLayerFields.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Relate Field"
        '
        'cboRelateField
        '
        Me.cboRelateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboRelateField.FormattingEnabled = True
        Me.cboRelateField.Location = New System.Drawing.Point(120, 66)
        Me.cboRelateField.Name = "cboRelateField"
        Me.cboRelateField.Size = New System.Drawing.Size(250, 21)
        Me.cboRelateField.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Print Template"
        '
        'cboPrintTemplate
        '
        Me.cboPrintTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboPrintTemplate.FormattingEnabled = True
        Me.cboPrintTemplate.Location = New System.Drawing.Point(120, 93)
        Me.cboPrintTemplate.Name = "cboPrintTemplate"
        Me.cboPrintTemplate.Size = New System.Drawing.Size(250, 21)
        Me.cboPrintTemplate.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(294, 129)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(78, 40)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmSetRelate
        '
        Me.AcceptButton = Me.Button2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 181)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.cboPrintTemplate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboRelateField)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboLayerFields)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboTables)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmSetRelate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Relate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTables As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboLayerFields As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboRelateField As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboPrintTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
