' Starts and stops automated publishing from the form's tree of projects. The publish button's
' FlatStyle serves as the mode flag, so each click either starts or stops. On start, the checked
' leaf nodes under the two root nodes are gathered as "projectID|nodeName" strings into two lists
' and coloured green. A background worker is then started, and the timer's interval is taken from
' the combo box. On stop, the green colours are turned back into check marks, the worker is asked
' to cancel and the timer is disabled; both paths end by re-enabling the button and raising
' PublishStatus with the running flag.
Imports Newtonsoft.Json
Imports System.Web.HttpUtility
Imports Newtonsoft.Json.JsonConvert
Imports System.ComponentModel

Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    'Variables for the Automated Publish  

    Private Sub butPublish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butPublish.Click

        'Lets set to false while running code to avoid any crosss over    
        butPublish.Enabled = False
        ' The button is re-enabled at the end of either path, but the combo box only in the stop
        ' path, so the interval cannot change while publishing runs.
        ComboBox1.Enabled = False

        'Clean up the existing list if needed  
        m_PubList.Clear()
        m_PubList2.Clear()
        ' Reset first so the stop path raises PublishStatus with False; only a start with at least
        ' one selection sets it back to True.
        m_PubRunning = False

        ' FlatStyle.System means publishing is idle, so this click starts it; Flat means it is
        ' running and the click stops it.
        If butPublish.FlatStyle = FlatStyle.System Then

            butPublish.FlatStyle = FlatStyle.Flat
            butPublish.BackColor = Color.LightGreen
            Button4.Enabled = False

            ' Nodes(1) feeds m_PubList and Nodes(0) feeds m_PubList2. Each child is a project
            ' whose Tag holds its GoProjectEntity, and its children are the selectable items;
            ' parents are cleared first and rechecked only if a child is checked.
            For Each NodeParent As Object In TreeView1.Nodes(1).Nodes
                NodeParent.backcolor = Color.White
                NodeParent.checked = False
                Dim gProj As GalveRio.GoProjectEntity = NodeParent.tag
                For Each node As TreeNode In NodeParent.nodes
                    If node.Checked = True Then
                        ' The green back colour records the selection, and the stop path rebuilds
                        ' the check marks from it.
                        node.BackColor = Color.LightGreen
                        node.Parent.BackColor = Color.LightGreen
                        node.Parent.Checked = True
                        ' Project ID and node name are joined by a pipe, so ID 7 with node "Main"
                        ' gives "7|Main".
                        m_PubList.Add(gProj.GoProjectID & "|" & node.Name)
                    Else
                        node.BackColor = Color.White
                    End If
                Next
            Next

            For Each NodeParent As Object In TreeView1.Nodes(0).Nodes
                NodeParent.backcolor = Color.White
                NodeParent.checked = False
                Dim gProj As GalveRio.GoProjectEntity = NodeParent.tag
                For Each node As TreeNode In NodeParent.nodes
                    If node.Checked = True Then
                        node.BackColor = Color.LightGreen
                        node.Parent.BackColor = Color.LightGreen
                        node.Parent.Checked = True
                        m_PubList2.Add(gProj.GoProjectID & "|" & node.Name)
                    Else
                        node.BackColor = Color.White
                    End If
                Next
            Next

            ' If nothing was checked, the Else branch calls this handler again. The button is now
            ' Flat, so the nested call takes the stop path and raises PublishStatus(False); the
            ' outer call then raises it a second time, again with False.
            If m_PubList.Count > 0 Or m_PubList2.Count > 0 Then

                txtAutoPublish.Text = "Running... Publishing"
                m_PubRunning = True
                m_PublishRunOnce = False

                ' The worker is created once and reused on later starts;
                ' WorkerSupportsCancellation is required for CancelAsync in the stop path.
                If m_PubWorker Is Nothing Then
                    'Start the background worker
                    m_PubWorker = New BackgroundWorker
                    m_PubWorker.WorkerSupportsCancellation = True
                End If

                ' The interval is reread on every start so a new combo box choice applies; the
                ' timer itself is left disabled here.
                If m_PubTimer Is Nothing Then
                    m_PubTimer = New Timer
                    m_PubTimer.Interval = GetPublishTime()
                    m_PubTimer.Enabled = False
                Else
                    'The timer already exists, so reset its interval
                    m_PubTimer.Interval = GetPublishTime()
                    m_PubTimer.Enabled = False
                End If

                'Start the worker
                m_PubWorker.RunWorkerAsync()

                ' Checkboxes are hidden while running; the selection stays recorded in the node
                ' colours.
                TreeView1.CheckBoxes = False
            Else
                'Nothing checked or completed... try again
                butPublish_Click(sender, New EventArgs)
            End If
        Else

            butPublish.FlatStyle = FlatStyle.System
            Button4.Enabled = True
            ComboBox1.Enabled = True

            ' Each green leaf becomes checked and every other leaf unchecked, then all colours
            ' return to white.
            TreeView1.CheckBoxes = True
            'Lets remove this as we stopped

            For Each NodeParent As Object In TreeView1.Nodes(1).Nodes
                NodeParent.backcolor = Color.White
                For Each node As TreeNode In NodeParent.nodes
                    If node.BackColor = Color.LightGreen Then
                        node.Checked = True
                        node.Parent.Checked = True
                    Else
                        node.Checked = False
                    End If
                    node.BackColor = Color.White
                Next
            Next

            For Each NodeParent As Object In TreeView1.Nodes(0).Nodes
                NodeParent.backcolor = Color.White
                For Each node As TreeNode In NodeParent.nodes
                    If node.BackColor = Color.LightGreen Then
                        node.Checked = True
                        node.Parent.Checked = True
                    Else
                        node.Checked = False
                    End If
                    node.BackColor = Color.White
                Next
            Next

            ' Parent checks are recomputed from their children: a project is checked only when at
            ' least one child is checked, and a root only when one of its projects has a checked
            ' child. Errors are logged rather than thrown.
            Try
                Dim ParentNodeC As TreeNode = TreeView1.Nodes(0)
                Dim ParentNodeP As TreeNode = TreeView1.Nodes(1)
                Dim ParentCount As Integer = 0
                ParentNodeC.Checked = False
                ParentNodeP.Checked = False
                For Each SubNode As Object In ParentNodeC.Nodes
                    ParentCount = 0
                    For Each xNodes As Object In SubNode.Nodes
                        If xNodes.Checked Then ParentCount += 1
                    Next
                    If ParentCount = 0 Then
                        SubNode.Checked = False
                    Else
                        SubNode.Checked = True
                        ParentNodeC.Checked = True
                    End If
                Next
                ParentCount = 0
                For Each SubNode As Object In ParentNodeP.Nodes
                    ParentCount = 0
                    For Each xNodes As Object In SubNode.Nodes
                        If xNodes.Checked Then ParentCount += 1
                    Next
                    If ParentCount = 0 Then
                        SubNode.Checked = False
                    Else
                        SubNode.Checked = True
                        ParentNodeP.Checked = True
                    End If
                Next
            Catch ex As Exception
                AddGsGOErr("frmAutoPublish", "butPublish_Click", ex.Message)
            End Try

            If m_PubWorker IsNot Nothing Then
                ' CancelAsync only sets CancellationPending; the worker's own code must check that
                ' flag to stop.
                m_PubWorker.CancelAsync()
            End If
            If m_PubTimer IsNot Nothing Then
                m_PubTimer.Enabled = False
            End If
            txtAutoPublish.Text = "Stopped"

        End If
        butPublish.Enabled = True
        ' Listeners receive True only after a start that found at least one selection.
        RaiseEvent PublishStatus(m_PubRunning)
    End Sub

    Private Function GetPublishTime() As Integer
        Try
            ' Matching ignores case, so "5 Minutes" lowers to "5 minutes" and yields 5 × 60 × 1000
            ' = 300000 milliseconds.
            Select Case ComboBox1.Text.ToLower
                Case "1 minutes"
                    Return 60000
                Case "5 minutes"
                    Return 300000
                Case "10 minutes"
                    Return 600000
                Case "15 minutes"
                    Return 900000
                Case "30 minutes"
                    Return 1800000
                Case "1 hours"
                    Return 3600000
                Case "4 hours"
                    Return 14400000
            End Select
        Catch ex As Exception
            ' Unmatched text, or an exception logged here, falls through to End Function and
            ' returns the Integer default 0.
            AddGsGOErr("frmAutoPublish", "GetPublishTime", ex.Message)
        End Try
    End Function

End Class
