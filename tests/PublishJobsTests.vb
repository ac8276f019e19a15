Imports System.Windows.Forms
Imports Xunit
Imports JaldeLix
Imports JaldeLix.GalveRio

''' <summary>
''' The GPS-to-GIS, publishing, backup, project and view jobs, run from Form1
''' as the program joins them: signed in, the form opened by its menu item or button, its controls
''' used as the user would, and the layer rows, files and cloud blobs they leave checked.
''' </summary>
Public Class PublishJobsTests

    ''' <summary>A SQLite layer as the "SQLite Layers" source lists it: one file a table, wkt_geometry, one row.</summary>
    Private Shared Function SqliteLayer(folder As String, name As String) As String
        Dim file As String = IO.Path.Combine(folder, name & ".sqlite")
        Sqlite(file, "create table " & name & " (ogc_fid integer primary key, muid_g text, name text, wkt_geometry text)")
        Sqlite(file, "insert into " & name & " (muid_g, name, wkt_geometry) values ('old-1', 'Old', 'POINT (-84.4 38.1)')")
        Return file
    End Function

    ''' <summary>A field XML export (table 0 with its schema): a new point and one already in the layer.</summary>
    Private Shared Function FieldExport(folder As String, newID As String, Optional attribute As String = "name", Optional withOld As Boolean = True) As String
        Dim ds As New DataSet("export")
        Dim t As DataTable = ds.Tables.Add("points")
        t.Columns.Add("muid_g") : t.Columns.Add(attribute) : t.Columns.Add("geometrytype")
        t.Columns.Add("x1", GetType(Double)) : t.Columns.Add("y1", GetType(Double))
        t.Rows.Add(newID, "New " & newID, "point", -84.5, 38.2)
        If withOld Then t.Rows.Add("old-1", "Renamed", "point", -84.4, 38.1)
        ds.WriteXml(IO.Path.Combine(folder, "points.gse.xml"), XmlWriteMode.WriteSchema)
        Return "points.gse.xml"
    End Function

    ''' <summary>The GPS2GIS panel Form1 hosts, with the XML tab on the export and the first target picked.</summary>
    Private Shared Function Gps2GisOnExport(main As Form1, exportFolder As String, exportFile As String) As frmGPS2GIS
        Dim gps As frmGPS2GIS = Field(Of frmGPS2GIS)(main, "m_GPS2GIS")
        ShowTabsOf(gps.Panel1)
        gps.TabControl1.SelectedIndex = 0
        gps.radUser.Checked = True
        gps.txtExportFolder.Text = exportFolder
        CallPrivate(gps, "cboExportFiles_DropDown", gps.cboExportFiles, EventArgs.Empty)
        gps.cboExportFiles.SelectedItem = exportFile
        CallPrivate(gps, "cboTargetFeature_DropDown", gps.cboTargetFeature, EventArgs.Empty)
        If gps.cboTargetFeature.Items.Count > 0 Then gps.cboTargetFeature.SelectedIndex = 0
        Return gps
    End Function

    Private Shared Sub ConnectMatchRun(gps As frmGPS2GIS)
        gps.butConnect.PerformClick()
        gps.butAutoMatch.PerformClick()
        gps.butRun.PerformClick()
    End Sub

    <Fact>
    Public Sub FieldXmlExportAppendsToSqliteLayerOnce()
        Dim layers As String = NewFolder(), exports As String = NewFolder()
        Dim file As String = SqliteLayer(layers, "valves")
        Dim main As Form1 = StartForm1(layers)
        Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, FieldExport(exports, "new-1"))
        ConnectMatchRun(gps)
        Assert.Contains("Connection successful...", gps.ListBox1.Items.Cast(Of String))
        ConnectMatchRun(gps)
        Dim rows As DataTable = Sqlite(file, "select muid_g, name, wkt_geometry from valves order by ogc_fid")
        Assert.Equal(2, rows.Rows.Count)
        Assert.Equal({"old-1", "Old", "POINT (-84.4 38.1)"}, rows.Rows(0).ItemArray.Select(Function(v) v.ToString))
        Assert.Equal({"new-1", "New new-1", "POINT (-84.5 38.2)"}, rows.Rows(1).ItemArray.Select(Function(v) v.ToString))
        main.Close()
    End Sub

    ''' <summary>The new point's WKT keeps its decimal points where the decimal separator is a comma.</summary>
    <Fact>
    Public Sub FieldXmlExportPointUnderACommaLocale()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim layers As String = NewFolder(), exports As String = NewFolder()
            Dim file As String = SqliteLayer(layers, "valves")
            Dim main As Form1 = StartForm1(layers)
            ConnectMatchRun(Gps2GisOnExport(main, exports, FieldExport(exports, "new-1", withOld:=False)))
            Assert.Equal("POINT (-84.5 38.2)", Sqlite(file, "select wkt_geometry from valves where muid_g = 'new-1'").Rows(0)(0))
            main.Close()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Lines into a SQLite line layer with a space in a column name: each line keeps its own
    ''' geometry whatever the case of its type, and a default with a unit fills an integer column.
    ''' </summary>
    <Fact>
    Public Sub FieldXmlExportLinesIntoSqliteLineLayer()
        Dim layers As String = NewFolder(), exports As String = NewFolder()
        Dim file As String = IO.Path.Combine(layers, "mains.sqlite")
        Sqlite(file, "create table mains (ogc_fid integer primary key, muid_g text, [pipe size] text, diameter integer, wkt_geometry text)")
        Sqlite(file, "insert into mains (muid_g, [pipe size], diameter, wkt_geometry) values ('old-1', '6 in', 6, 'LINESTRING (-84.4 38.1, -84.41 38.11)')")
        Dim ds As New DataSet("export")
        Dim t As DataTable = ds.Tables.Add("lines")
        t.Columns.Add("muid_g") : t.Columns.Add("pipe size") : t.Columns.Add("geometrytype") : t.Columns.Add("geometry")
        t.Rows.Add("l-1", "8 in", "polyline", "<g><X>-84.5</X><Y>38.2</Y><X>-84.51</X><Y>38.21</Y></g>")
        t.Rows.Add("l-2", "10 in", "Polyline", "<g><X>-84.6</X><Y>38.3</Y><X>-84.61</X><Y>38.31</Y></g>")
        ds.WriteXml(IO.Path.Combine(exports, "lines.gse.xml"), XmlWriteMode.WriteSchema)
        Dim main As Form1 = StartForm1(layers)
        Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, "lines.gse.xml")
        gps.butConnect.PerformClick()
        gps.butAutoMatch.PerformClick()
        gps.DataGridView3.Rows.Cast(Of DataGridViewRow).Single(Function(r) "diameter".Equals(r.Cells(0).Value)).Cells(2).Value = "8 in"
        gps.butRun.PerformClick()
        Dim rows As DataTable = Sqlite(file, "select muid_g, [pipe size], diameter, wkt_geometry from mains order by ogc_fid")
        Assert.Equal({"old-1|6 in|6|LINESTRING (-84.4 38.1, -84.41 38.11)", "l-1|8 in|8|LINESTRING (-84.5 38.2, -84.51 38.21)", "l-2|10 in|8|LINESTRING (-84.6 38.3, -84.61 38.31)"},
                     rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        main.Close()
    End Sub

    ''' <summary>
    ''' Into PostGIS the geometry goes in first and the attributes then go to the row of the same
    ''' muid_g; a rerun adds nothing. A shapefile can't go to PostGIS, and Connect says so.
    ''' </summary>
    <Fact>
    Public Sub FieldXmlExportAppendsToPostgisLayerWithItsAttributes()
        Dim layers As String = NewFolder(), exports As String = NewFolder()
        Run("bash", RepoPath("data", "postgis", "start.sh") & " " & layers)
        Dim id As String = Guid.NewGuid().ToString("N")
        Dim main As Form1 = StartForm1(layers)
        main.cboConnection.SelectedItem = "POSTGIS"
        Application.DoEvents()
        Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, FieldExport(exports, id, "hydranttype", False))
        ConnectMatchRun(gps)
        ConnectMatchRun(gps)
        Using cn As New Odbc.OdbcConnection(g_PostGIS)
            cn.Open()
            Dim cmd As New Odbc.OdbcCommand("select hydranttype, ST_AsText(geom) from hydrants where muid_g = ?", cn)
            cmd.Parameters.AddWithValue("muid_g", id)
            Dim rows As New DataTable
            rows.Load(cmd.ExecuteReader())
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("New " & id, rows.Rows(0)(0).ToString)
            Assert.Equal("POINT(-84.5 38.2)", rows.Rows(0)(1).ToString)
            cmd.CommandText = "delete from hydrants where muid_g = ?"
            cmd.ExecuteNonQuery()
        End Using
        gps.TabControl1.SelectedIndex = 2
        gps.butConnect.PerformClick()
        Assert.Equal({"Shapefiles load into SQLite layers only, not PostGIS...", "FAILED"}, gps.ListBox1.Items.Cast(Of String))
        main.Close()
    End Sub

    ''' <summary>
    ''' Into a PostGIS point layer with a capitalised column: the point's attribute reaches its row,
    ''' and a line the layer refuses is reported and left out without losing the other attributes.
    ''' </summary>
    <Fact>
    Public Sub FieldXmlExportIntoPostgisLayerWithACapitalisedColumn()
        Dim layers As String = NewFolder(), exports As String = NewFolder()
        Run("bash", RepoPath("data", "postgis", "start.sh") & " " & layers)
        Dim cfg As String = IO.Path.Combine(layers, "_postgis", "gsgo-postgis.cfg")
        IO.File.WriteAllText(cfg, IO.File.ReadAllText(cfg).Replace("public:hydrants:POINT:id", "public:valves_pg:POINT:id"))
        ' The program reads the PostGIS file once; it is read again here from this folder.
        Dim postConnection As Reflection.FieldInfo = GetType(frmMessage).Assembly.GetType("JaldeLix.modJaldeLix").GetField("m_PostConnection", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        postConnection.SetValue(Nothing, "")
        Try
            Dim main As Form1 = StartForm1(layers)
            Using cn As New Odbc.OdbcConnection(g_PostGIS)
                cn.Open()
                Dim cmd As New Odbc.OdbcCommand("drop table if exists valves_pg; create table valves_pg (id serial primary key, muid_g varchar(50), ""ValveType"" varchar(50), geom geometry(Point, 4326)); " &
                                                "insert into valves_pg (muid_g, ""ValveType"", geom) values ('v-0', 'Gate', ST_SetSRID(ST_MakePoint(-84.8, 38.1), 4326))", cn)
                cmd.ExecuteNonQuery()
                main.cboConnection.SelectedItem = "POSTGIS"
                Application.DoEvents()
                Dim ds As New DataSet("export")
                Dim t As DataTable = ds.Tables.Add("valves")
                t.Columns.Add("muid_g") : t.Columns.Add("ValveType") : t.Columns.Add("geometrytype") : t.Columns.Add("geometry")
                t.Columns.Add("x1", GetType(Double)) : t.Columns.Add("y1", GetType(Double))
                t.Rows.Add("v-1", "Butterfly", "point", Nothing, -84.5, 38.2)
                t.Rows.Add("v-2", "Ball", "polyline", "<g><X>-84.6</X><Y>38.3</Y><X>-84.61</X><Y>38.31</Y></g>", -84.6, 38.3)
                ds.WriteXml(IO.Path.Combine(exports, "valves.gse.xml"), XmlWriteMode.WriteSchema)
                Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, "valves.gse.xml")
                ConnectMatchRun(gps)
                Dim rows As New DataTable
                rows.Load(New Odbc.OdbcCommand("select muid_g, ""ValveType"", ST_AsText(geom) from valves_pg order by id", cn).ExecuteReader())
                Assert.Equal({"v-0|Gate|POINT(-84.8 38.1)", "v-1|Butterfly|POINT(-84.5 38.2)"}, rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
                Assert.Contains(gps.ListBox1.Items.Cast(Of String), Function(line) line.StartsWith("Error: v-2-"))
            End Using
            main.Close()
        Finally
            postConnection.SetValue(Nothing, "")
        End Try
    End Sub

    ''' <summary>.dbf attributes are read through Jet OLE DB, which Mono lacks: Connect says so and nothing crashes later.</summary>
    <Fact>
    Public Sub ShapefileConnectSaysJetIsMissing()
        Dim layers As String = NewFolder(), shapes As String = NewFolder()
        SqliteLayer(layers, "valves")
        IO.File.WriteAllBytes(IO.Path.Combine(shapes, "pts.shp"), New Byte(99) {})
        IO.File.WriteAllBytes(IO.Path.Combine(shapes, "pts.dbf"), New Byte(32) {})
        IO.File.WriteAllText(IO.Path.Combine(shapes, "pts.prj"), "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137,298.257223563]]]")
        Dim main As Form1 = StartForm1(layers)
        Dim gps As frmGPS2GIS = Field(Of frmGPS2GIS)(main, "m_GPS2GIS")
        ShowTabsOf(gps.Panel1)
        gps.TabControl1.SelectedIndex = 2
        gps.txtSHPFolder.Text = shapes
        CallPrivate(gps, "cboSHPfiles_DropDown", gps.cboSHPfiles, EventArgs.Empty)
        gps.cboSHPfiles.SelectedItem = "pts.shp"
        CallPrivate(gps, "cboTargetFeature_DropDown", gps.cboTargetFeature, EventArgs.Empty)
        gps.cboTargetFeature.SelectedIndex = 0
        gps.butConnect.PerformClick()
        GC.Collect() : GC.WaitForPendingFinalizers()
        Dim log As List(Of String) = gps.ListBox1.Items.Cast(Of String).ToList()
        Assert.Contains("Projection Recognized...", log)
        Assert.Equal({"Layer attributes (.dbf) are read through Jet OLE DB, which only Windows has...", "FAILED"}, log.Skip(log.Count - 2))
        Assert.False(gps.butRun.Enabled)
        main.Close()
    End Sub

    ''' <summary>Geoid input files from an XML export (LinkLabel1) and from a workflow table (LinkLabel2).</summary>
    <Fact>
    Public Sub GeoidFilesFromXmlExportAndWorkflowTable()
        Dim exports As String = NewFolder()
        Dim main As Form1 = StartForm1(NewFolder())
        Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, FieldExport(exports, "g-1"))
        Dim said As New List(Of String)
        Dim answer As Timer = AnswerMessages(said)
        CallPrivate(gps, "LinkLabel1_LinkClicked", gps.LinkLabel1, New LinkLabelLinkClickedEventArgs(Nothing))
        gps.TabControl1.SelectedIndex = 1
        ' The table list comes from SQL Server's INFORMATION_SCHEMA, which the stand-in lacks; the
        ' sample workflow's table is put in it as that list would hold it.
        gps.cboWorkflowTables.Items.Add("Hydrant")
        gps.cboWorkflowTables.SelectedIndex = 0
        CallPrivate(gps, "LinkLabel1_LinkClicked", gps.LinkLabel2, New LinkLabelLinkClickedEventArgs(Nothing))
        answer.Stop()
        Assert.Equal({"Geoid File Exported.", "Geoid File Exported."}, said)
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex GO/Export/GeoidTextFiles/"
        Assert.Equal("38.2 84.5".PadRight(32) & "g-1", IO.File.ReadAllLines(folder & "XML_points.gse.xml.txt")(0))
        Assert.Equal({"38.19 84.88".PadRight(32) & "5f0c7a52-1d8e-4c43-9a64-3b7f1e0d2a11", "38.2 84.86".PadRight(32) & "9b2e4d17-63a0-4f5e-8c21-7d4a6e9f0b32"},
                     IO.File.ReadAllLines(folder & "WF_Hydrant.txt"))
        main.Close()
    End Sub

    ''' <summary>The layer's geoid link (LinkLabel3), shown for a PostGIS target too, says it can't export instead of failing.</summary>
    <Fact>
    Public Sub GeoidLinkOnPostgisTargetSaysUnable()
        Dim layers As String = NewFolder()
        Run("bash", RepoPath("data", "postgis", "start.sh") & " " & layers)
        Dim main As Form1 = StartForm1(layers)
        main.cboConnection.SelectedItem = "POSTGIS"
        Application.DoEvents()
        Dim gps As frmGPS2GIS = Field(Of frmGPS2GIS)(main, "m_GPS2GIS")
        ShowTabsOf(gps.Panel1)
        CallPrivate(gps, "cboTargetFeature_DropDown", gps.cboTargetFeature, EventArgs.Empty)
        gps.cboTargetFeature.SelectedIndex = 0
        Assert.True(gps.LinkLabel3.Visible)
        Dim said As New List(Of String)
        Dim answer As Timer = AnswerMessages(said)
        CallPrivate(gps, "LinkLabel1_LinkClicked", gps.LinkLabel3, New LinkLabelLinkClickedEventArgs(Nothing))
        answer.Stop()
        Assert.Equal({"Unable to export Geoid File."}, said)
        main.Close()
    End Sub

    ''' <summary>A local tile cache published to the account's public container, listed and counted there, then deleted.</summary>
    <Fact>
    Public Sub MapTilesPublishListAndDelete()
        Dim map As String = "Map" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim level As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex Go/Cache/" & map & "/5/10"
        IO.Directory.CreateDirectory(level)
        Using tile As New Drawing.Bitmap(4, 4)
            tile.Save(level & "/12.png", Drawing.Imaging.ImageFormat.Png)
            tile.Save(level & "/13.png", Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim main As Form1 = StartForm1(NewFolder())
        Dim said As New List(Of String)
        Dim answer As Timer = AnswerMessages(said)
        main.PublishMapTilesToolStripMenuItem.PerformClick()
        Dim pub As frmAutoPublish = Field(Of frmAutoPublish)(main, "m_PublishTiles")
        CallPrivate(pub, "cboCachedMaps_DropDown", pub.cboCachedMaps, EventArgs.Empty)
        pub.cboCachedMaps.SelectedItem = map
        pub.CheckedListBox1.SetItemChecked(0, True)
        pub.butPublishTiles.PerformClick()
        Pump(Function() pub.txtTileStatus.Text = "Process Complete")
        Assert.Equal(2, g_Blob.QueryBlobsPub("tile/" & map.ToLower & "/5/10").Count)
        Assert.True(g_Blob.GoUser.UsedStorage > 0)

        pub.TabControl1.SelectedIndex = 1
        CallPrivate(pub, "cboCloudMaps_DropDown", pub.cboCloudMaps, EventArgs.Empty)
        pub.cboCloudMaps.SelectedItem = map.ToLower
        Assert.Equal({"05"}, pub.CheckedListBox2.Items.Cast(Of String))
        pub.CheckedListBox2.SetItemChecked(0, True)
        pub.butProperties2.PerformClick()
        pub.butDeleteTiles.PerformClick()
        Pump(Function() pub.txtDeleteStatus.Text = "Process Complete")
        answer.Stop()
        Assert.StartsWith("Count = 2" & vbCrLf, said.Last())
        Assert.Empty(g_Blob.QueryBlobsPub("tile/" & map.ToLower & "/5/10"))
        Assert.Equal(0, pub.CheckedListBox2.Items.Count)
        Assert.Equal(0, g_Blob.GoUser.UsedStorage)
        pub.Close()
        main.Close()
    End Sub

    ''' <summary>A cloud tile level 0, listed as "00", deleted.</summary>
    <Fact>
    Public Sub MapTilesOfLevelZeroDeleted()
        Dim map As String = "map" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim tile As String = IO.Path.Combine(NewFolder(), "0.png")
        IO.File.WriteAllBytes(tile, New Byte(3) {})
        Dim main As Form1 = StartForm1(NewFolder())
        main.PublishMapTilesToolStripMenuItem.PerformClick()
        Dim pub As frmAutoPublish = Field(Of frmAutoPublish)(main, "m_PublishTiles")
        g_Blob.CreatePubContainer()
        g_Blob.LoadTileToPub(map, "0", "0", tile)
        pub.TabControl1.SelectedIndex = 1
        CallPrivate(pub, "cboCloudMaps_DropDown", pub.cboCloudMaps, EventArgs.Empty)
        pub.cboCloudMaps.SelectedItem = map
        Assert.Equal({"00"}, pub.CheckedListBox2.Items.Cast(Of String))
        pub.CheckedListBox2.SetItemChecked(0, True)
        pub.butDeleteTiles.PerformClick()
        Pump(Function() pub.txtDeleteStatus.Text = "Process Complete")
        Assert.Empty(g_Blob.QueryBlobsPub("tile/" & map & "/0/0"))
        pub.Close()
        main.Close()
    End Sub

    ''' <summary>Publishing's Start, then a cancel request (as Stop sends) while the checked layers upload: the run ends cancelled and leaves the publish timer off.</summary>
    <Fact>
    Public Sub PublishCancelledWhileUploadingLeavesTheTimerOff()
        SignedIn()
        Dim manager As Boolean = g_IsManager
        g_IsManager = False
        g_RootData = NewFolder()
        g_GoProject = New GoProjectEntity(g_GoUID, "p" & Guid.NewGuid().ToString("N").Substring(0, 8)) With {.Description = "Test project"}
        Dim layers As String = g_RootData & "\GsGo\" & g_GoUID & "\" & g_GoProject.GoProjectID & "\GeoSearchLayers"
        IO.Directory.CreateDirectory(layers)
        For i As Integer = 1 To 20
            IO.File.WriteAllText(layers & "\Town" & i & "AddressGeoSearch.gse", "x")
        Next
        Try
            Using pub As New frmAutoPublish
                pub.LoadTable()
                Assert.Equal(20, pub.TreeView1.Nodes(0).Nodes(0).Nodes.Count)
                For Each layer As TreeNode In pub.TreeView1.Nodes(0).Nodes(0).Nodes
                    layer.Checked = True
                Next
                CallPrivate(pub, "butPublish_Click", pub.butPublish, EventArgs.Empty)
                Pump(Function() g_Blob.QueryBlobsList(g_GoProject.GoProjectID).Count > 0)
                Dim worker As System.ComponentModel.BackgroundWorker = Field(Of System.ComponentModel.BackgroundWorker)(pub, "m_PubWorker")
                worker.CancelAsync()
                Pump(Function() Not worker.IsBusy)
                Assert.False(worker.IsBusy)
                Assert.InRange(g_Blob.QueryBlobsList(g_GoProject.GoProjectID).Count, 1, 19)
                Assert.False(Field(Of Timer)(pub, "m_PubTimer").Enabled)
            End Using
        Finally
            g_IsManager = manager
        End Try
    End Sub

    ''' <summary>
    ''' Publishing's Import Layers when the project's layers folder is gone by the time the picker's
    ''' OK is pressed: the copy's error is logged, the picker is disposed and the wait cursor reset.
    ''' </summary>
    <Fact>
    Public Sub ImportLayersIntoAVanishedLayersFolderLogsTheError()
        SignedIn()
        Dim manager As Boolean = g_IsManager
        g_IsManager = False
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        g_RootData = docs & "\DalneRex Go\Manager"
        g_GoProject = New GoProjectEntity(g_GoUID, "p" & Guid.NewGuid().ToString("N").Substring(0, 8)) With {.Description = "Test project"}
        Dim layers As String = g_RootData & "\GsGo\" & g_GoUID & "\" & g_GoProject.GoProjectID & "\GeoSearchLayers"
        IO.Directory.CreateDirectory(layers)
        Dim source As String = IO.Path.Combine(docs, g_GoProject.GoProjectID & ".gse.xml")
        IO.File.WriteAllText(source, "<valves/>")
        Dim picker As frmPickFolder = Nothing
        g_GsGoErrList.Clear()
        Try
            Using pub As New frmAutoPublish
                CallPrivate(pub, "BuildTree")
                pub.TreeView1.SelectedNode = pub.TreeView1.Nodes(0).Nodes(0)
                WhenShown(Of frmPickFolder)(Sub(f)
                                                picker = f
                                                f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                                                f.ListView1.Items(source).Checked = True
                                                IO.Directory.Delete(layers)
                                                f.Button2.PerformClick()
                                            End Sub)
                CallPrivate(pub, "butImportLayers_Click", pub.butImportLayers, EventArgs.Empty)
                Assert.Equal(Cursors.Default, pub.Cursor)
            End Using
            Assert.True(picker.IsDisposed)
            Assert.Contains(g_GsGoErrList, Function(e) e.errFunction = "butImportLayers_Click")
        Finally
            IO.File.Delete(source)
            g_IsManager = manager
        End Try
    End Sub

    ''' <summary>
    ''' IPS Publish: the parcel XML picked in the list is gone by the time Process runs; the stage's
    ''' error ends the run with Process enabled again and the error in the log.
    ''' </summary>
    <Fact>
    Public Sub IpsPublishOfAVanishedParcelFileStopsAndEnablesProcess()
        g_ArcGISExportFolder = NewFolder()
        Dim parcels As New DataSet("parcels")
        parcels.Tables.Add("parcel").Columns.Add("parcel_id")
        parcels.Tables.Add("settings").Columns.Add("geometrytype")
        parcels.Tables(1).Rows.Add("polygon")
        Dim file As String = IO.Path.Combine(g_ArcGISExportFolder, "parcels.xml")
        parcels.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim ips As New frmIPSPublish
        ips.Show()
        CallPrivate(ips, "cboXML_DropDown", ips.cboXML, EventArgs.Empty)
        ips.cboXML.SelectedItem = "parcels.xml"
        IO.File.Delete(file)
        ips.Button1.PerformClick()
        Pump(Function() ips.Button1.Enabled)
        Dim log As String = ips.TextBox1.Text
        ips.Close()
        Assert.Contains("Process Stopped...", log)
        Assert.Contains("Errors:", log)
    End Sub

    ''' <summary>
    ''' IPS Publish's parcel stage on a parcel file with one row and the given column. The stand-in can't
    ''' create the parcel table (SQL Server DDL), so a view of a table of its columns stands in for it;
    ''' rows go through to that table. Returns the log once Process is enabled again.
    ''' </summary>
    Private Shared Function IpsParcelImport(column As String) As String
        g_ArcGISExportFolder = NewFolder()
        Dim parcels As New DataSet("parcels")
        parcels.Tables.Add("parcel").Columns.Add(column)
        parcels.Tables(0).Rows.Add("p-1")
        parcels.Tables.Add("settings").Columns.Add("geometrytype")
        parcels.Tables(1).Rows.Add("polygon")
        parcels.WriteXml(IO.Path.Combine(g_ArcGISExportFolder, "parcels.xml"), XmlWriteMode.WriteSchema)
        Dim db As String = IO.Path.Combine(Environment.CurrentDirectory, "ips_assessment")  ' g_IPS's database
        Sqlite(db, "create table parcelrows (GsID integer primary key, parcel_id text, pidn text, xlong real, ylat real, geometrytype text, geojson text, geolist text)")
        Sqlite(db, "create view xmllayerParcel as select * from parcelrows")
        Try
            Using ips As New frmIPSPublish
                ips.Show()
                CallPrivate(ips, "cboXML_DropDown", ips.cboXML, EventArgs.Empty)
                ips.cboXML.SelectedItem = "parcels.xml"
                ips.Button1.PerformClick()
                Pump(Function() ips.Button1.Enabled)
                Return ips.TextBox1.Text
            End Using
        Finally
            Sqlite(db, "drop view xmllayerParcel")
            Sqlite(db, "drop table parcelrows")
        End Try
    End Function

    ''' <summary>IPS Publish of a parcel file without a parcel_id column: the failed import is in the log's errors.</summary>
    <Fact>
    Public Sub IpsPublishOfParcelsWithoutParcelIdShowsTheError()
        Dim log As String = IpsParcelImport("name")
        Assert.Contains("Process Stopped...", log)
        Assert.Contains("'parcel_id'", log.Substring(log.IndexOf("Errors:")))
    End Sub

    ''' <summary>
    ''' IPS Publish of a parcel file whose rows go in but whose geo update fails (the stand-in has no
    ''' geometry type): the failed update is in the log's errors.
    ''' </summary>
    <Fact>
    Public Sub IpsPublishOfParcelsWhoseGeometryUpdateFailsShowsTheError()
        Dim log As String = IpsParcelImport("parcel_id")
        Assert.Contains("Process Stopped...", log)
        Assert.Contains("Geometry update failed: xmllayerParcel", log)
    End Sub

    ''' <summary>A new account's first project (none listed at sign-in): its cloud record and its local folders.</summary>
    <Fact>
    Public Sub ProjectCreatedInCloud()
        Dim main As Form1 = StartForm1(NewFolder())
        CallPrivate(main, "GetProjects")
        Dim create As Timer = EachShown(Of frmCreateProject)(Sub(f)
                                                                 f.txtPrefix.Text = "ab12"
                                                                 f.txtDescription.Text = "Water map"
                                                                 f.txtOrganization.Text = "Utility"
                                                                 f.Button2.PerformClick()
                                                             End Sub)
        main.CreateNewProjectToolStripMenuItem.PerformClick()
        create.Stop()
        Dim item As String = main.cboProjects.Items.Cast(Of String).Single(Function(i) i.StartsWith("Water map (ab12-"))
        Dim project As GoProjectEntity = g_Blob.QueryGoProject(item.Substring(11).TrimEnd(")"c))
        Assert.Equal({"Water map", "Utility", "Private", g_Acct, g_Acct}, {project.Description, project.Organization, project.ProjectType, project.WebID, project.OwnerWebID})
        Dim folder As String = (g_RootData & "\GsGo\" & g_GoUID & "\" & item.Substring(11).TrimEnd(")"c)).Replace("\", "/")
        Assert.All({"GeoSearchLayers", "INSP", "INSP_sent", "MediaSend", "SQLLayers"}, Sub(f) Assert.True(IO.Directory.Exists(folder & "/" & f), f))
        main.Close()
    End Sub

    ''' <summary>A checked SQLite layer backed up to the cloud, listed there, downloaded and deleted.</summary>
    <Fact>
    Public Sub SqliteLayerBackedUpAndDownloaded()
        Dim layers As String = NewFolder()
        Dim file As String = SqliteLayer(layers, "roads")
        Dim main As Form1 = StartForm1(layers)
        main.ListView1.Items(0).Checked = True
        Dim listed As New List(Of String)
        Dim downloaded As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex GO/Backup/SQLite/roads.sqlite"
        Dim same As Boolean = False
        Dim backup As Timer = EachShown(Of frmBackup)(Sub(f)
                                                          f.Button1.PerformClick()
                                                          f.TabControl1.SelectedIndex = 1
                                                          Application.DoEvents()
                                                          CallPrivate(f, "LinkLabel1_LinkClicked", f.LinkLabel1, New LinkLabelLinkClickedEventArgs(Nothing))
                                                          listed.AddRange(f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                          f.Button2.PerformClick()
                                                          same = IO.File.ReadAllBytes(downloaded).SequenceEqual(IO.File.ReadAllBytes(file))
                                                          f.Button3.PerformClick()
                                                          f.Close()
                                                      End Sub)
        main.butBackupSQLITE.PerformClick()
        backup.Stop()
        Assert.Equal({"roads.sqlite"}, listed)
        Assert.True(same)
        Assert.Empty(g_Blob.QueryBlobs("gcbackup/sqlite/"))
        main.Close()
    End Sub

    ''' <summary>A workflow query saved as a gcvw view, its text uploaded; a view that fails to save is not uploaded.</summary>
    <Fact>
    Public Sub ViewSavedAndUploadedButFailedSaveIsNot()
        Dim main As Form1 = StartForm1(NewFolder())
        PickNewProject(main)
        Dim demo As String = RepoPath("data", "db", "demoL")
        Dim name As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Sqlite(demo, "create table gcvw" & name & "x (a int)")
        Dim results As New List(Of String)
        Dim views As Timer = EachShown(Of frmCreateViews)(Sub(f)
                                                              f.ToolStripComboBox1.SelectedIndex = 1
                                                              f.TextBox1.Text = "select 1 as a"
                                                              f.ToolStripButton1.PerformClick()
                                                              results.Add(f.TextBox2.Text & " " & f.DataGridView1.Rows(0).Cells(0).Value.ToString)
                                                              For Each viewName As String In {name, name & "x"}
                                                                  f.ToolStripTextBox1.Text = viewName
                                                                  f.ToolStripButton2.PerformClick()
                                                                  results.Add(f.TextBox2.Text)
                                                              Next
                                                              f.Close()
                                                          End Sub)
        main.DalneRexCloudReportBuilderToolStripMenuItem.PerformClick()
        views.Stop()
        Dim viewRows As DataTable = Sqlite(demo, "select * from gcvw" & name)
        Sqlite(demo, "drop view gcvw" & name)
        Sqlite(demo, "drop table gcvw" & name & "x")
        Assert.Equal("Query successful... 1", results(0))
        Assert.Equal("Save successful...", results(1))
        Assert.Contains("already exists", results(2))
        Assert.Equal(1, viewRows.Rows.Count)
        Assert.True(g_Blob.BlobExists("gcreport/workflow", "gcvw" & name.ToLower & ".txt"))
        Assert.False(g_Blob.BlobExists("gcreport/workflow", "gcvw" & name.ToLower & "x.txt"))
        main.Close()
    End Sub

    ''' <summary>Exports land in SQLBackup\exp-* folders; the import list offers them.</summary>
    <Fact>
    Public Sub BacpacImportListsExports()
        Dim exported As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex Go/SQLBackup/exp-" & Guid.NewGuid().ToString("N")
        IO.Directory.CreateDirectory(exported)
        IO.File.WriteAllText(exported & "/db1.bacpac", "")
        Dim main As Form1 = StartForm1(NewFolder())
        Dim offered As New List(Of String)
        Dim bacpac As Timer = EachShown(Of frmBacPac)(Sub(f)
                                                          offered.AddRange(f.ComboBox1.Items.Cast(Of String))
                                                          f.Close()
                                                      End Sub)
        main.butCreateBacpac.PerformClick()
        bacpac.Stop()
        Assert.Contains(offered, Function(f) f.Replace("\", "/").EndsWith(exported.Substring(exported.LastIndexOf("/")) & "/db1.bacpac"))
        main.Close()
    End Sub

    ''' <summary>
    ''' A feature's location field filled from the location picker its button opens: the XY tab gives
    ''' the feature's own position in degrees and minutes, or in degrees, minutes and seconds, where a
    ''' longitude just west of Greenwich keeps its minus although its whole degrees are zero.
    ''' </summary>
    <Theory>
    <InlineData(-84.25, 38.5, False, "38°30.000', -84°15.000'")>
    <InlineData(-0.25, 51.5, True, "51°30'0.000"", -0°15'0.000""")>
    Public Sub LocationFieldTakesTheFeaturePositionFromThePicker(argX As Double, argY As Double, argDMS As Boolean, argExpected As String)
        Dim main As Form1 = StartForm1(NewFolder())
        Dim demo As String = RepoPath("data", "db", "demoL")
        Dim id As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim table As String = "pick" & id, location As String = "Loc" & id
        Sqlite(demo, "create table " & table & " (GsID integer primary key, MUID_G nvarchar(50), XLong float, YLat float, " & location & " nvarchar(50))")
        Sqlite(demo, "insert into " & table & " (MUID_G, XLong, YLat) values ('p-1', " & argX.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & argY.ToString(Globalization.CultureInfo.InvariantCulture) & ")")
        Sqlite(demo, "insert into GsGoFieldOptions (GsFieldName, GsFieldOption) values ('" & location & "', '<getlocation>')")
        g_Blob.GoUser.MapSyncType = "gs"
        main.cboSource.Text = "Workflows"
        main.DataGridView1.DataSource = Sqlite(demo, "select *, '" & table & "' as edittable from " & table)
        Dim picked As String = Nothing
        Dim pick As Timer = EachShown(Of frmPickAddress)(Sub(p)
                                                             p.TabControl1.SelectedIndex = 4
                                                             If argDMS Then p.radDMS.Checked = True Else p.radDM.Checked = True
                                                             p.Button2.PerformClick()
                                                         End Sub)
        Dim edit As Timer = EachShown(Of frmEditFeature)(Sub(f)
                                                            If picked IsNot Nothing Then Exit Sub
                                                            picked = ""
                                                            For Each field As Control In f.TableLayoutPanel1.Controls
                                                                For Each b As Button In field.Controls.OfType(Of Button)().Where(Function(c) "<getlocation>".Equals(c.Tag))
                                                                    b.PerformClick()
                                                                    picked = field.Text
                                                                Next
                                                            Next
                                                            f.Close()
                                                        End Sub)
        CallPrivate(main, "DataGridView1_CellDoubleClick", main.DataGridView1, New DataGridViewCellEventArgs(1, 0))
        edit.Stop() : pick.Stop()
        Sqlite(demo, "drop table " & table)
        Sqlite(demo, "delete from GsGoFieldOptions where GsFieldName = '" & location & "'")
        Assert.Equal(argExpected, picked)
        main.Close()
    End Sub

    ''' <summary>The field map of a connected layer, matched by name, saved and read back over a changed grid.</summary>
    <Fact>
    Public Sub FieldMapSavedAndReadBack()
        Dim layers As String = NewFolder(), exports As String = NewFolder()
        SqliteLayer(layers, "valves")
        Dim main As Form1 = StartForm1(layers)
        Dim gps As frmGPS2GIS = Gps2GisOnExport(main, exports, FieldExport(exports, "m-1"))
        gps.butConnect.PerformClick()
        gps.butAutoMatch.PerformClick()
        Dim mapName As String = "map" & Guid.NewGuid().ToString("N") & ".txt"
        Dim pick As Timer = EachShown(Of frmPickFile)(Sub(f)
                                                          If f.Type = "save" Then f.TextBox1.Text = mapName Else f.ListBox1.SelectedItem = mapName
                                                          f.Button2.PerformClick()
                                                      End Sub)
        Dim matched As Func(Of String()) = Function() gps.DataGridView3.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Concat(r.Cells(0).Value, "=", r.Cells(1).Value)).ToArray()
        Dim saved As String() = matched()
        gps.butSaveLookup.PerformClick()
        For Each row As DataGridViewRow In gps.DataGridView3.Rows
            If Not row.IsNewRow Then row.Cells(1).Value = "None"
        Next
        gps.butOpenLookup.PerformClick()
        pick.Stop()
        Assert.Contains("name=name", saved)
        Assert.Equal(saved, matched())
        main.Close()
    End Sub

    ''' <summary>
    ''' A snapshot imported to the local SQL database that fails (the SQL Server stand-in refuses the
    ''' three-part table names the import uses) says "Import Failed...", not "Complete...".
    ''' </summary>
    <Fact>
    Public Sub SnapshotImportThatFailsSaysSo()
        Dim main As Form1 = StartForm1(NewFolder())
        Dim ds As New DataSet
        With ds.Tables.Add("hydrants")
            .Columns.Add("muid_g", GetType(String))
            .Columns.Add("x1", GetType(Double))
            .Columns.Add("y1", GetType(Double))
            .Rows.Add("h1", -84.5, 38.0)
        End With
        Dim file As String = IO.Path.Combine(NewFolder(), "hydrants.xml")
        ds.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim item As ListViewItem = main.ListView6.Items.Add("Hydrants")
        item.Name = file
        item.Checked = True
        Dim done As Boolean = False
        AddHandler Field(Of System.ComponentModel.BackgroundWorker)(main, "_m_importSnapshot").RunWorkerCompleted, Sub() done = True
        CallPrivate(main, "butImportSS_Click", main.butImportSS, EventArgs.Empty)
        Pump(Function() done)
        Assert.Equal("Import Failed...", main.labelRunningSS.Text)
        main.Close()
    End Sub

    ''' <summary>A point layer file, as the XML layer list names it, with one feature (a name when one is given).</summary>
    Private Shared Function XmlLayer(main As Form1, name As String) As ListViewItem
        Dim ds As New DataSet("GsLayer")
        With ds.Tables.Add("Hydrants")
            .Columns.Add("muid_g") : .Columns.Add("name")
            .Columns.Add("x1", GetType(Double)) : .Columns.Add("y1", GetType(Double))
            .Rows.Add("m-1", name, -84.5, 38.2)
        End With
        Dim file As String = IO.Path.Combine(NewFolder(), "Hydrants.shp.gse.xml")
        ds.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim item As ListViewItem = main.ListView4.Items.Add(file, "Hydrants", 0)
        item.SubItems.Add("point")
        item.Checked = True
        Return item
    End Function

    ''' <summary>
    ''' A layer file published to GIS1 whose web table can't be written (the SQL Server stand-in can't
    ''' make it) says "Publish Failed", not "Publish Complete...".
    ''' </summary>
    <Fact>
    Public Sub XmlLayerPublishThatFailsSaysSo()
        Dim main As Form1 = StartForm1(NewFolder())
        ' A server name that Mono refuses at once (named pipes) keeps the gslayers provisioning from waiting.
        g_GoContainer.ConnectionString = "Driver={SQL Server};Server=np:127.0.0.1;Database=" & IO.Path.Combine(NewFolder(), "gis1") & ";Uid=gsgo;Pwd=gsgo;"
        XmlLayer(main, "Hydrant 1")
        Dim done As Boolean = False
        AddHandler Field(Of System.ComponentModel.BackgroundWorker)(main, "_m_publishXMLWorker").RunWorkerCompleted, Sub() done = True
        CallPrivate(main, "butPublishXML_Click", main.butPublishXML, EventArgs.Empty)
        Pump(Function() done)
        Assert.StartsWith("Publish Failed", main.labelPublishingXML.Text)
        main.Close()
    End Sub

    ''' <summary>
    ''' A layer file synced to GIS1 whose row the web table refuses (its name, which the table needs,
    ''' is missing) says "Publish Failed...", not "Publish Complete...".
    ''' </summary>
    <Fact>
    Public Sub XmlLayerSyncThatFailsSaysSo()
        Dim main As Form1 = StartForm1(NewFolder())
        g_GoContainer.ConnectionString = "Driver={SQL Server};Server=np:127.0.0.1;Database=" & IO.Path.Combine(NewFolder(), "gis1") & ";Uid=gsgo;Pwd=gsgo;"
        Query(g_GoContainer.ConnectionString, "create table xmllayerHydrants (GsID integer primary key, muid_g text, name text not null, x1 real, y1 real, xlong real, ylat real, geometrytype text, geojson text, geolist text)")
        XmlLayer(main, Nothing)
        Dim done As Boolean = False
        AddHandler Field(Of System.ComponentModel.BackgroundWorker)(main, "_m_publishSyncXMLWorker").RunWorkerCompleted, Sub() done = True
        CallPrivate(main, "butPublishSyncXML_Click", main.butPublishSyncXML, EventArgs.Empty)
        Pump(Function() done)
        Assert.Equal("Publish Failed...", main.labelPublishingXML.Text)
        main.Close()
    End Sub

    ''' <summary>The workflow list's Mark Selected Records Deleted link, enabled at the start, clicked before any layer is picked.</summary>
    <Fact>
    Public Sub MarkDeletedBeforeALayerIsPickedDoesNothing()
        Dim main As Form1 = StartForm1(NewFolder())
        Assert.True(main.linkLabelMarkDeleted.Enabled)
        CallPrivate(main, "linkLabelMarkDeleted_LinkClicked", main.linkLabelMarkDeleted, New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.Null(main.DataGridView2.DataSource)
        main.Close()
    End Sub

End Class
