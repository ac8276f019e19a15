''' <summary>
''' Asks for a latitude (TextBox1) and longitude (TextBox2) in decimal degrees. Cancel stays True
''' unless Find closes the dialog.
''' </summary>
Public Class frmFindonMap

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub
End Class
