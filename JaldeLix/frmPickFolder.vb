''' <summary>
''' Picks a folder from a tree of the Documents folder and the drives. The chosen folder is shown
''' in txtFolder and its GeoSearch layers (*.gse.xml) are listed in ListView1 to be checked; each
''' item's Name is the file's full path. Cancel stays True unless OK closes the dialog.
''' </summary>
Public Class frmPickFolder

    Private m_Cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    ''' <summary>
    ''' Adds the roots: Documents, then each ready drive. Sub-folders are read when a node is
    ''' expanded.
    ''' </summary>
    Friend Sub FillTreeView()
        TreeView1.Nodes.Clear()
        AddFolderNode(TreeView1.Nodes, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Documents")
        For Each d As IO.DriveInfo In IO.DriveInfo.GetDrives()
            Try
                If d.IsReady Then AddFolderNode(TreeView1.Nodes, d.RootDirectory.FullName, d.Name)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' A node's Name is the folder path; a placeholder child lets it expand until it is read.
    ''' </summary>
    Private Function AddFolderNode(ByVal argNodes As TreeNodeCollection, ByVal argPath As String, ByVal argText As String) As TreeNode
        Dim nod As TreeNode = argNodes.Add(argText)
        nod.Name = argPath
        nod.Nodes.Add("")
        Return nod
    End Function

    Private Sub frmPickFolder_Load(sender As Object, e As EventArgs) Handles Me.Load
        If TreeView1.Nodes.Count = 0 Then FillTreeView()
    End Sub

    Private Sub TreeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim nod As TreeNode = e.Node
        If nod.Nodes.Count = 1 AndAlso nod.Nodes(0).Name = "" Then
            nod.Nodes.Clear()
            Try
                Dim dirs() As String = IO.Directory.GetDirectories(nod.Name)
                Array.Sort(dirs, StringComparer.OrdinalIgnoreCase)
                For Each strDir As String In dirs
                    AddFolderNode(nod.Nodes, strDir, IO.Path.GetFileName(strDir))
                Next
            Catch ex As Exception
                ' Folders that cannot be read show no children.
            End Try
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        txtFolder.Text = e.Node.Name
        ListView1.Items.Clear()
        Try
            For Each strFile As String In IO.Directory.GetFiles(e.Node.Name, "*.gse.xml")
                Dim itm As ListViewItem = ListView1.Items.Add(IO.Path.GetFileName(strFile))
                itm.Name = strFile
            Next
        Catch ex As Exception
        End Try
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
