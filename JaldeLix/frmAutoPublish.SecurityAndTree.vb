' Sets up the auto-publish form's timers and background worker, and decides from the user's
' pipe-separated settings string whether this computer may publish or run processes. It also fills
' a checkbox tree of layer files for each project and remembers each layer's last update and count
' to decide whether it needs publishing again. The constructor must run first: it picks the
' project list that BuildTree walks and creates the m_DTLast table that CheckLastUpdate reads.
' While m_PublishRunOnce is True, CheckLastUpdate reports every layer as changed without recording
' anything.
Imports JaldeLix.GalveRio
Imports System.Collections.Generic
Imports System.Threading
Imports System.IO
Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticks every 10 seconds and is enabled as soon as the form is constructed.
    ''' </summary>
    Private WithEvents m_Timer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Given a 60-second interval in the constructor but not enabled there.
    ''' </summary>
    Private WithEvents m_PubTimer As New System.Windows.Forms.Timer
    Private WithEvents m_PubWorker As New System.ComponentModel.BackgroundWorker
    Private m_PubList As New List(Of String)
    Private m_PubList2 As New List(Of String)
    Private m_PubRunning As Boolean = False
    Private WithEvents m_PubTiles As New clsCacheTiles
    Private WithEvents m_DeleteTiles As New clsCacheTiles
    ''' <summary>
    ''' Built when the instance is created, before the constructor body runs, so g_RootWebIDPath
    ''' must already be set by then.
    ''' </summary>
    Private m_File As String = g_RootWebIDPath & "\GeoSearchLayers\GalveRio.search.xml"
    ''' <summary>
    ''' While True, CheckLastUpdate returns True immediately and leaves m_DTLast untouched.
    ''' </summary>
    Private m_PublishRunOnce As Boolean = True
    Private m_PublishOverride As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Shows the identity as "computer.deviceid". The security checks compare setting entries
        ' against this same form in lowercase.
        txtThisComputer.Text = My.Computer.Name & "." & g_DeviceID
        ' A manager gets every project from the query and is labelled by the user. Anyone else
        ' gets a one-item list holding the current project and is labelled by that project.
        If g_IsManager Then
            m_Projects = g_Blob.QueryGoProjects(True)
            labelDescription.Text = g_Blob.GoUser.Description
            labelGoUID.Text = g_Blob.GoUser.GoUID
        Else
            m_Projects = New List(Of GoProjectEntity)
            m_Projects.Add(g_GoProject)
            labelDescription.Text = g_GoProject.Description
            labelGoUID.Text = g_GoProject.GoUID
        End If
        ' MaxUpdate is stored as text and parsed with CDate each time CheckLastUpdate compares it,
        ' so its format must stay parseable.
        m_DTLast = New DataTable
        With m_DTLast
            .Columns.Add("Layer", GetType(String))
            .Columns.Add("MaxUpdate", GetType(String))
            .Columns.Add("LastCount", GetType(Integer))
        End With
        m_Timer.Interval = 10000
        m_Timer.Enabled = True
        m_PubTimer.Interval = 60000
        m_PubWorker.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Returns True when there is no "publishsecurity" entry, or when an entry equals
    ''' "publishsecurity=&lt;computer&gt;.&lt;deviceid&gt;" ignoring case. For example,
    ''' "a|publishsecurity=pc1.d7" passes on pc1 with device d7 and fails on any other machine. It
    ''' also shows the restriction value in the textbox and ticks the checkbox as a side effect.
    ''' </summary>
    Private Function CheckPublishingSecurity() As Boolean
        Try
            Dim sEnable As String = "publishsecurity=" & My.Computer.Name.ToLower & "." & g_DeviceID.ToLower
            Dim aSettings() As String
            Dim s As String
            CheckPublishingSecurity = True
            chkRestrictPublishing.Checked = False
            txtRestrictPublishing.Text = ""
            ' A null settings string skips the loop and falls through to True.
            If g_Blob.GoUser.Settings Is Nothing = False Then
                aSettings = g_Blob.GoUser.Settings.Split("|")
                For Each s In aSettings
                    If s.ToLower.StartsWith("publishsecurity") Then
                        CheckPublishingSecurity = False
                        Dim aParts() = s.Split("=")
                        ' An entry with no "=" makes aParts(1) throw, and the Catch below then
                        ' returns False. The textbox keeps the entry's original casing.
                        txtRestrictPublishing.Text = aParts(1)
                        chkRestrictPublishing.Checked = True
                        ' The whole entry is compared, so extra spaces or text around the identity
                        ' stop it from matching.
                        If s.ToLower = sEnable Then
                            CheckPublishingSecurity = True
                            Exit Function
                        End If
                    End If
                Next
                CheckPublishingSecurity = CheckPublishingSecurity
                Exit Function
            End If
            CheckPublishingSecurity = True
        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "CheckPublishingSecurity", ex.Message)
            CheckPublishingSecurity = False
        End Try

    End Function
    ''' <summary>
    ''' Works the same way as CheckPublishingSecurity, but for "processsecurity" entries and the
    ''' process-restriction controls.
    ''' </summary>
    Private Function CheckProcessSecurity() As Boolean
        Try
            Dim sEnable As String = "processsecurity=" & My.Computer.Name.ToLower & "." & g_DeviceID.ToLower
            Dim aSettings() As String
            Dim s As String
            CheckProcessSecurity = True
            chkRestrictProcesses.Checked = False
            txtRestrictProcesses.Text = ""
            If g_Blob.GoUser.Settings Is Nothing = False Then
                aSettings = g_Blob.GoUser.Settings.Split("|")
                For Each s In aSettings
                    If s.ToLower.StartsWith("processsecurity") Then
                        CheckProcessSecurity = False
                        Dim aParts() = s.Split("=")
                        txtRestrictProcesses.Text = aParts(1)
                        chkRestrictProcesses.Checked = True
                        If s.ToLower = sEnable Then
                            CheckProcessSecurity = True
                            Exit Function
                        End If
                    End If
                Next
                CheckProcessSecurity = CheckProcessSecurity
                Exit Function
            End If
            CheckProcessSecurity = True
        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "CheckProcessSecurity", ex.Message)
            CheckProcessSecurity = False
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds TreeView1 with two roots, Basic Layers and Workflow Layers. Each root has one node
    ''' per project that has a GeoSearchLayers folder, and each project node has one node per
    ''' recognised layer file. Layers are pre-checked from the saved preference files.
    ''' </summary>
    Private Sub BuildTree()
        Dim sL1 As String = ""
        Dim sL2 As String = ""
        Dim sUID As String = ""
        Try
            If g_IsManager Then
                ' _Publishing1.txt holds workflow selections and _Publishing2.txt holds basic
                ' selections. Managers key the files by user GoUID, others by project GoUID. A
                ' missing file leaves the text empty, so nothing is pre-checked from it.
                If File.Exists(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing1.txt") Then
                    sL1 = File.ReadAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing1.txt")
                End If
                If File.Exists(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing2.txt") Then
                    sL2 = File.ReadAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing2.txt")
                End If
                sUID = g_Blob.GoUser.GoUID
            Else
                If File.Exists(CheckforSlash(g_RootData) & "common\preferences\" & g_GoProject.GoUID & "_Publishing1.txt") Then
                    sL1 = File.ReadAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_GoProject.GoUID & "_Publishing1.txt")
                End If
                If File.Exists(CheckforSlash(g_RootData) & "common\preferences\" & g_GoProject.GoUID & "_Publishing2.txt") Then
                    sL2 = File.ReadAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_GoProject.GoUID & "_Publishing2.txt")
                End If
                sUID = g_GoProject.GoUID
            End If
        Catch ex As Exception
            ' Kept in its own Try so that a failed preference read still builds the tree, with
            ' empty selections.
            AddGsGOErr("frmAutoPublish", "BuildTree_1", ex.Message)
        End Try
        Try
            Dim bPublishing As Boolean = False
            Dim nWorkflowLayer As TreeNode
            Dim nWorkflowProject As TreeNode
            Dim nBasicLayer As TreeNode
            Dim nBasicProject As TreeNode
            Dim oProject As GoProjectEntity
            ' Clears any previous selection state and disables publishing until something is
            ' picked again.
            TreeView1.Nodes.Clear()
            ListView2.Items.Clear()
            ListView2.Tag = Nothing
            butPublishLayer.Enabled = False
            TreeView1.CheckBoxes = True
            TreeView1.FullRowSelect = True
            TreeView1.HideSelection = False
            Dim nGeoSearchBasic As TreeNode
            Dim nGeoSearchWorkflows As TreeNode
            nGeoSearchBasic = TreeView1.Nodes.Add("Basic Layers")
            nGeoSearchWorkflows = TreeView1.Nodes.Add("Workflow Layers")
            Dim sCheck As String = ""
            For Each oProject In m_Projects
                ' The folder path is root\GsGo\<sUID>\<projectID>\GeoSearchLayers. A project
                ' without this folder gets no node under either root.
                Dim sGeoSearchLayers As String = CheckforSlash(g_RootData) & "GsGo\" & sUID & "\" & oProject.GoProjectID & "\GeoSearchLayers"
                If Directory.Exists(sGeoSearchLayers) = True Then
                    nWorkflowProject = nGeoSearchWorkflows.Nodes.Add(oProject.Description)
                    ' The folder path is stored in Name and the project entity in Tag, for both
                    ' project nodes.
                    nWorkflowProject.Name = sGeoSearchLayers
                    nWorkflowProject.Tag = oProject
                    nBasicProject = nGeoSearchBasic.Nodes.Add(oProject.Description)
                    nBasicProject.Name = sGeoSearchLayers
                    nBasicProject.Tag = oProject
                    For Each sFile As String In Directory.GetFiles(sGeoSearchLayers)
                        Dim oInfo As New System.IO.FileInfo(sFile)
                        Dim sName As String
                        Dim sExt As String
                        Call GetFileName(sFile, sName, sExt)
                        nWorkflowLayer = Nothing
                        nBasicLayer = Nothing
                        If sName.ToLower.EndsWith(".gse.xml") Then
                            Dim dsTemp As New DataSet
                            ' The DataSet is loaded with its embedded schema, so the table and
                            ' column layout comes from the file itself.
                            dsTemp.ReadXml(sFile, XmlReadMode.ReadSchema)
                            If dsTemp.Tables.Count > 0 Then
                                ' The file is a workflow layer only if table 1's first row has a
                                ' connectionstring that is not empty after trimming single quotes.
                                ' If table 1 has no rows, Rows(0) throws, and the outer Catch
                                ' stops the rest of the tree from being built.
                                If dsTemp.Tables.Count > 1 AndAlso DataTableColumnExists(dsTemp.Tables(1), "connectionstring") AndAlso dsTemp.Tables(1).Rows(0).Item("connectionstring").ToString.Trim("'"c) <> "" Then
                                    Dim sWorkflowID As String = ""
                                    If DataTableColumnExists(dsTemp.Tables(1), "Workflowid") Then
                                        sWorkflowID = dsTemp.Tables(1).Rows(0).Item("workflowid")
                                    End If
                                    ' The size label divides bytes by 1,000,000. For example,
                                    ' 2,345,678 bytes shows as "2.35 MB".
                                    nWorkflowLayer = nWorkflowProject.Nodes.Add(sName & "(" & sWorkflowID & ", " & Format(oInfo.Length / 1000000, "0.00 MB") & " )")
                                    nWorkflowLayer.Name = sFile
                                    ' A layer is selected when "projectid|fullpath" appears
                                    ' anywhere in the preference text, ignoring case.
                                    sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                                    If sL1.ToLower.Contains(sCheck.ToLower) Then
                                        nWorkflowLayer.Checked = True
                                    Else
                                        ' Second try: the Documents folder path is replaced with
                                        ' "..." so that entries saved in that shortened form still
                                        ' match. Node Name was already set from the unshortened
                                        ' path.
                                        sFile = sFile.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToLower, "...")
                                        sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                                        If sL1.ToLower.Contains(sCheck.ToLower) Then
                                            nWorkflowLayer.Checked = True
                                        End If
                                    End If
                                    ' A layer the preferences did not pick is still checked when
                                    ' its AutoPublish column equals 1.
                                    If nWorkflowLayer.Checked = False Then
                                        If DataTableColumnExists(dsTemp.Tables(1), "AutoPublish") Then
                                            If dsTemp.Tables(1).Rows(0).Item("AutoPublish") = 1 Then
                                                nWorkflowLayer.Checked = True
                                            Else
                                                nWorkflowLayer.Checked = False
                                            End If
                                        End If
                                    End If
                                Else
                                    Select Case oInfo.Name.ToLower
                                        ' These file names are never listed as basic layers.
                                        Case "my reports.gse.xml", "geo snap.gse.xml", "geosnap.gse.xml"
                                        Case Else
                                            nBasicLayer = nBasicProject.Nodes.Add(sName & "(" & Format(oInfo.Length / 1000000, "0.00 MB") & " )")
                                            nBasicLayer.Name = sFile
                                            sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                                            If sL2.ToLower.Contains(sCheck.ToLower) Then
                                                nBasicLayer.Checked = True
                                            Else
                                                sFile = sFile.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToLower, "...")
                                                sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                                                If sL2.ToLower.Contains(sCheck.ToLower) Then
                                                    nBasicLayer.Checked = True
                                                End If
                                            End If
                                    End Select
                                End If
                            End If
                        End If
                        ' Files ending in addressgeosearch.gse or search.xml are added as basic
                        ' layers without a size label. They are matched only against the full,
                        ' unshortened path.
                        If sName.ToLower.EndsWith("addressgeosearch.gse") Then
                            nBasicLayer = nBasicProject.Nodes.Add(sName)
                            nBasicLayer.Name = sFile
                            sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                            If sL2.ToLower.Contains(sCheck.ToLower) Then
                                nBasicLayer.Checked = True
                            End If
                        End If
                        If sName.ToLower.EndsWith("search.xml") Then
                            nBasicLayer = nBasicProject.Nodes.Add(sName)
                            nBasicLayer.Name = sFile
                            sCheck = oProject.GoProjectID.ToLower & "|" & sFile
                            If sL2.ToLower.Contains(sCheck.ToLower) Then
                                nBasicLayer.Checked = True
                            End If
                        End If
                    Next
                End If
            Next
            ' Rolls the checks up the tree. A project node is checked when at least one of its
            ' layers is checked, and a root is checked when at least one of its projects is.
            Dim iC As Integer = 0
            nGeoSearchWorkflows.Checked = False
            nGeoSearchBasic.Checked = False
            For Each nWorkflowProject In nGeoSearchWorkflows.Nodes
                iC = 0
                For Each nWorkflowLayer In nWorkflowProject.Nodes
                    If nWorkflowLayer.Checked Then
                        iC += 1
                    End If
                Next
                If iC = 0 Then
                    nWorkflowProject.Checked = False
                Else
                    nWorkflowProject.Checked = True
                    nGeoSearchWorkflows.Checked = True
                End If
            Next
            iC = 0
            For Each nBasicProject In nGeoSearchBasic.Nodes
                iC = 0
                For Each nBasicLayer In nBasicProject.Nodes
                    If nBasicLayer.Checked Then
                        iC += 1
                    End If
                Next
                If iC = 0 Then
                    nBasicProject.Checked = False
                Else
                    nBasicProject.Checked = True
                    nGeoSearchBasic.Checked = True
                End If
            Next
            ' The workflow branch opens to every layer, while the basic branch shows only its
            ' project nodes.
            nGeoSearchWorkflows.ExpandAll()
            nGeoSearchBasic.Expand()
        Catch ex As Exception

            AddGsGOErr("frmAutoPublish", "BuildTree_2", ex.Message)
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when a layer should be treated as changed, meaning its date is newer or its
    ''' count differs from the stored row. Either way, the new values are stored. For example, a
    ''' stored count of 10 with the same date returns False for 10 and True for 12. A layer seen for
    ''' the first time gets a new row and returns True.
    ''' </summary>
    Private Function CheckLastUpdate(ByVal argLayer As String, ByVal argLastDate As String, ByVal argLastCount As Integer) As Boolean
        If m_PublishRunOnce = True Then Return True
        Dim oRow As DataRow
        Try
            For Each oRow In m_DTLast.Rows
                If oRow.Item("layer").ToString.ToLower = argLayer.ToLower Then
                    ' Or does not short-circuit, so both comparisons are evaluated. A date that
                    ' CDate cannot parse throws, is logged, and the function returns True.
                    If CDate(oRow.Item("maxupdate")) < CDate(argLastDate) Or argLastCount <> oRow.Item("lastcount") Then
                        oRow.Item("maxupdate") = argLastDate
                        oRow.Item("lastcount") = argLastCount
                        ' AcceptChanges leaves the row Unchanged, so m_DTLast never carries
                        ' pending edits.
                        oRow.AcceptChanges()
                        Return True
                    Else
                        oRow.Item("maxupdate") = argLastDate
                        oRow.Item("lastcount") = argLastCount
                        oRow.AcceptChanges()
                        Return False
                    End If
                End If
            Next
            ' Reached only when no row matched the layer name, compared case-insensitively, so
            ' each layer has at most one row.
            oRow = m_DTLast.Rows.Add
            oRow.Item("layer") = argLayer
            oRow.Item("maxupdate") = argLastDate
            oRow.Item("lastcount") = argLastCount
            oRow.AcceptChanges()
        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "CheckLastUpdate", ex.Message)
        End Try
        Return True
    End Function

End Class
