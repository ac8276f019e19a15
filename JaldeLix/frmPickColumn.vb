''' <summary>
''' Records which button closed the dialog: m_Cancel starts True, Button1 keeps it True, Button2
''' sets it False, and callers read the result through Cancel.
''' </summary>
Public Class frmPickColumn
    Private m_Cancel As Boolean = True

    Friend Property Cancel() As Boolean
        Get
            Return (m_Cancel)
        End Get
        Set(value As Boolean)

        End Set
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
