''' <summary>
''' Export options: CheckBox1 with ComboBox1 (index 1 = WGS84 to NAD83) shifts the datum; CheckBox2
''' with RadioButton1 (LINKID) or RadioButton2 (R_MUID_G) takes MUID_G from a link field. Cancel
''' stays True unless OK closes the dialog.
''' </summary>
Public Class frmExportSettings

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub frmExportSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub
End Class
