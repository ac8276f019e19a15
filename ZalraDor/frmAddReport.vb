''' <summary>
''' Asks for a user report: its name (TextBox1), the view or .sql.txt file it shows (ComboBox1)
''' and the folder it is listed under (ComboBox2). The caller fills both lists and reads the
''' three values when Cancel is False.
''' </summary>
Friend Class frmAddReport
    ''' <summary>
    ''' Starts True so closing the dialog any way but OK reads as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return (m_Cancel)
        End Get
    End Property

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOK.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
