''' <summary>
''' Asks for the export folder (TextBox1) and the file name without extension (TextBox2). The
''' caller reads both when Cancel is False.
''' </summary>
Friend Class frmExport
    ''' <summary>
    ''' Starts True so closing the dialog any way but Export reads as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return (m_Cancel)
        End Get
    End Property

    Private Sub butBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBrowse.Click
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = TextBox1.Text
        If fbd.ShowDialog = DialogResult.OK Then TextBox1.Text = fbd.SelectedPath
        fbd.Dispose()
    End Sub

    Private Sub butExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butExport.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
