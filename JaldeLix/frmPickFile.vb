''' <summary>
''' Picks a file in one folder to open or save. Type is "open" or "save"; LoadFiles lists the
''' folder; a listed file or a typed name gives SelectedFile (the full path). Cancel stays True
''' unless Open or Save closes the dialog with a name.
''' </summary>
Public Class frmPickFile

    Private m_Cancel As Boolean = True
    Private m_Type As String = "open"
    Private m_Folder As String = ""
    Private m_SelectedFile As String = ""

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    Friend Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value.ToLower
            If m_Type = "save" Then
                Button2.Text = "Save"
                Me.Text = "Save File"
            Else
                Button2.Text = "Open"
                Me.Text = "Open File"
            End If
        End Set
    End Property

    Friend ReadOnly Property SelectedFile() As String
        Get
            Return m_SelectedFile
        End Get
    End Property

    Friend Sub LoadFiles(ByVal argFolder As String)
        m_Folder = argFolder
        ListBox1.Items.Clear()
        Try
            For Each strFile As String In IO.Directory.GetFiles(argFolder)
                ListBox1.Items.Add(IO.Path.GetFileName(strFile))
            Next
        Catch ex As Exception
            AddGsGOErr("frmPickFile", "LoadFiles", ex.Message)
        End Try
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex >= 0 Then TextBox1.Text = ListBox1.SelectedItem.ToString
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex >= 0 Then Button2.PerformClick()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_Cancel = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Without a name the dialog stays open. A file to open must exist.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim strName As String = TextBox1.Text.Trim
        If strName = "" Then Exit Sub
        Dim strFile As String = CheckforSlash(m_Folder) & strName
        If m_Type <> "save" And Not IO.File.Exists(strFile) Then Exit Sub
        m_SelectedFile = strFile
        m_Cancel = False
        Me.Close()
    End Sub
End Class
