' Handlers for a network tab that trace, isolate and flag features of a pipe network stored in an
' XML file. Each handler builds the file path from the export folder, a "_network" subfolder and
' the chosen network name, then reads that file into a DataSet. Trace, isolate and distance map
' all find the start feature's from and to nodes by matching the selected DataGridView10 row
' against the "network" table. Trace and isolate then hand those nodes to clsAMNetwork and write
' _nfnd flags through clsWorkFlows: 0 to clear, 1 for every returned feature and 2 for the start
' feature. The grid must first be filled by butNetwork_Click, and ListView7 by butNetValves_Click,
' because the trace handlers read their rows; m_NetMap receives each trace's FID list.
Imports JaldeLix.ValreRenDB
Imports JaldeLix.modJaldeLix
Imports System.IO
Imports Newtonsoft.Json
Imports System.Web.HttpUtility

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Water Network"

    ''' <summary>
    ''' Runs a trace with isolation off, then flags the result. Returned polylines get 1 and the
    ''' start feature gets 2. Every node whose entry in the returned array is not -1 also gets 1,
    ''' provided its name parses as an integer.
    ''' </summary>
    Private Sub butNetTrace_Click(sender As System.Object, e As System.EventArgs) Handles butNetTrace.Click
        Dim networkDS As DataSet
        Dim tbl As DataTable
        Dim i As Integer
        Dim lst As List(Of Integer)
        Dim startFID As Integer
        Dim row As DataGridViewRow
        Dim FNode As Integer
        Dim muid As String
        Dim nwDS As DataSet
        Dim valvest() As Integer
        Dim fileNetwork As String
        Dim eptList As String
        Dim parts() As String
        Dim polyline, node, tName As String
        Dim TNode As Integer
        Dim nodeFID As Integer
        Dim wkFlow As clsWorkFlows
        AddtoTraceLog("")
        AddtoTraceLog("Start Trace")
        ' Emptying the map's FID list first means that a trace which exits early leaves no
        ' highlight from the previous run on the map.
        If Not m_NetMap Is Nothing Then
            m_NetMap.SetFIDList(Nothing)
        End If
        ' The combo text may or may not carry the extension, so ".xml" is added only when it is
        ' missing; "net" and "net.XML" both end up as valid file names.
        fileNetwork = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        AddtoTraceLog("Network: " & fileNetwork)
        If Not fileNetwork.ToLower.EndsWith(".xml") Then
            fileNetwork = fileNetwork & ".xml"
        End If
        If Not File.Exists(fileNetwork) Then
            AddtoTraceLog("File not found - Exit")
            Exit Sub
        End If
        'Clear existing flags
        butNetClear_Click(butNetClear, New System.EventArgs())
        AddtoTraceLog("Cleared layer flags")
        'Read in network xml
        Dim lineNetwork As New clsAMNetwork
        eptList = ""
        ' Each checked item contributes its second subitem wrapped in pipes. Those subitems are
        ' the row counters written by butNetValves_Click, so checking counters 3 and 7 gives
        ' "|3||7|".
        For Each li As ListViewItem In ListView7.CheckedItems
            eptList = eptList & "|" & li.SubItems(1).Text & "|"
        Next
        lineNetwork.FillLineArray(fileNetwork)
        muid = ""
        row = DataGridView10.CurrentRow
        If row Is Nothing Then
            Exit Sub
        End If
        nwDS = New DataSet
        nwDS.ReadXml(fileNetwork, XmlReadMode.ReadSchema)
        FNode = -1
        TNode = -1
        ' Cells(1) is the ogc_fid column, because butNetwork_Click adds WKT_GEOMETRY first and
        ' ogc_fid second; reordering those columns would break this lookup.
        startFID = CInt(row.Cells(1).Value)
        muid = CStr(row.Cells.Item("muid_g").Value)
        ' A row must match both muid_g and ogc_fid, and the first such row wins. Because rw is
        ' Object, the comparisons and the integer assignments are late bound at run time.
        For Each rw As Object In nwDS.Tables("network").Rows
            If rw("muid_g") = muid Then
                If startFID = rw("ogc_fid") Then
                    FNode = rw("fromnode")
                    TNode = rw("tonode")
                    Exit For
                End If
            End If
        Next
        ' FNode still being -1 is the "no match" signal. A network whose real from node is -1
        ' would therefore also be reported as not found.
        If FNode = -1 Then
            AddtoTraceLog("Feature not found. MUID_G mismatch.")
            AddtoTraceLog("End Trace")
            Exit Sub
        End If
        AddtoTraceLog("Feature found - " & muid)
        AddtoTraceLog("Isolation = FALSE")
        Me.Cursor = Cursors.WaitCursor
        ' False selects a plain trace, while butNetIsolate_Click passes True. The returned array
        ' is indexed by node, and -1 marks a node that is skipped below.
        valvest = lineNetwork.TraceNetwork(FNode, TNode, False, eptList)
        lst = lineNetwork.FIDList
        AddtoTraceLog("Trace complete - " & lst.Count.ToString & " Features Returned")
        networkDS = New DataSet
        networkDS.ReadXml(fileNetwork, XmlReadMode.ReadSchema)
        tbl = networkDS.Tables("sources")
        ' Only the first row of the "sources" table is read. Its polyline value is a
        ' pipe-separated string, and it needs at least five fields because indexes 1 and 4 are
        ' used.
        polyline = CStr(tbl.Rows(0).Item("polyline"))
        wkFlow = New clsWorkFlows
        parts = polyline.Split("|")
        For Each i In lst
            ' One update is issued per returned FID. Field index 1 is used both as the second
            ' argument and as the bracketed table name in the SQL.
            wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 1 where ogc_fid = " & i.ToString)
        Next
        ' This runs after the loop, so the start feature ends at 2 even when the trace also
        ' returned it and set it to 1.
        wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 2 where ogc_fid = " & startFID.ToString)
        If Not m_NetMap Is Nothing Then
            m_NetMap.SetFIDList(lst)
        End If
        node = CStr(tbl.Rows(0).Item("node"))
        parts = node.Split("|")
        ' A node source with fewer than five fields has no usable node layer, so node flags are
        ' skipped while polyline flags stay written.
        If Not parts.Length < 5 Then
            ' Here i is a node index into valvest, reusing the variable from the FID loop above;
            ' GetNodeName maps that index back to the node's name.
            For i = 0 To valvest.Count - 1
                If Not valvest(i) = -1 Then
                    tName = lineNetwork.GetNodeName(i)
                    If Not tName = "" Then
                        ' Node names that are empty or not whole numbers are skipped, so only
                        ' numeric names become ogc_fid updates.
                        If Integer.TryParse(tName, nodeFID) Then
                            wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 1 where ogc_fid = " & nodeFID.ToString)
                        End If
                    End If
                End If
            Next
        End If
        AddtoTraceLog("Layer flags updated")
        AddtoTraceLog("Polyline: " & polyline)
        AddtoTraceLog("Node:" & node)
        AddtoTraceLog("Trace Complete - End")
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs an isolation, which differs from the trace in four ways: it requires a non-empty node
    ''' source, it can apply a filter zone, it passes True to TraceNetwork, and it flags nodes from
    ''' FNDValve rather than from the returned array.
    ''' </summary>
    Private Sub butNetIsolate_Click(sender As System.Object, e As System.EventArgs) Handles butNetIsolate.Click
        Dim networkDS As DataSet
        Dim tbl As DataTable
        Dim parts() As String
        Dim polyline As String
        Dim wkFlow As clsWorkFlows
        Dim lst As List(Of Integer)
        Dim startFID As Integer
        Dim row As DataGridViewRow
        Dim FNode As Integer
        Dim muid As String
        Dim nwDS As DataSet
        Dim valvest() As Integer
        Dim fileNetwork As String
        Dim eptList As String
        Dim node As String
        Dim nodeFID As Integer
        Dim lineNetwork As clsAMNetwork
        AddtoTraceLog("")
        AddtoTraceLog("Start Isolation")
        fileNetwork = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        If Not fileNetwork.ToLower.EndsWith(".xml") Then
            fileNetwork = fileNetwork & ".xml"
        End If
        If Not File.Exists(fileNetwork) Then
            Exit Sub
        End If
        nwDS = New DataSet
        nwDS.ReadXml(fileNetwork, XmlReadMode.ReadSchema)
        node = CStr(nwDS.Tables("sources").Rows(0).Item("node"))
        ' This check runs before the clearing call, so an empty node source leaves the previous
        ' flags untouched.
        If node = "" Then
            Exit Sub
        End If
        'Clear existing flags
        butNetClear_Click(butNetClear, New System.EventArgs())
        'Read in network xml
        lineNetwork = New clsAMNetwork
        eptList = ""
        For Each li As ListViewItem In ListView7.CheckedItems
            eptList = eptList & "|" & li.SubItems(1).Text & "|"
        Next
        lineNetwork.FillLineArray(fileNetwork)
        muid = ""
        row = DataGridView10.CurrentRow
        If row Is Nothing Then
            Exit Sub
        End If
        FNode = -1
        Dim TNode As Integer = -1
        startFID = CInt(row.Cells(1).Value)
        muid = CStr(row.Cells.Item("muid_g").Value)
        For Each rw As Object In nwDS.Tables("network").Rows
            If rw("muid_g") = muid Then
                If startFID = rw("ogc_fid") Then
                    FNode = rw("fromnode")
                    TNode = rw("tonode")
                    Exit For
                End If
            End If
        Next
        If FNode = -1 Then
            AddtoTraceLog("Feature not found. MUID_G mismatch.")
            AddtoTraceLog("End Isolation")
            Exit Sub
        End If
        AddtoTraceLog("Feature found - " & muid)
        'filter zone
        AddtoTraceLog("Filter Zone = " & chkUseFilterZone.Checked.ToString)
        ' SetFilterZone is called only when the checkbox is ticked, DataGridView11 has a data
        ' source and a row is selected. The row must have a wkt_geometry column, as
        ' butNetRefreshZones_Click notes.
        If chkUseFilterZone.Checked Then
            If Not DataGridView11.DataSource Is Nothing Then
                row = DataGridView11.CurrentRow
                If Not row Is Nothing Then
                    Dim wkt As String = CStr(row.Cells("wkt_geometry").Value)
                    Dim pnts() As PNT2D = modJaldeLix.GeoListtoPolygon(wkt)
                    lineNetwork.SetFilterZone(pnts)
                End If
            End If
        End If
        'end filter zone
        'isolation direction
        AddtoTraceLog("Isolation = TRUE")
        Me.Cursor = Cursors.WaitCursor
        valvest = lineNetwork.TraceNetwork(FNode, TNode, True, eptList)
        lst = lineNetwork.FIDList
        AddtoTraceLog("Isolation complete - " & lst.Count.ToString & " Polylines Returned")
        'turn on the correct layers and update the flags
        networkDS = New DataSet
        networkDS.ReadXml(fileNetwork, XmlReadMode.ReadSchema)
        tbl = networkDS.Tables("sources")
        polyline = CStr(tbl.Rows(0).Item("polyline"))
        wkFlow = New clsWorkFlows
        parts = polyline.Split("|")
        For Each i In lst
            wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 1 where ogc_fid = " & i.ToString)
        Next
        ' The start feature is flagged last so it keeps the value 2.
        wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 2 where ogc_fid = " & startFID.ToString)
        'parse node.
        parts = node.Split("|")
        If Not parts.Length < 5 Then
            ' FNDValve holds node indexes, which are turned into names and then into ogc_fid
            ' values in the same way the trace does it.
            Dim fnd As List(Of Integer) = lineNetwork.FNDValve
            AddtoTraceLog("Isolation complete - " & fnd.Count.ToString & " Nodes Returned")
            For i = 0 To fnd.Count - 1
                Dim tName As String = lineNetwork.GetNodeName(fnd.Item(i))
                If Integer.TryParse(tName, nodeFID) Then
                    wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 1 where ogc_fid = " & nodeFID.ToString)
                End If
            Next
        End If
        AddtoTraceLog("Layer flags updated")
        AddtoTraceLog("Polyline: " & polyline)
        AddtoTraceLog("Node:" & node)
        AddtoTraceLog("Isolation Complete - End")
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resets _nfnd to 0 on every row of the polyline table, then on the node table as well when
    ''' the node source has at least five fields. Trace, isolate and start-feature marking all call
    ''' this first.
    ''' </summary>
    Private Sub butNetClear_Click(sender As System.Object, e As System.EventArgs) Handles butNetClear.Click
        Dim networkFileName As String
        Dim networkDS As DataSet
        Dim tbl As DataTable
        Dim parts() As String
        Dim polyline, node As String
        Dim wkFlow As clsWorkFlows
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        If Not networkFileName.ToLower.EndsWith(".xml") Then
            networkFileName = networkFileName & ".xml"
        End If
        If Not File.Exists(networkFileName) Then
            Exit Sub
        End If
        networkDS = New DataSet
        networkDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        tbl = networkDS.Tables("sources")
        polyline = CStr(tbl.Rows(0).Item("polyline"))
        node = CStr(tbl.Rows(0).Item("node"))
        wkFlow = New clsWorkFlows
        'polyline
        parts = polyline.Split("|")
        ' The update has no where clause, so every row in the table is reset.
        wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 0")
        'node
        parts = node.Split("|")
        If parts.Length < 5 Then
            Exit Sub
        End If
        wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 0")
    End Sub

    ''' <summary>
    ''' Marks only the selected start feature with 2, after clearing. It runs no trace and does not
    ''' touch the map.
    ''' </summary>
    Private Sub butNetStartFID_Click(sender As System.Object, e As System.EventArgs) Handles butNetStartFID.Click
        Dim networkFileName As String
        Dim networkDS As DataSet
        Dim tbl As DataTable
        Dim row As DataGridViewRow
        Dim FNode, TNode As Integer
        Dim muid As String
        Dim nwDS As DataSet
        Dim polyline As String
        Dim wkFlow As clsWorkFlows
        Dim rw As Object
        Dim startFID As Integer
        Dim parts() As String
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        If Not networkFileName.ToLower.EndsWith(".xml") Then
            networkFileName = networkFileName & ".xml"
        End If
        If Not File.Exists(networkFileName) Then
            Exit Sub
        End If
        'Clear existing flags
        butNetClear_Click(butNetClear, New System.EventArgs())
        'Read in network xml
        row = DataGridView10.CurrentRow
        ' Flags are already cleared at this point, so a missing row or a failed match leaves every
        ' layer at 0.
        If row Is Nothing Then
            Exit Sub
        End If
        nwDS = New DataSet
        nwDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        FNode = -1
        TNode = -1
        startFID = CInt(row.Cells(1).Value)
        muid = CStr(row.Cells.Item("muid_g").Value)
        For Each rw In nwDS.Tables("network").Rows
            If rw("muid_g") = muid Then
                If startFID = rw("ogc_fid") Then
                    FNode = rw("fromnode")
                    TNode = rw("tonode")
                    Exit For
                End If
            End If
        Next
        If FNode = -1 Then
            Exit Sub
        End If
        networkDS = New DataSet
        networkDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        tbl = networkDS.Tables("sources")
        polyline = CStr(tbl.Rows(0).Item("polyline"))
        wkFlow = New clsWorkFlows
        parts = polyline.Split("|")
        wkFlow.UpdateSQLITETable2(parts(4), parts(1), "update [" & parts(1) & "] set _nfnd = 2 where ogc_fid = " & startFID.ToString)
    End Sub

    ''' <summary>
    ''' The grid is unbound first, so zones from an earlier load are not shown when the zones file
    ''' no longer exists.
    ''' </summary>
    Private Sub butNetRefreshZones_Click(sender As System.Object, e As System.EventArgs) Handles butNetRefreshZones.Click
        ' The filterzones table needs a wkt_geometry column for isolation.
        Dim sqliteName As String = txtExportFolder.Text & "\_network\" & "FilterZones.sqlite"
        DataGridView11.DataSource = Nothing
        If File.Exists(sqliteName) Then
            Dim ds As DataSet = GetSQLite(sqliteName, "select * from [filterzones]", "filterzones")
            DataGridView11.DataSource = ds.Tables(0)
        End If
    End Sub

    ''' <summary>
    ''' Loads the chosen network's settings into the form fields. The combo text is used as-is, so
    ''' File.Exists only succeeds when the text already includes the extension.
    ''' </summary>
    Private Sub cboTargetNetwork_TextChanged(sender As System.Object, e As System.EventArgs) Handles cboTargetNetwork.TextChanged
        Dim networkFileName As String
        Dim networkDS As DataSet
        Dim tbl As DataTable
        Dim ex As Exception
        ' The build log and the network grid are emptied on every change, so a start row from the
        ' previous network cannot be used by mistake.
        txtNetBuildLog.Text = ""
        DataGridView10.DataSource = Nothing
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        cboNetworkFilter.Text = ""
        cboSourceNode.Text = ""
        cboSourcePolyline.Text = ""
        If File.Exists(networkFileName) Then
            ' A read error is shown in the build log. Fields assigned before the failing column keep
            ' their new values, and the rest stay blank.
            txtPolylineWhere.Text = ""
            txtNodeWhere.Text = ""
            txtNetTolerance.Text = ""
            Try
                networkDS = New DataSet
                networkDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
                tbl = networkDS.Tables("sources")
                cboNetworkFilter.Text = CStr(tbl.Rows(0).Item("filter"))
                cboSourceNode.Text = CStr(tbl.Rows(0).Item("node"))
                cboSourcePolyline.Text = CStr(tbl.Rows(0).Item("polyline"))
                txtPolylineWhere.Text = CStr(tbl.Rows(0).Item("polylinewhere"))
                txtNodeWhere.Text = CStr(tbl.Rows(0).Item("nodewhere"))
                txtNetTolerance.Text = CStr(tbl.Rows(0).Item("tolerance"))
                'update map
                If m_NetMap Is Nothing Then
                    m_NetMap = New frmNetMap
                    m_NetMap.ShowInTaskbar = False
                    m_NetMap.Hide()
                    m_NetMap.Panel1.Parent = panNetMap
                End If
                m_NetMap.SetNetworkDS(networkDS)
            Catch ex
                txtNetBuildLog.Text = ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Appends one timestamped line. The whole text is rebuilt on each call, so the cost grows with
    ''' the log's length.
    ''' </summary>
    Private Sub AddtoTraceLog(argMsg As String)
        txtTraceLog.Text = txtTraceLog.Text & Date.Now.ToString & ": " & argMsg & vbCrLf
    End Sub

    Private Sub butNetValves_Click(sender As System.Object, e As System.EventArgs) Handles butNetValves.Click
        Dim networkFileName As String
        Dim wkDS As DataSet
        Dim lvItem As ListViewItem
        Dim counter As Integer
        Dim FID As Integer
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        ListView7.Items.Clear()
        ' Sorting is switched on before items are added, so ListView7 orders items ascending by
        ' their text as they arrive.
        ListView7.Sorting = Windows.Forms.SortOrder.Ascending
        ListView7.Sort()
        If Not networkFileName.ToLower.EndsWith(".xml") Then
            networkFileName = networkFileName & ".xml"
        End If
        If Not File.Exists(networkFileName) Then
            Exit Sub
        End If
        wkDS = New DataSet
        wkDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        ' The counter is 1-based and increases for every row, including skipped ones, so it
        ' records each node's position in the "nodes" table. For example, if row 1 has an empty
        ' type and row 2 has a type and name 42, one item is added with text "000042" and subitem
        ' "2".
        counter = 1
        For Each row As DataRow In wkDS.Tables("nodes").Rows
            If row.Item("type") <> "" Then
                ' Only rows with a non-empty type are listed, and their name must convert to an
                ' integer.
                FID = CInt(row.Item("name"))
                lvItem = ListView7.Items.Add(Format(FID, "000000"))
                lvItem.SubItems.Add(counter.ToString)
            End If
            counter = counter + 1
        Next
    End Sub

    ''' <summary>
    ''' Copies five columns from the file's first table into a new table bound to DataGridView10.
    ''' The first table is taken by position, not by the name "network".
    ''' </summary>
    Private Sub butNetwork_Click(sender As System.Object, e As System.EventArgs) Handles butNetwork.Click
        Dim networkFileName As String
        Dim nwDS, dsOut As DataSet
        Dim nwRow, rw As DataRow
        DataGridView10.DataSource = Nothing
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        If Not networkFileName.ToLower.EndsWith(".xml") Then
            networkFileName = networkFileName & ".xml"
        End If
        If Not File.Exists(networkFileName) Then
            Exit Sub
        End If
        nwDS = New DataSet
        nwDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        dsOut = New DataSet
        dsOut.Tables.Add()
        dsOut.Tables(0).Columns.Add("WKT_GEOMETRY", GetType(String))
        dsOut.Tables(0).Columns.Add("ogc_fid", GetType(Integer))
        dsOut.Tables(0).Columns.Add("fromnode", GetType(Integer))
        dsOut.Tables(0).Columns.Add("tonode", GetType(Integer))
        dsOut.Tables(0).Columns.Add("muid_g", GetType(String))
        For Each nwRow In nwDS.Tables(0).Rows
            rw = dsOut.Tables(0).Rows.Add()
            ' The grid's column order here fixes Cells(1) as ogc_fid, which the trace handlers
            ' rely on.
            rw(0) = nwRow("geometry")
            rw(1) = nwRow("ogc_fid")
            rw(2) = nwRow("fromnode")
            rw(3) = nwRow("tonode")
            rw(4) = nwRow("muid_g")
        Next
        DataGridView10.DataSource = dsOut.Tables(0)
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        'for testing datasets
        Dim filetoRead As String = txtExportFolder.Text & "\water\water_mains.gpkg"
        Dim dSet As DataSet
        ' Reads a whole table and writes only its row count to the debug output.
        dSet = GetSQLite(filetoRead, "select * from water_mains", "water_mains")
        Debug.WriteLine(dSet.Tables(0).Rows.Count.ToString)
    End Sub

    ''' <summary>
    ''' Finds the start feature's nodes in the same way the trace does, then hands the file name and
    ''' both nodes to BuildDistanceMap. ListView7 is not read here, and no _nfnd flags are written.
    ''' </summary>
    Private Sub butDistanceMap_Click(sender As System.Object, e As System.EventArgs) Handles butDistanceMap.Click
        Dim networkFileName As String
        Dim nwDS As DataSet
        AddtoTraceLog("")
        AddtoTraceLog("Start Distance Map")
        ' The map's FID list is emptied first so it does not keep an earlier trace highlighted.
        If Not m_NetMap Is Nothing Then
            m_NetMap.SetFIDList(Nothing)
        End If
        networkFileName = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
        AddtoTraceLog("Network: " & networkFileName)
        If Not networkFileName.ToLower.EndsWith(".xml") Then
            networkFileName = networkFileName & ".xml"
        End If
        If Not File.Exists(networkFileName) Then
            AddtoTraceLog("File not found - Exit")
            Exit Sub
        End If
        'Read in network xml
        Dim lineNetwork As New clsAMNetwork
        Dim eptList As String = ""
        lineNetwork.FillLineArray(networkFileName)
        Dim muid As String = ""
        Dim row As DataGridViewRow = DataGridView10.CurrentRow
        If row Is Nothing Then
            Exit Sub
        End If
        nwDS = New DataSet
        nwDS.ReadXml(networkFileName, XmlReadMode.ReadSchema)
        Dim FNode As Integer = -1
        Dim TNode As Integer = -1
        Dim startFID As Integer = CInt(row.Cells(1).Value)
        muid = CStr(row.Cells.Item("muid_g").Value)
        For Each rw As Object In nwDS.Tables("network").Rows
            If rw("muid_g") = muid Then
                If startFID = rw("ogc_fid") Then
                    FNode = rw("fromnode")
                    TNode = rw("tonode")
                    Exit For
                End If
            End If
        Next
        If FNode = -1 Then
            AddtoTraceLog("Feature not found. MUID_G mismatch.")
            AddtoTraceLog("End Distance Map")
            Exit Sub
        End If
        AddtoTraceLog("Feature found - " & muid)
        AddtoTraceLog("Distance Map")
        Me.Cursor = Cursors.WaitCursor
        BuildDistanceMap(networkFileName, FNode, TNode)
        AddtoTraceLog("Distance Map Complete - End")
        Me.Cursor = Cursors.Default
    End Sub

#End Region

End Class
