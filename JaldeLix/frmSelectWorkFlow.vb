''' <summary>
''' Lets the user pick a workflow template from a two-level tree whose top entries are a blank
''' template plus the folders under a chosen root, each folder holding workflow XML files.
''' LoadWorkFlows builds the tree from either the Templates\Workflows folder under the startup path
''' or a folder in My Documents, depending on RadioButton1, and toggling that button rebuilds it.
''' Selecting a node fills the description and feature list from the file's XML and enables OK. The
''' caller reads Cancel after the form closes; it stays True unless OK was clicked.
''' </summary>
Public Class frmSelectWorkflow

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_Cancel
        End Get
    End Property

    ''' <summary>
    ''' Starts True so that closing the window any way other than OK reports a cancel.
    ''' </summary>
    Private m_Cancel As Boolean = True


    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        m_Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        m_Cancel = True
        Me.Close()
    End Sub

    Friend Sub LoadWorkFlows()
        Me.TreeView1.Nodes.Clear()
        Me.TextBox1.Text = ""
        Me.lsvFeature.Items.Clear()

        Dim node As TreeNode
        Dim path As String = Application.StartupPath & "\Templates\Workflows"
        If Me.RadioButton1.Checked = False Then
            path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\UserWorkflows"
        End If
        Dim Directories() As String
        Dim name As String
        Dim ext As String

        ' If the root folder cannot be listed, Directories stays Nothing and the tree holds only
        ' the blank entry.
        Try
            Directories = IO.Directory.GetDirectories(path)
        Catch ex As Exception

        End Try

        ' The blank entry is added first, at index 0, and named "blank"; the second loop and
        ' AfterSelect both rely on this to tell it apart from folders.
        node = Me.TreeView1.Nodes.Add("<Blank Template>")
        node.Name = "blank"

        If Directories IsNot Nothing Then
            Dim Dir As String
            For Each Dir In Directories
                GetFileName(Dir, name, ext)
                ' The key, and so the node Name, is the full folder path, which the second pass
                ' lists files from.
                node = Me.TreeView1.Nodes.Add(Dir, name)
                node.SelectedImageIndex = 0
                node.ImageIndex = 0
            Next
        End If

        ' Walks only the top-level nodes, adding each folder's workflow files as its children.
        For Each fldr_node As TreeNode In Me.TreeView1.Nodes
            If fldr_node.Name <> "blank" Then
                Directories = IO.Directory.GetFiles(fldr_node.Name)
                Dim Dir As String
                For Each Dir In Directories
                    GetFileName(Dir, name, ext)
                    ' Only names ending in .ini.xml, in any letter case, become workflow nodes,
                    ' keyed by file path so that AfterSelect can reread the file.
                    If name.ToLower.EndsWith(".ini.xml") Then
                        'Load DS into Treeview
                        Dim ds As New DataSet
                        ds.ReadXml(Dir, XmlReadMode.ReadSchema)
                        ' The display text comes from the wfname column of the first row of the
                        ' file's first table.
                        node = fldr_node.Nodes.Add(Dir, ds.Tables(0).Rows(0).Item("wfname"))
                        node.ImageIndex = 2
                        node.SelectedImageIndex = 1
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.TextBox1.Text = ""
        Me.lsvFeature.Items.Clear()
        ' Resets the form so that OK stays disabled unless the new node is a workflow file or the
        ' blank entry.
        Me.butOK.Enabled = False
        Me.cboWfType.Enabled = False
        Me.cboWfType.SelectedIndex = 0

        ' Only workflow files have a parent; their second table's first three columns fill the
        ' feature list's columns.
        If Not e.Node.Parent Is Nothing Then
            Dim ds As New DataSet
            ds.ReadXml(e.Node.Name, XmlReadMode.ReadSchema)
            Me.TextBox1.Text = ds.Tables(0).Rows(0).Item("wfdescription")

            For Each dr As DataRow In ds.Tables(1).Rows
                Dim i As ListViewItem = Me.lsvFeature.Items.Add(dr.Item(0))
                i.SubItems.Add(dr.Item(1))
                i.SubItems.Add(dr.Item(2))
            Next
            Me.butOK.Enabled = True
        Else
            'is the blank template
            If e.Node.Index = 0 Then
                cboWfType.Enabled = True
                Me.butOK.Enabled = True
                Me.TextBox1.Text = "Blank template for customization. Create your own workflow from scratch."
            End If

        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Runs on both checking and unchecking, so every toggle rebuilds the tree from the other
        ' root folder.
        LoadWorkFlows()
    End Sub

    Private Sub frmSelectWorkflow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cboWfType.SelectedIndex = 0
        Me.cboWfType.Enabled = False
    End Sub
End Class
