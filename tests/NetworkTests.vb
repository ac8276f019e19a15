Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports Xunit
Imports JaldeLix

''' <summary>
''' The network jobs from Form1's Network tab as the program joins them: a network built
''' from a SQLite line layer (and valve layer), shown in frmNetMap inside panNetMap, and the trace
''' and valve isolation that flag the layers' _nfnd fields.
''' </summary>
Public Class NetworkTests

    ''' <summary>Water mains A-B, B-C, B-D, C-E (0.001 degree each: 365 ft north, 287 ft east): node ids 1..5 in that order.</summary>
    Private Shared ReadOnly Mains() As String = {"LINESTRING (-84 38,-84 38.001)", "LINESTRING (-84 38.001,-84 38.002)",
                                                 "LINESTRING (-84 38.001,-83.999 38.001)", "LINESTRING (-84 38.002,-84 38.003)"}

    Private Shared Sub Layer(folder As String, name As String, wkts() As String)
        Dim file As String = IO.Path.Combine(folder, name & ".sqlite")
        Sqlite(file, "create table " & name & " (ogc_fid integer primary key, muid_g text, name text, _nfnd integer, wkt_geometry text)")
        For i As Integer = 0 To wkts.Length - 1
            Sqlite(file, "insert into " & name & " (muid_g, name, _nfnd, wkt_geometry) values ('" & name & (i + 1).ToString & "', '" & name & (i + 1).ToString & "', 0, '" & wkts(i) & "')")
        Next
    End Sub

    ''' <summary>The frmNetMap whose Panel1 Form1 shows in panNetMap.</summary>
    Private Shared Function NetMap(main As Form1) As frmNetMap
        Return Field(Of frmNetMap)(main, "m_NetMap")
    End Function

    Private Shared Function Flagged(folder As String, name As String) As Long()
        Return Sqlite(IO.Path.Combine(folder, name & ".sqlite"), "select _nfnd from " & name & " order by ogc_fid").Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray()
    End Function

    ''' <summary>Form1 on the layers folder with a project picked (as MapTests), the network built from the line layer (and node layer) picked in the Build tab.</summary>
    Private Shared Function Build(folder As String, withValves As Boolean, Optional fidBase As Integer = 0) As Form1
        Layer(folder, "mains", Mains)
        If fidBase > 0 Then Sqlite(IO.Path.Combine(folder, "mains.sqlite"), "update mains set ogc_fid = ogc_fid + " & fidBase)
        If withValves Then Layer(folder, "valves", {"POINT (-84 38.002)", "POINT (-83.999 38.001)"})
        Dim main As Form1 = StartForm1(folder)
        PickNewProject(main)
        main.cboConnection.Text = "SQLite Layers"
        ShowTabsOf(main.butBuildNetwork)
        main.cboTargetNetwork.Text = "water"
        For Each source As ComboBox In {main.cboSourcePolyline, main.cboSourceNode}
            CallPrivate(main, source.Name & "_DropDown", source, EventArgs.Empty)
            If source.Items.Count > 0 Then source.SelectedIndex = 0
        Next
        main.txtNetTolerance.Text = "1"
        main.cboNetworkFilter.Text = "None"
        main.butBuildNetwork.PerformClick()
        Return main
    End Function

    ''' <summary>
    ''' L1 + N1 + N3: four lines give five nodes and eight directed edges of the lines' lengths, saved in
    ''' the _network folder the build makes and listed in Target Network; the map
    ''' draws each line once (brown, named by ogc_fid), lists the nodes, and Shortest from node 1 to
    ''' node 5 draws the path back through 3 and 2.
    ''' </summary>
    <Fact>
    Public Sub BuildsNetworkFromLineLayerAndShowsItOnTheMap()
        Dim folder As String = NewFolder()
        Using main As Form1 = Build(folder, False)
            Assert.Contains("Network File Saved OK", main.txtNetBuildLog.Text)
            Assert.Equal("water.xml", main.cboTargetNetwork.Text)
            CallPrivate(main, "cboTargetNetwork_DropDown", main.cboTargetNetwork, EventArgs.Empty)
            Assert.Equal({"water.xml"}, main.cboTargetNetwork.Items.Cast(Of String))
            Dim net As New DataSet
            net.ReadXml(IO.Path.Combine(folder, "_network", "water.xml"), XmlReadMode.ReadSchema)
            Assert.Equal(5, net.Tables("nodes").Rows.Count)
            Assert.Equal(8, net.Tables("network").Rows.Count)
            Assert.Equal({365, 365, 365, 365, 287, 287, 365, 365}, net.Tables("network").Rows.Cast(Of DataRow).Select(Function(r) CInt(r("dist"))))

            Dim map As frmNetMap = NetMap(main)
            Assert.Same(main.panNetMap, map.Panel1.Parent)
            ShowTabsOf(main.panNetMap)
            map.butNetwork.PerformClick()
            Dim lines As GMapOverlay = map.MainMap.Overlays.First(Function(o) o.Id = "gsoverlay")
            Assert.Equal({"1", "2", "3", "4"}, lines.Routes.Select(Function(r) r.Name))
            Assert.Equal(New PointLatLng(38.001, -83.999), lines.Routes(2).Points(1))
            Assert.Equal({"1-", "2-", "3-", "4-", "5-"}, map.cboFrom.Items.Cast(Of String))

            map.cboFrom.SelectedIndex = 0
            map.cboTo.SelectedIndex = 4
            map.butRoute.PerformClick()
            Dim path As GMapRoute = map.MainMap.Overlays.First(Function(o) o.Id = "reference").Routes.Single()
            Assert.Equal({38.003, 38.002, 38.001, 38.0}, path.Points.Select(Function(p) p.Lat))
        End Using
    End Sub

    ''' <summary>
    ''' L2 + N6 from the Analyze tab, valve C (valves 1, node 3) closed in the valve list: Trace from
    ''' main 1 flags mains 1 (start, 2), 2 and 3 but not main 4 past the closed valve, and both valves;
    ''' the map's Results draws the three traced mains. Isolate on main 2 flags it 2, mains 1 and 3,
    ''' and valve D (valves 2) to close; main 4 stays out.
    ''' </summary>
    <Fact>
    Public Sub TracesAndIsolatesWithAClosedValve()
        Dim folder As String = NewFolder()
        Using main As Form1 = Build(folder, True)
            ShowTabsOf(main.butNetTrace)
            main.butNetwork.PerformClick()
            main.butNetValves.PerformClick()
            Assert.Equal({"000001", "000002"}, main.ListView7.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            main.ListView7.Items(0).Checked = True

            main.DataGridView10.CurrentCell = main.DataGridView10.Rows(0).Cells(1)
            main.butNetTrace.PerformClick()
            Assert.Equal({2L, 1L, 1L, 0L}, Flagged(folder, "mains"))
            Assert.Equal({1L, 1L}, Flagged(folder, "valves"))
            Dim map As frmNetMap = NetMap(main)
            ShowTabsOf(map.butResults)
            map.butResults.PerformClick()
            Assert.Equal({"1", "2", "3"}, map.MainMap.Overlays.First(Function(o) o.Id = "reference").Routes.Select(Function(r) r.Name))

            ShowTabsOf(main.butNetIsolate)
            main.DataGridView10.CurrentCell = main.DataGridView10.Rows(2).Cells(1)
            main.butNetIsolate.PerformClick()
            Assert.Equal({1L, 2L, 1L, 0L}, Flagged(folder, "mains"))
            Assert.Equal({0L, 1L}, Flagged(folder, "valves"))
            Assert.Contains("Isolation complete - 1 Nodes Returned", main.txtTraceLog.Text)

            ' With no network chosen, Valves lists nothing
            main.cboTargetNetwork.Text = ""
            main.butNetValves.PerformClick()
            Assert.Empty(main.ListView7.Items)
        End Using
    End Sub

    ''' <summary>Mains whose ogc_fid lie above 100000: the map's Results after a trace from main 1 draws the traced mains.</summary>
    <Fact>
    Public Sub ResultsDrawTracedMainsWithLargeFids()
        Dim folder As String = NewFolder()
        Using main As Form1 = Build(folder, False, 100000)
            ShowTabsOf(main.butNetTrace)
            main.butNetwork.PerformClick()
            main.DataGridView10.CurrentCell = main.DataGridView10.Rows(0).Cells(1)
            main.butNetTrace.PerformClick()
            Dim map As frmNetMap = NetMap(main)
            ShowTabsOf(map.butResults)
            map.butResults.PerformClick()
            Assert.Equal({"100001", "100002", "100003", "100004"}, map.MainMap.Overlays.First(Function(o) o.Id = "reference").Routes.Select(Function(r) r.Name))
        End Using
    End Sub

    ''' <summary>
    ''' L3 "DistanceMap" from main 1: the node layer Node_Distance_Map.shp.gse.xml (GSE points) and the
    ''' CSV beside the network give each node's distance from node 1 along the mains.
    ''' </summary>
    <Fact>
    Public Sub WritesTheDistanceMap()
        Dim folder As String = NewFolder()
        Using main As Form1 = Build(folder, False)
            ShowTabsOf(main.butDistanceMap)
            main.butNetwork.PerformClick()
            main.DataGridView10.CurrentCell = main.DataGridView10.Rows(0).Cells(1)
            main.butDistanceMap.PerformClick()
            Dim layer As New DataSet
            layer.ReadXml(IO.Path.Combine(folder, "_network", "Node_Distance_Map.shp.gse.xml"), XmlReadMode.ReadSchema)
            Assert.Equal("point", layer.Tables("settings").Rows(0)("geometrytype"))
            Assert.Equal({0.0, 365, 730, 652}, layer.Tables("gslayer").Rows.Cast(Of DataRow).Take(4).Select(Function(r) CDbl(r("distfeet"))))
            Assert.Equal({-84.0, -83.999}, {CDbl(layer.Tables("gslayer").Rows(2)("x1")), CDbl(layer.Tables("gslayer").Rows(3)("x1"))})
            Assert.StartsWith("NODEID,X,Y,DIST", IO.File.ReadAllText(IO.Path.Combine(folder, "_network", "water.xml_Distance_Map1_2.csv")))
        End Using
    End Sub

    ''' <summary>Refresh Zones lists the filter zones of FilterZones.sqlite placed in the network folder.</summary>
    <Fact>
    Public Sub RefreshZonesListsTheFilterZones()
        Dim folder As String = NewFolder()
        Layer(IO.Directory.CreateDirectory(IO.Path.Combine(folder, "_network")).FullName, "FilterZones", {"POLYGON ((-84 38,-84 38.002,-83.999 38.002,-84 38))"})
        Using main As Form1 = StartForm1(folder)
            ShowTabsOf(main.butNetRefreshZones)
            main.butNetRefreshZones.PerformClick()
            Assert.Equal({"FilterZones1"}, main.DataGridView11.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("name").Value)))
        End Using
    End Sub

    ''' <summary>
    ''' N6 "From QGIS": features copied in QGIS (tab-separated, CRLF lines, wkt_geom first) pasted in
    ''' the Analyze tab are drawn on the map from first to last vertex, a MultiLineString too.
    ''' </summary>
    <Fact>
    Public Sub DrawsFeaturesPastedFromQgis()
        Using main As Form1 = Build(NewFolder(), False)
            Clipboard.SetText("wkt_geom" & vbTab & "ogc_fid" & vbTab & "muid_g" & vbCrLf &
                              "MultiLineString ((-84 38, -84 38.001, -84 38.002))" & vbTab & "7" & vbTab & "m7" & vbCrLf &
                              "LineString (-84 38.001, -83.999 38.001)" & vbTab & "8" & vbTab & "m8")
            ShowTabsOf(main.butNetPaste)
            main.butNetPaste.PerformClick()
            Dim map As frmNetMap = NetMap(main)
            ShowTabsOf(map.butFromQGIS)
            map.butFromQGIS.PerformClick()
            Dim lines As GMapOverlay = map.MainMap.Overlays.First(Function(o) o.Id = "gsoverlay")
            Assert.Equal({"7", "8"}, lines.Routes.Select(Function(r) r.Name))
            Assert.Equal({New PointLatLng(38, -84), New PointLatLng(38.002, -84)}, lines.Routes(0).Points)
        End Using
    End Sub

End Class
