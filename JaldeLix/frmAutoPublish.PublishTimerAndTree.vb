' Lets the user choose layers in a two-root tree and publish them, either once on demand or on a
' repeating timer, and browse or delete the project's cloud files. Button4_Click turns the checked
' layer nodes into "ProjectID|LayerName" entries, kept in m_PubList2 for root 0 and m_PubList for
' root 1. It then starts m_PubWorker. The worker's completion handler either stops the run or
' re-arms m_PubTimer, and each tick starts the worker again. Selecting a tree node fills ListView2
' from g_Blob and stores the project in ListView2.Tag, which the refresh and delete buttons read
' back.
Imports System.IO
Imports System.Xml

Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    Private Sub butSaveAS_Click(sender As System.Object, e As System.EventArgs) Handles butSaveAS.Click
        Try
            Dim apREF As String = ""


            ' Saves the two checkbox states as text such as "True|False" in a per-user file named
            ' from the user's GoUID, under common\preferences.
            apREF = chkASProcess.Checked.ToString & "|" & chkASPublish.Checked.ToString
            System.IO.File.WriteAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_AutoPublish.txt", apREF, System.Text.Encoding.ASCII)

        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "butSaveAS_Click", ex.Message)
            ' On any failure both options are cleared, so the screen does not show settings that
            ' were not saved.
            chkASProcess.Checked = False
            chkASPublish.Checked = False
        End Try

    End Sub

    Private Sub m_PubWorker_RunWrkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_PubWorker.RunWorkerCompleted

        ' A one-shot run never re-arms the timer. If the run is still marked as running, calling
        ' Button4_Click flips the button back to its stopped state, restores the tree checkboxes
        ' and stamps the time.
        If m_PublishRunOnce = True Then
            If m_PubRunning Then Call Button4_Click(Button4, New EventArgs)
            labDateTime.Text = Date.Now.ToLongTimeString
            Exit Sub
        End If

        ' A cancelled run, from the stop branch of Button4_Click, leaves the timer off. Otherwise
        ' the timer is re-armed and the next tick starts another publish.
        If e.Cancelled = False Then
            m_PubTimer.Enabled = True
        End If
        txtAutoPublish.Text = "Running... Waiting"
        labDateTime.Text = Date.Now.ToLongTimeString

    End Sub

    Private Sub m_PubTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_PubTimer.Tick
        If Not m_PubRunning Then Exit Sub

        ' The timer is disabled before the worker starts, so a later tick cannot call
        ' RunWorkerAsync while the worker is still busy. BackgroundWorker throws in that case. The
        ' completion handler turns the timer back on.
        m_PubTimer.Enabled = False
        txtAutoPublish.Text = "Running... Publishing"
        m_PubWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Shows the modal message form and returns True unless the user cancelled it. Cancel is read
    ''' before the form is disposed.
    ''' </summary>
    Private Function ShowMessageGo(argBool As Boolean, argMessage As String) As Boolean

        Dim frmMsg As New JaldeLix.frmMessage
        Dim myCancel As Boolean = False

        frmMsg.label1.Text = argMessage

        frmMsg.ShowDialog()

        myCancel = frmMsg.Cancel

        frmMsg.Dispose()
        frmMsg = Nothing

        Return Not (myCancel)

    End Function

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

        ' The button is disabled for the whole toggle so that a second click cannot run it again
        ' while the tree is being rebuilt.
        Button4.Enabled = False

        m_PubList.Clear()
        m_PubList2.Clear()
        m_PubRunning = False

        ' The button's FlatStyle holds the on/off state. System means stopped, so this branch
        ' starts publishing, and Flat means running.
        If Button4.FlatStyle = System.Windows.Forms.FlatStyle.System Then

            Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Button4.BackColor = Color.LightGreen
            butPublish.Enabled = False

            ' Root 1 feeds m_PubList. Each checked layer is painted LightGreen because the
            ' checkboxes are hidden further down, and the stop branch rebuilds the checks from
            ' these colours. For example, project "P7" with layer node "roads" adds "P7|roads".
            For Each myServerNode In TreeView1.Nodes(1).Nodes
                myServerNode.backcolor = Color.White
                myServerNode.checked = False
                Dim mygotag As GalveRio.GoProjectEntity = myServerNode.tag

                For Each myOrgNode As TreeNode In myServerNode.nodes
                    If myOrgNode.Checked Then
                        myOrgNode.BackColor = System.Drawing.Color.LightGreen
                        myOrgNode.Parent.BackColor = System.Drawing.Color.LightGreen
                        myOrgNode.Parent.Checked = True
                        m_PubList.Add(mygotag.GoProjectID & "|" & myOrgNode.Name)
                    Else
                        myOrgNode.BackColor = System.Drawing.Color.White
                    End If
                Next
            Next

            ' Root 0 gets the same treatment, but its entries go to m_PubList2, the same split
            ' that butPublishLayer_Click uses.
            For Each myServerNode In TreeView1.Nodes(0).Nodes
                myServerNode.backcolor = Color.White
                myServerNode.checked = False
                Dim mygotag As GalveRio.GoProjectEntity = myServerNode.tag

                For Each myOrgNode As TreeNode In myServerNode.nodes
                    If myOrgNode.Checked Then
                        myOrgNode.BackColor = System.Drawing.Color.LightGreen
                        myOrgNode.Parent.BackColor = System.Drawing.Color.LightGreen
                        myOrgNode.Parent.Checked = True
                        m_PubList2.Add(mygotag.GoProjectID & "|" & myOrgNode.Name)
                    Else
                        myOrgNode.BackColor = System.Drawing.Color.White
                    End If
                Next
            Next


            If m_PubList.Count > 0 Or m_PubList2.Count > 0 Then
                txtAutoPublish.Text = "Running... Publishing"
                m_PubRunning = True
                ' Every run started here is a one-shot run, so the completion handler stops it
                ' after a single pass.
                m_PublishRunOnce = True

                ' The worker and timer are created only on the first start and reused afterwards.
                ' Because they are handled with Handles, assigning them attaches the event
                ' handlers. Cancellation support is needed for the CancelAsync call in the stop
                ' branch.
                If m_PubWorker Is Nothing Then
                    m_PubWorker = New System.ComponentModel.BackgroundWorker
                    m_PubWorker.WorkerSupportsCancellation = True
                End If

                If m_PubTimer Is Nothing Then
                    m_PubTimer = New System.Windows.Forms.Timer
                    m_PubTimer.Interval = 15 * 60 * 1000  '15 minutes
                    m_PubTimer.Enabled = False
                End If

                m_PubWorker.RunWorkerAsync()
                ' Checkboxes are hidden while the run is active, so the selection cannot change
                ' under the worker.
                TreeView1.CheckBoxes = False
            Else
                Call ShowMessageGo(False, "Selected layer list is empty")
                ' With nothing selected, the button is still in its Flat state and butPublish is
                ' still disabled at this point.
                Call butPublish_Click(sender, New EventArgs)
            End If

        Else

            ' Stop branch. This restores the normal look and turns the checkboxes back on, then
            ' rebuilds the check state from the LightGreen marks left by the start branch.
            Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
            butPublish.Enabled = True
            TreeView1.CheckBoxes = True

            For Each myServerNode In TreeView1.Nodes(1).Nodes
                myServerNode.backcolor = Color.White

                For Each myOrgNode As TreeNode In myServerNode.nodes
                    ' Showing the checkboxes again can lose the check state, so a layer is
                    ' re-checked only if it was marked green when the run started.
                    If myOrgNode.BackColor = System.Drawing.Color.LightGreen Then
                        myOrgNode.Checked = True
                        myOrgNode.Parent.Checked = True
                    Else
                        myOrgNode.Checked = False
                    End If
                    myOrgNode.BackColor = System.Drawing.Color.White
                Next
            Next

            For Each myServerNode In TreeView1.Nodes(0).Nodes
                myServerNode.backcolor = Color.White

                For Each myOrgNode As TreeNode In myServerNode.nodes
                    If myOrgNode.BackColor = System.Drawing.Color.LightGreen Then
                        myOrgNode.Checked = True
                        myOrgNode.Parent.Checked = True
                    Else
                        myOrgNode.Checked = False
                    End If
                    myOrgNode.BackColor = System.Drawing.Color.White
                Next
            Next

            Try
                ' Recomputes the parent checks from the leaves. A project node is checked when it
                ' has at least one checked layer, and a root is checked when any of its projects
                ' is. For example, layers 0, 2 and 0 under root 0 leave only the middle project
                ' and the root checked.
                Dim nBasicRoot As TreeNode = TreeView1.Nodes(0)
                Dim nWorkflowRoot As TreeNode = TreeView1.Nodes(1)
                Dim iCheckedLayers As Integer = 0

                nBasicRoot.Checked = False
                nWorkflowRoot.Checked = False

                'this checks the top nodes 
                For Each mytreenode In nBasicRoot.Nodes
                    iCheckedLayers = 0
                    For Each myvar In mytreenode.Nodes
                        If myvar.Checked Then
                            iCheckedLayers = iCheckedLayers + 1
                        End If
                    Next
                    If iCheckedLayers = 0 Then
                        mytreenode.Checked = False
                    Else
                        mytreenode.Checked = True
                        nBasicRoot.Checked = True
                    End If
                Next
                iCheckedLayers = 0


                'this checks the top nodes 
                For Each mytreenode In nWorkflowRoot.Nodes
                    iCheckedLayers = 0
                    For Each myvar In mytreenode.Nodes
                        If myvar.Checked Then
                            iCheckedLayers = iCheckedLayers + 1
                        End If
                    Next
                    If iCheckedLayers = 0 Then
                        mytreenode.Checked = False
                    Else
                        mytreenode.Checked = True
                        nWorkflowRoot.Checked = True
                    End If
                Next


            Catch ex As Exception
                AddGsGOErr("frmAutoPublish", "Button4_Click", ex.Message)

            End Try


            ' Requests cancellation without waiting. The completion handler then sees e.Cancelled
            ' and does not re-arm the timer.
            If Not m_PubWorker Is Nothing Then m_PubWorker.CancelAsync()
            If Not m_PubTimer Is Nothing Then m_PubTimer.Enabled = False
            txtAutoPublish.Text = "Stopped"
        End If

        Button4.Enabled = True

    End Sub

    Private Sub TreeView1_AfterCheck(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck


        ' Only clicks by the user are handled. Setting Checked in code raises AfterCheck with a
        ' different Action, so the cascading assignments below do not call this handler again.
        If e.Action = TreeViewAction.ByMouse Then
            ' A click on a project or root node copies its new check state to its direct children
            ' only.
            For Each myNode As TreeNode In e.Node.Nodes
                myNode.Checked = e.Node.Checked
            Next

            Dim nBasicRoot As TreeNode = TreeView1.Nodes(0)
            Dim nWorkflowRoot As TreeNode = TreeView1.Nodes(1)
            Dim iCheckedLayers As Integer = 0

            ' The roots are cleared first and set again below if any of their projects end up
            ' checked.
            nBasicRoot.Checked = False
            nWorkflowRoot.Checked = False

            'this checks the top nodes 
            For Each mytreenode In nBasicRoot.Nodes
                iCheckedLayers = 0
                For Each myvar In mytreenode.Nodes
                    If myvar.Checked Then
                        iCheckedLayers = iCheckedLayers + 1
                    End If
                Next
                If iCheckedLayers = 0 Then
                    mytreenode.Checked = False
                Else
                    mytreenode.Checked = True
                    nBasicRoot.Checked = True
                End If
            Next
            iCheckedLayers = 0


            For Each mytreenode In nWorkflowRoot.Nodes
                iCheckedLayers = 0
                For Each myvar In mytreenode.Nodes
                    If myvar.Checked Then
                        iCheckedLayers = iCheckedLayers + 1
                    End If
                Next
                If iCheckedLayers = 0 Then
                    mytreenode.Checked = False
                Else
                    mytreenode.Checked = True
                    nWorkflowRoot.Checked = True
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Lists the blobs of one project that end in .gse.xml.ini, .gse.xml, .search.xml or
    ''' .rdsearch.xml. Each file matches at most one of these suffixes.
    ''' </summary>
    Private Sub FillLSV(argProjectID As String)

        ListView2.Items.Clear()

        Dim gcbList As List(Of GalveRio.GoCloudBlob)
        Dim lvItem As ListViewItem

        Try
            ' If the query throws, the error is logged and the list stays empty or partly filled.
            gcbList = g_Blob.QueryBlobs(argProjectID)
            For Each gcbBlob As GalveRio.GoCloudBlob In gcbList
                If gcbBlob.Name.ToLower.EndsWith(".gse.xml.ini") Then
                    lvItem = ListView2.Items.Add(gcbBlob.Name)
                    ' The columns are name, last-modified UTC time, a type label and size in
                    ' bytes. Image 1 marks .ini files and image 0 marks the XML files.
                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.LastModifiedUtc.ToString)
                    lvItem.Checked = False
                    lvItem.SubItems.Add("xml.ini".ToLower)

                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.Length)

                    lvItem.ImageIndex = 1
                End If
                If gcbBlob.Name.ToLower.EndsWith(".gse.xml") Then
                    lvItem = ListView2.Items.Add(gcbBlob.Name)
                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.LastModifiedUtc.ToString)
                    lvItem.Checked = False
                    lvItem.SubItems.Add("gse.xml".ToLower)

                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.Length)

                    lvItem.ImageIndex = 0

                End If
                If gcbBlob.Name.ToLower.EndsWith(".search.xml") Then
                    lvItem = ListView2.Items.Add(gcbBlob.Name)
                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.LastModifiedUtc.ToString)
                    lvItem.Checked = False
                    lvItem.SubItems.Add("search.xml".ToLower)

                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.Length)

                    lvItem.ImageIndex = 0
                End If
                If gcbBlob.Name.ToLower.EndsWith(".rdsearch.xml") Then
                    lvItem = ListView2.Items.Add(gcbBlob.Name)
                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.LastModifiedUtc.ToString)
                    lvItem.Checked = False
                    lvItem.SubItems.Add("rdsearch.xml".ToLower)

                    lvItem.SubItems.Add(gcbBlob.Blob.Properties.Length)

                    lvItem.ImageIndex = 0
                End If

            Next

        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "FillLSV", ex.Message)
        End Try

    End Sub

    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim myNode As TreeNode
        Dim myGOP As GalveRio.GoProjectEntity

        Try

            ' All three layer buttons are switched off first and switched on again only for the
            ' node levels that allow them.
            butPublishLayer.Enabled = False
            butImportLayers.Enabled = False
            butDeleteLayer.Enabled = False

            myNode = e.Node
            ' Level 2 is a layer. The file list is shown for its parent project. Any layer can be
            ' published, but only layers under root 0 can be deleted.
            If e.Node.Level = 2 Then
                'turn on the buttons as necessary
                'get parent
                myNode = e.Node.Parent

                butPublishLayer.Enabled = True

                If e.Node.Parent.Parent.Index = 0 Then
                    butDeleteLayer.Enabled = True
                End If

            End If

            ' A level 1 node carries a GoProjectEntity in its Tag. That entity is stored in
            ' ListView2.Tag so that the refresh and delete buttons can find the project later.
            If myNode.Level = 1 Then
                If TypeOf (myNode.Tag) Is GalveRio.GoProjectEntity Then
                    ListView2.Items.Clear()
                    ListView2.Tag = Nothing

                    myGOP = CType(myNode.Tag, GalveRio.GoProjectEntity)
                    ListView2.Tag = myGOP

                    FillLSV(myGOP.GoProjectID)


                    ' Import is offered only when a project node itself, not one of its layers, is
                    ' selected under root 0.
                    If e.Node.Level = 1 Then

                        If myNode.Parent.Index = 0 Then
                            butImportLayers.Enabled = True
                        End If
                    End If
                End If

            Else
                ' Selecting a root node clears the list and its project, which turns the refresh
                ' and delete buttons into no-ops.
                ListView2.Items.Clear()
                ListView2.Tag = Nothing
            End If

        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "TreeView1_AfterSelect", ex.Message)

        End Try
    End Sub

    Private Sub TreeView1_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseClick

    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As System.Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

    End Sub

    Private Sub butRefresh_Click(sender As Object, e As EventArgs) Handles butRefresh.Click
        If ListView2.Tag Is Nothing Then Exit Sub
        Dim myGOP As GalveRio.GoProjectEntity
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the blob query blocks the UI thread.
        Application.DoEvents()

        myGOP = CType(ListView2.Tag, GalveRio.GoProjectEntity)
        FillLSV(myGOP.GoProjectID)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butRefreshLocal_Click(sender As Object, e As EventArgs) Handles butRefreshLocal.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' Rebuilds the whole tree through BuildTree.
        Call BuildTree()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub butDeleteChecked_Click(sender As Object, e As EventArgs) Handles butDeleteChecked.Click
        If ListView2.Tag Is Nothing Then Exit Sub
        Dim myGOP As GalveRio.GoProjectEntity
        Dim myLVI As ListViewItem

        myGOP = CType(ListView2.Tag, GalveRio.GoProjectEntity)

        ' ShowMessageGo returns True unless the dialog was cancelled.
        If ShowMessageGo(True, "Are you sure?") Then

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            For Each myLVI In ListView2.CheckedItems
                ' Each checked row is deleted by its name, which is the blob name that FillLSV
                ' wrote into the first column.
                g_Blob.DeleteBlob(myGOP.GoProjectID, myLVI.Text)
            Next

            FillLSV(myGOP.GoProjectID)
            Me.Cursor = Cursors.Default
            MessageBox.Show("Checked files deleted", "DalneRex Go", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub butPublishLayer_Click(sender As Object, e As EventArgs) Handles butPublishLayer.Click
        ' The button is enabled only for level 2 layer nodes, so the selected node's parent is a
        ' project node and its grandparent is a root.
        If Not (TreeView1.SelectedNode Is Nothing) Then
            Try
                Dim cGoProj As GalveRio.GoProjectEntity = CType(TreeView1.SelectedNode.Parent.Tag, GalveRio.GoProjectEntity)
                Dim layNames As String = TreeView1.SelectedNode.Name

                Dim layers As List(Of String) = New List(Of String)
                Dim npLayers As List(Of String) = New List(Of String)

                ' Layers under root 0 go to the second list, as in Button4_Click, and all others
                ' go to the first list.
                If TreeView1.SelectedNode.Parent.Parent.Index = 0 Then
                    npLayers.Add(cGoProj.GoProjectID & "|" & layNames)
                Else
                    layers.Add(cGoProj.GoProjectID & "|" & layNames)
                End If

                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                PublishLayer(layers, npLayers)

                ' Refreshes the file list so that the files from this publish show up.
                FillLSV(cGoProj.GoProjectID)

            Catch ex As Exception
                AddGsGOErr("frmAutoPublish", "ButPublishLayer_Click", ex.Message)
            End Try
        End If

        ' The cursor is reset outside the Try, so a failed publish still restores it.
        Me.Cursor = Cursors.Default

    End Sub

End Class
