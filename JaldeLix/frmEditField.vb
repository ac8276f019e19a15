''' <summary>
''' Defines one form field: name (txtName, with the table's columns offered), prompt, type,
''' default, read-only (CheckBox1) and required (CheckBox2). List types keep their options in
''' ListBox1 as "value;display". Cancel stays True unless OK closes the dialog.
''' </summary>
Public Class frmEditField

    Private m_Cancel As Boolean = True

    ''' <summary>
    ''' The workflow connection of the form being edited.
    ''' </summary>
    Friend ODBC As ODBCConnectionInfo

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    ''' <summary>
    ''' The list controls are used only by the list types. "List - Yes,No,NA" always holds the
    ''' three fixed options.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged
        Dim isList As Boolean = cboType.Text.ToLower.StartsWith("list")
        ListBox1.Enabled = isList
        txtItem.Enabled = isList
        butAddItem.Enabled = isList
        butRemoveItem.Enabled = isList
        If cboType.Text.ToLower = "list - yes,no,na" Then
            ListBox1.Items.Clear()
            ListBox1.Items.Add("NA;NA")
            ListBox1.Items.Add("Yes;Yes")
            ListBox1.Items.Add("No;No")
        End If
    End Sub

    ''' <summary>
    ''' An option without ";" is stored as its own display, so "Red" becomes "Red;Red".
    ''' </summary>
    Private Sub butAddItem_Click(sender As Object, e As EventArgs) Handles butAddItem.Click
        Dim strItem As String = txtItem.Text.Trim
        If strItem = "" Then Exit Sub
        If Not strItem.Contains(";") Then strItem = strItem & ";" & strItem
        ListBox1.Items.Add(strItem)
        txtItem.Text = ""
    End Sub

    Private Sub butRemoveItem_Click(sender As Object, e As EventArgs) Handles butRemoveItem.Click
        If ListBox1.SelectedIndex >= 0 Then ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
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
