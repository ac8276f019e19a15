''' <summary>
''' Pick list: the caller fills ListBox1 (and may set its SelectionMode and the caption), shows
''' the dialog and reads the selection when Cancel is False. Also used by JaldeLix.
''' </summary>
Public Class frmPickTable
    ''' <summary>
    ''' Starts True so closing the dialog any way but OK reads as cancelled.
    ''' </summary>
    Private m_Cancel As Boolean = True

    Public ReadOnly Property Cancel() As Boolean
        Get
            Return (m_Cancel)
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        m_Cancel = False
        Me.Close()
    End Sub
End Class
