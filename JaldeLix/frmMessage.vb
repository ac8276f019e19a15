''' <summary>
''' A message or question box. label1 holds the text; Button2 goes on (OK, or Yes when a caller
''' relabels it) and Button1 stops (Cancel or No). Cancel stays True unless Button2 closes the box.
''' </summary>
Public Class frmMessage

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
