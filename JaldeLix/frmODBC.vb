''' <summary>
''' Picks an ODBC connection: ComboBox2 lists "User" (type the DSN, user and password) and the
''' configured connections, which fill the boxes when chosen. ComboBox1 says whether tables or
''' views are listed. The caller builds the connection from txtDSN, TextBox1 (user) and TextBox2
''' (password). Cancel stays True unless OK closes the dialog.
''' </summary>
Public Class frmODBC

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Private Sub frmODBC_Load(sender As Object, e As EventArgs) Handles Me.Load
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Entry 0 is "User"; entry n is g_ODBCList(n - 1), as the callers fill the list.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedIndex <= 0 Then Exit Sub
        If ComboBox2.SelectedIndex > g_ODBCList.Count Then Exit Sub
        Dim odbcInfo As ODBCConnectionInfo = g_ODBCList(ComboBox2.SelectedIndex - 1)
        txtDSN.Text = odbcInfo.DSN
        TextBox1.Text = odbcInfo.UID
        TextBox2.Text = odbcInfo.PWD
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
