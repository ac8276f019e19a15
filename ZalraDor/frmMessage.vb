''' <summary>
''' Message box with Yes and No. Cancel is False only after Yes; the caller may hide Yes and
''' relabel No as OK.
''' </summary>
Friend Class frmMessage
    ''' <summary>
    ''' Starts True so closing the dialog any way but Yes reads as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return (m_Cancel)
        End Get
    End Property

    Private Sub butYes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butYes.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNo.Click
        m_Cancel = True
        Me.Close()
    End Sub
End Class
