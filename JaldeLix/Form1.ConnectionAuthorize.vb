' Handles connection selection, authorization and toolbar actions for the main form.
' butAuthorize_Click must run first: it fills cboConnection with the account's databases plus
' "SQLite Layers" and "POSTGIS", and it sets the enabled state of the tabs from the plan and
' expiry date. Choosing a connection then sets g_DB and rebuilds the hosted tool panels, and it
' checks g_DB against g_Acct. Other handlers list and copy .gse.xml layer files, open dialogs or
' shell targets, and start an external tool. A background worker looks for updates and installer
' packages, and its completion handler shows the results on the form.
Imports System.Data.SQLite
Imports System.ComponentModel
Imports System.IO
Imports Newtonsoft
Imports DeedRunner10
Imports System.Data.Services.Client
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' butAuthorize_Click enables or disables these toolbars as a group with ToolStrip1, according
    ''' to g_isBronze.
    ''' </summary>
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStrip4 As ToolStrip
    Friend WithEvents ToolStrip9 As ToolStrip
    Friend WithEvents butExportSQLiteShp As ToolStripButton
    Friend WithEvents butGsBuild As ToolStripButton
    ''' <summary>
    ''' butMap_Click checks this path with File.Exists before starting the executable it names.
    ''' </summary>
    Friend WithEvents txtZToolsPath As TextBox
    Friend WithEvents butBackupSQLITE As ToolStripButton

    ''' <summary>
    ''' butMap_Click starts a process only while this field is Nothing. None of these handlers
    ''' clears it, so later clicks start no second instance through it.
    ''' </summary>
    Private WithEvents m_ZToolsProcess As Diagnostics.Process

    ''' <summary>
    ''' Runs only for a non-empty selection. The previous tool panels are closed and new frmGPS2GIS
    ''' and frmExportXML forms are created. Their Panel1 is moved into this form, so their controls
    ''' appear here while their own windows stay hidden. The final state of mnuTools is set at the
    ''' end: enabled for every connection except "SQLite Layers".
    ''' </summary>
    Private Sub cboConnection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboConnection.SelectedIndexChanged
        If Me.cboConnection.Text <> "" Then
            mnuTools.Enabled = True
            butPublishSync.Enabled = True
            Me.TabControl2.Visible = False
            Me.TabControl5.Visible = False
            butImportWF.Enabled = False
            ImportToGISDatabaseToolStripMenuItem.Enabled = False
            mnuTools.Enabled = False
            butSyncWF.Enabled = False
            butPublishLayers.Enabled = False
            CloseGPS2GIS()
            CloseExport()
            CloseAddTool()
            CloseE911Tool()
            butBackupSQLITE.Visible = False
            g_DB = ""
            g_DB = Me.cboConnection.Text
            m_GPS2GIS = New frmGPS2GIS
            ' Reparenting moves the panel's controls into panAppend. Hide keeps the empty host
            ' form out of view.
            m_GPS2GIS.Panel1.Parent = panAppend
            m_GPS2GIS.Hide()
            m_Export = New frmExportXML
            m_Export.Panel1.Parent = panExport
            m_Export.Hide()
            ' The comparison ignores case, so a name such as "County_E911" also gets the address
            ' and road tool panels, and TabControl5 is shown.
            If g_DB.ToLower.EndsWith("_e911") = True Then


                m_AddTool = New frmAddTool
                m_AddTool.Panel1.Parent = panAddTool
                m_AddTool.Hide()
                m_AddTool.LoadTool()

                m_RoadTool = New frmRoadsTool
                m_RoadTool.Panel1.Parent = panRoadTool
                m_RoadTool.Hide()
                Me.TabControl5.Visible = True
                m_RoadTool.LoadTool()

            End If


            Me.TabControl2.Visible = True
            Me.TabControl2.SelectedIndex = 0
            butExportSQLiteShp.Visible = False
            butGsBuild.Visible = False

            ' Three cases: "SQLite Layers" and "POSTGIS" reload the table list, and any other
            ' entry is treated as a database whose layers fill ListView1.
            If cboConnection.Text = "SQLite Layers" Then
                butBackupSQLITE.Visible = True
                mnuTools.Enabled = False
                RefreshTableList_Click(RefreshTableList, New System.EventArgs)
                butExportSQLiteShp.Visible = True
                ' The builder button appears only when its executable exists under the 32-bit
                ' Program Files folder.
                Dim geoSearchBuilder As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\MapSync\GeoSearchBuilder\GeoSearchBuilder.exe"

                If IO.File.Exists(geoSearchBuilder) Then
                    butGsBuild.Visible = True
                End If

            ElseIf cboConnection.Text = "POSTGIS" Then
                mnuTools.Enabled = False
                RefreshTableList_Click(RefreshTableList, New System.EventArgs)
            Else
                FillListView()
                ' Each item whose ImageIndex is neither -1 nor 3 is copied to the export list with
                ' subitems 1 to 9. An item with fewer than ten subitems would throw here.
                For Each l As ListViewItem In ListView1.Items
                    If l.ImageIndex <> -1 And l.ImageIndex <> 3 Then
                        With m_Export.ListView1.Items.Add(l.Text)
                            .ImageIndex = l.ImageIndex
                            .SubItems.Add(l.SubItems(1).Text)
                            .SubItems.Add(l.SubItems(2).Text)
                            .SubItems.Add(l.SubItems(3).Text)
                            .SubItems.Add(l.SubItems(4).Text)
                            .SubItems.Add(l.SubItems(5).Text)
                            .SubItems.Add(l.SubItems(6).Text)
                            .SubItems.Add(l.SubItems(7).Text)
                            .SubItems.Add(l.SubItems(8).Text)
                            .SubItems.Add(l.SubItems(9).Text)
                        End With

                    End If
                Next
            End If


            ' For example, g_Acct "Abc" and g_DB "abc_WF" match after lower-casing, which enables
            ' the WF import and sync controls.
            If g_DB.ToLower = g_Acct.ToLower & "_wf" Then
                ImportToGISDatabaseToolStripMenuItem.Enabled = True
                butImportWF.Enabled = True
                butSyncWF.Enabled = True
            End If
            butPublishLayers.Enabled = True

            If Not cboConnection.Text = "SQLite Layers" Then mnuTools.Enabled = True
        End If
        ' Runs even when the selection is empty, so the status bar then shows the g_DB value
        ' already set.
        Me.ToolStripStatusLabel1.Text = "DB: " & g_DB
    End Sub

    Private Sub cboConnection_TextChanged(sender As Object, e As EventArgs) Handles cboConnection.TextChanged

    End Sub

    ''' <summary>
    ''' Rebuilds ListView5 from the .gse.xml files directly inside the project folder; subfolders
    ''' are not searched. Each file is read with its own schema. Row 0 of table 1 supplies the
    ''' geometry type and extent, and the row count of table 0 supplies the feature count. The
    ''' geometry type lookup sits outside the Try, so a file missing that table or row stops the
    ''' loop with an exception.
    ''' </summary>
    Private Sub butRefreshXMLProject_Click(sender As Object, e As EventArgs) Handles butRefreshXMLProject.Click
        ListView5.Items.Clear()
        If System.IO.Directory.Exists(txtFolderProject.Text) Then
            Dim arrFiles As String() = IO.Directory.GetFiles(txtFolderProject.Text)
            For Each s As String In arrFiles
                If s.ToLower.EndsWith(".gse.xml") = True Then
                    Dim dsChanged As New DataSet
                    dsChanged.ReadXml(s, XmlReadMode.ReadSchema)
                    Dim strFolder As String
                    Dim strFileName As String
                    GetFileName(s, strFileName, strFolder)
                    Dim l As ListViewItem = ListView5.Items.Add(strFileName)
                    ' Name keeps the full path, while Text shows only the file name.
                    l.Name = s
                    l.SubItems.Add(dsChanged.Tables(1).Rows(0).Item("geometrytype"))
                    l.SubItems.Add(dsChanged.Tables(0).Rows.Count.ToString)
                    ' If the extent lookup fails, "0" is written for each extent column.
                    Try
                        l.SubItems.Add(dsChanged.Tables(1).Rows(0).Item("minx"))
                        l.SubItems.Add(dsChanged.Tables(1).Rows(0).Item("maxx"))
                        l.SubItems.Add(dsChanged.Tables(1).Rows(0).Item("miny"))
                        l.SubItems.Add(dsChanged.Tables(1).Rows(0).Item("maxy"))

                    Catch ex As Exception
                        l.SubItems.Add("0")
                        l.SubItems.Add("0")
                        l.SubItems.Add("0")
                        l.SubItems.Add("0")
                    End Try
                    ' The next two columns read "True" or "False" for the gsid and muid_g columns
                    ' of table 0. They are followed by a fixed "4269" text.
                    Dim flgGSID As Boolean = modJaldeLix.DataTableColumnExists(dsChanged.Tables(0), "gsid")
                    Dim flgMUID As Boolean = modJaldeLix.DataTableColumnExists(dsChanged.Tables(0), "muid_g")
                    l.SubItems.Add(modJaldeLix.DataTableColumnExists(dsChanged.Tables(0), "gsid").ToString)
                    l.SubItems.Add(modJaldeLix.DataTableColumnExists(dsChanged.Tables(0), "muid_g").ToString)
                    l.SubItems.Add("4269")
                    If flgGSID And flgMUID Then
                        l.ImageIndex = 4
                    Else
                        l.ImageIndex = 4
                    End If


                End If
            Next


        End If

    End Sub

    ''' <summary>
    ''' Shows the deploy dialog modally and disposes it once the dialog closes.
    ''' </summary>
    Private Sub butToMobileDesktop_Click(sender As Object, e As EventArgs) Handles butToMobileDesktop.Click
        Dim frmDeploy As frmGeoSearchDeploy = New frmGeoSearchDeploy

        frmDeploy.ShowDialog()
        frmDeploy.Dispose()
        frmDeploy = Nothing

    End Sub

    ''' <summary>
    ''' Builds Documents\DalneRex GO\Manager\GsGo\&lt;GoUID&gt;\GcSearch, creating one folder level
    ''' at a time.
    ''' </summary>
    Private Sub butSendtoProject_Click(sender As Object, e As EventArgs) Handles butSendtoProject.Click
        ' CreateFolder is called on each path prefix in turn, so each parent exists before the
        ' next level is added. The GoUID of g_GoContainer places each container's layers in a
        ' separate folder.
        Dim root As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        root += "\DalneRex GO"
        root += "\Manager"
        modJaldeLix.CreateFolder(root)
        root += "\GsGo"
        modJaldeLix.CreateFolder(root)
        root += "\" + g_GoContainer.GoUID
        modJaldeLix.CreateFolder(root)
        root += "\GcSearch"
        modJaldeLix.CreateFolder(root)
        Cursor = Cursors.WaitCursor
        For Each l As ListViewItem In ListView4.CheckedItems
            ' For example, an item with Text "xmllayerRoads" is copied to
            ' "...\GcSearch\Roads.shp.gse.xml", and its Name supplies the source path.
            Dim s As String = l.Text.Replace("xmllayer", "")
            s = root & "\" & s & ".shp.gse.xml"
            ' The old target is deleted first and the copy also overwrites. A failed copy is
            ' ignored, so that layer is simply missing from the folder and the loop goes on.
            DeleteFile2(s)
            Try
                System.IO.File.Copy(l.Name, s, True)
            Catch ex As Exception

            End Try

        Next
        ' The cursor is always restored, because every copy error is caught inside the loop.
        Cursor = Cursors.Default

    End Sub





    ''' <summary>
    ''' Nothing happens while the grid has no data source.
    ''' </summary>
    Private Sub butReporter_Click(sender As Object, e As EventArgs) Handles butReporter.Click
        If DataGridView1.DataSource Is Nothing Then Return
        Dim frmReporter As frmReporter = New frmReporter
        Dim ds As DataSet = New DataSet
        ' The late-bound Copy gives the reporter its own table, so it never shares the grid's
        ' bound table. A DataTable can belong to only one DataSet.
        ds.Tables.Add(DataGridView1.DataSource.copy)
        frmReporter.SetLayer(ds, ds.Tables(0).TableName)
        frmReporter.ShowDialog()
        frmReporter.Dispose()
        frmReporter = Nothing
    End Sub

    ''' <summary>
    ''' One handler serves three link labels and picks the target by the lower-cased control name.
    ''' The target is opened through shell execute, so a folder opens in the file browser. Failures
    ''' are logged through AddGsGOErr.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked, LinkLabel2.LinkClicked, linkDashOpenMedia.LinkClicked
        Dim l As LinkLabel = CType(sender, LinkLabel)
        Dim f As String = ""
        Select Case l.Name.ToLower
            Case "linklabel1"
                f = g_ArcGISExportFolder

            Case "linklabel2"
                f = CheckforSlash(g_RootWebIDPath) & "GeoSearchLayers"
            Case "linkdashopenmedia"
                ' The media link uses the path stored in lsvImage.Tag and does nothing when no
                ' path has been stored.
                If Not lsvImage.Tag Is Nothing Then
                    f = CStr(lsvImage.Tag)
                Else
                    Return
                End If
        End Select

        Try
            Dim proc As New Process()
            proc.StartInfo.UseShellExecute = True
            proc.StartInfo.FileName = f
            proc.Start()
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "OpenProjectFolderToolSTripMenuItem_Click", ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Clears the lists and stops the media timer and worker, then resets g_bytes and g_DB before
    ''' CheckAuthorization runs. g_Acct is read right after that call, and an empty account leaves
    ''' the connection list empty. The tabs and tools stay disabled unless g_Blob is connected with
    ''' a user and the licence has not expired.
    ''' </summary>
    Private Sub butAuthorize_Click(sender As Object, e As EventArgs) Handles butAuthorize.Click

        ListView1.Items.Clear()

        cboConnection.Items.Clear()
        m_TimerGetMedia.Enabled = False
        ' CancelAsync only asks the worker to stop. It takes effect only where the worker checks
        ' CancellationPending.
        m_WorkerGetMedia.CancelAsync()
        SendGsGOUsage()

        g_bytes = 0
        g_DB = ""
        CheckAuthorization()

        If g_Acct <> "" Then
            Dim accts As List(Of String) = New List(Of String)
            accts.Add(g_Acct)
            cboConnection.Items.Clear()
            cboConnection.Text = ""
            For Each acct In accts
                Dim db As List(Of String) = modJaldeLix.GetDatabasesList(acct)
                For Each d As String In db
                    ' "deedrunner" is left out in any letter case.
                    If d.ToLower <> "deedrunner" Then cboConnection.Items.Add(d)
                Next
            Next
            cboConnection.Items.Add("SQLite Layers")
            cboConnection.Items.Add("POSTGIS")

            Try
                ' Plans whose name lacks "-3d" lose the 3D tools. An exception here, for example
                ' from a missing user or plan, is swallowed, and the 3D tools then stay as they
                ' were.
                If g_Blob.GoUser.GoPlan.ToLower.Contains("-3d") Then
                Else
                    Close3dTools()
                End If
            Catch ex As Exception

            End Try
        End If
        TabControl1.Enabled = False
        Tools.Enabled = False

        If g_Blob.IsConnected = True And Not g_blob.GoUser Is Nothing Then


            FillAccountTab()

            ' Bronze accounts get chkNoLocalSQL forced on and locked, and the toolbars and publish
            ' controls are disabled.
            If g_isBronze = True Then
                Me.chkNoLocalSQL.Checked = True
                Me.chkNoLocalSQL.Enabled = False
                ToolStrip1.Enabled = False
                ToolStrip2.Enabled = False
                ToolStrip9.Enabled = False
                ToolStrip4.Enabled = False
                Me.butPublishXML.Enabled = False
                Me.butPublishSyncXML.Enabled = False
                Me.butToMobileDesktop.Enabled = False
                Me.tlDashboard.Enabled = False
                Me.butGeoidUpdate.Enabled = False
            Else
                Me.chkNoLocalSQL.Enabled = True
                ToolStrip1.Enabled = True
                ToolStrip2.Enabled = True
                ToolStrip9.Enabled = True
                ToolStrip4.Enabled = True
                Me.butPublishXML.Enabled = True
                Me.butPublishSyncXML.Enabled = True
                Me.butToMobileDesktop.Enabled = True
                Me.tlDashboard.Enabled = True
                butGeoidUpdate.Enabled = True
            End If
            m_TimerGetMedia.Enabled = True
            ' The toolbars can be enabled while the tabs stay off. For example, a g_Expires of
            ' yesterday leaves TabControl1 and Tools disabled.
            If g_Expires >= Date.Now Then
                TabControl1.Enabled = True
                Tools.Enabled = True
            Else
                TabControl1.Enabled = False
                Tools.Enabled = False
            End If
        End If

    End Sub



    ''' <summary>
    ''' The wait cursor follows the deploy process's ProcessRunning event: on while it runs, off
    ''' when it ends.
    ''' </summary>
    Private Sub m_Deploy_ProcessRunning(argTrue As Boolean) Handles m_Deploy.ProcessRunning
        If argTrue = True Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default

        End If
    End Sub

    Private Sub BuildSpatialIndexToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuildSpatialIndexToolStripMenuItem.Click
        ' If any gcvw source is checked, the whole action is refused before indexing starts.
        If HasGCVWChecked(ListView3) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Return

        End If

        Me.Cursor = Cursors.WaitCursor
        For Each l As ListViewItem In ListView3.CheckedItems
            ' Each checked layer is indexed in turn through the connection string that GsGO_CS
            ' returns. The cursor stays busy until the last index is built.
            CreateLayerIndex(GsGO_CS(True, "60"), l, l.Text)
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it touches no controls. For the current bitness, it downloads
    ''' the database and GIS installer packages into g_RootData\_temp only when the file is missing
    ''' there, so later runs skip the download.
    ''' </summary>
    Private Sub m_GetUpdates_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_GetUpdates.DoWork
        GetUpdates()
        Dim fName As String
        If Is64Bit() = True Then
            fName = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x64_ENU.exe"
            If Not System.IO.File.Exists(fName) Then
                GetSQLPackage(True)
            End If
        Else
            fName = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x86_ENU.exe"
            If Not System.IO.File.Exists(fName) Then
                GetSQLPackage(False)
            End If

        End If

        'QGIS Check

        If Is64Bit() = True Then
            fName = CheckforSlash(g_RootData) & "_temp\QGIS-OSGeo4W-2.18.4-1-Setup-x86_64.exe"
            If Not System.IO.File.Exists(fName) Then
                GetQGISPackage(True)
            End If
        Else
            fName = CheckforSlash(g_RootData) & "_temp\QGIS-OSGeo4W-2.18.4-1-Setup-x86.exe"
            If Not System.IO.File.Exists(fName) Then
                GetQGISPackage(False)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It shows the update label from flgUpdateAvailable and
    ''' fills txtSQLPackage only if the package file now exists.
    ''' </summary>
    Private Sub m_GetUpdates_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_GetUpdates.RunWorkerCompleted
        If flgUpdateAvailable = True Then
            Me.labelUpdateisAvailable.Visible = True
        Else
            labelUpdateisAvailable.Visible = False
        End If

        Dim fName As String
        If Is64Bit() = True Then
            fName = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x64_ENU.exe"
            If System.IO.File.Exists(fName) Then
                txtSQLPackage.Text = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x64_ENU.exe"
            End If
        Else
            fName = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x86_ENU.exe"
            If System.IO.File.Exists(fName) Then
                txtSQLPackage.Text = CheckforSlash(g_RootData) & "_temp\SQLEXPR_x86_ENU.exe"
            End If

        End If

        Debug.WriteLine(Me.Cursor.ToString)
    End Sub

    ''' <summary>
    ''' Opens the download page through shell execute, so the default browser handles it. Dispose
    ''' releases only the Process object and leaves the browser running.
    ''' </summary>
    Private Sub labelUpdateisAvailable_Click(sender As Object, e As EventArgs) Handles labelUpdateisAvailable.Click
        Dim proc As New Diagnostics.Process()
        proc.StartInfo.FileName = "https://vendor.example/site/pub/downloads"
        proc.StartInfo.UseShellExecute = True
        proc.Start()
        proc.Dispose()
        proc = Nothing


    End Sub

    ''' <summary>
    ''' The map form is created on first use, and g_mapForm points to the current instance.
    ''' Unchecking hides the form instead of closing it, so it keeps its state.
    ''' </summary>
    Private Sub butMap_CheckedChanged(sender As Object, e As EventArgs) Handles butMap.CheckedChanged
        If butMap.Checked = True Then
            butMap.Image = My.Resources.map_location
            If m_Map Is Nothing Then
                m_Map = New frmZMap
                m_Map.Show()
            End If
            g_mapForm = m_Map
            m_Map.Show()
            m_Map.WindowState = FormWindowState.Normal
        Else
            butMap.Image = My.Resources.map
            If Not m_Map Is Nothing Then m_Map.Hide()
        End If

    End Sub

    Private Sub butMap_Click(sender As Object, e As EventArgs) Handles butMap.Click
        ' If a process with the tool's name is already running, nothing is started.
        Dim px() = Process.GetProcessesByName("GsGoZTools")
        If px.Count > 0 Then
            'ZTools is already running
            Return
        End If
        If IO.File.Exists(txtZToolsPath.Text) Then
            If m_ZToolsProcess Is Nothing Then
                m_ZToolsProcess = New Process
                m_ZToolsProcess.StartInfo.FileName = txtZToolsPath.Text
                m_ZToolsProcess.StartInfo.Arguments = "gps2gis3250|professional"
                m_ZToolsProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                ' SynchronizingObject makes the process's events run on this form's UI thread.
                m_ZToolsProcess.SynchronizingObject = Me
                m_ZToolsProcess.EnableRaisingEvents = True
                m_ZToolsProcess.Start()
            End If


        Else
            MsgBox("Z-Tools not found")
        End If

    End Sub

    ''' <summary>
    ''' Clearing m_Map makes the next check create a new form. Setting Checked to False raises
    ''' CheckedChanged, which then skips Hide because m_Map is Nothing.
    ''' </summary>
    Private Sub m_Map_FormClosed(sender As Object, e As FormClosedEventArgs) Handles m_Map.FormClosed
        m_Map = Nothing
        butMap.Checked = False
    End Sub

    ''' <summary>
    ''' Four menu items and buttons share this handler, which shows one modal dialog and disposes it
    ''' once it closes.
    ''' </summary>
    Private Sub butCreateBacpac_Click(sender As Object, e As EventArgs) Handles CreateBACPACToolStripMenuItem.Click, butGISBacpac.Click, CreateBACPACToolStripMenuItem1.Click, butCreateBacpac.Click
        Dim frmBackPack As frmBacPac = New frmBacPac
        frmBackPack.ShowDialog()
        frmBackPack.Dispose()
        frmBackPack = Nothing
    End Sub
End Class
