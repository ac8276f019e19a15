''' <summary>
''' Names a drawn feature before it is saved as a layer file (TextBox1), with the height and
''' beginning station the route layers keep. Cancel stays True unless OK closes the dialog.
''' </summary>
Public Class frmSaveFeature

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
