Imports System.Reflection
Imports JaldeLix
Imports JaldeLix.GalveRio
Imports Microsoft.WindowsAzure.StorageClient
Imports NetTopologySuite.Features
Imports NetTopologySuite.Geometries
Imports Xunit

''' <summary>
''' The module functions and classes of JaldeLix, each run through the job
''' that calls it.
''' </summary>
<Collection("JaldeLix globals")>
Public Class ModuleJobsTests

    ''' <summary>
    ''' WGS84toNAD83 (the datum shift of the exports) on 38 N, 84 W: through ECEF and the
    ''' seven-parameter Helmert shift the point moves about 0.9 m, south and east.
    ''' </summary>
    <Fact>
    Public Sub DatumShiftOfAKnownPoint()
        Dim p As PNT2D
        p.X = -84
        p.Y = 38
        Dim dx, dy, dshift As Double
        Dim q As PNT2D = WGS84toNAD83(p, dx, dy, dshift)
        Assert.Equal(0.0000043516, dx, 9)
        Assert.Equal(-0.0000073228, dy, 9)
        Assert.Equal(-84 + dx, q.X, 12)
        Assert.Equal(38 + dy, q.Y, 12)
        Assert.True(dshift > 0)
    End Sub

    ''' <summary>
    ''' The wizard's Build Inspection Layer: WriteODBCtoXML writes the checked columns of the
    ''' workflow's inspection layer (read from SQLite through ODBC) as a GeoSearch layer into each
    ''' checked project, and ClearGsGoMapLayer removes the old copy from an unchecked one.
    ''' </summary>
    <Fact>
    Public Sub InspectionLayerWrittenFromTheWorkflowTable()
        Dim wiz As WorkflowWizard = NewWizard()
        Dim cs As String = NewDb("create table gsworkflows (gsid integer primary key, wfname text, wftable text)",
                                 "create table lyrPolesInspection (MUID_G text, Height real, xlong real, ylat real, lastupdated datetime)",
                                 "insert into lyrPolesInspection values ('m1', 7.5, -84.5, 38.1, '2024-01-02 10:00:00')",
                                 "insert into lyrPolesInspection values ('m2', 3, null, null, null)")
        wiz.SetODBC(New ODBCConnectionInfo With {.CS = cs})
        AddProject("P1", "Main")
        AddProject("P2", "Other")
        Dim stale As String = IO.Path.Combine(g_RootData, "GsGo", g_Blob.GoUser.GoUID, "p2", "GeoSearchLayers", "PolesInspection.gse.xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(stale))
        IO.File.WriteAllText(stale, "old")
        wiz.GetType().GetField("m_Projects", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(wiz, g_Blob.QueryGoProjects(True))
        CallPrivate(wiz, "GetMapProjects")
        wiz.txtWFName.Text = "Poles"
        wiz.txtWFTable.Text = "Poles"
        wiz.txtRelates.Text = "Repairs:MUID_G:PoleID"
        wiz.chkAutoPublish.Checked = True
        wiz.ListView3.Items.Add("Height").SubItems.Add("double")
        wiz.ListView3.Items(0).Checked = True
        wiz.ListView4.Items.Cast(Of Windows.Forms.ListViewItem).First(Function(i) i.Text.Contains("(p1)")).Checked = True

        CallPrivate(wiz, "butBuildInspLayer_Click", Nothing, EventArgs.Empty)

        Dim ds As New DataSet
        ds.ReadXml(IO.Path.Combine(g_RootData, "GsGo", g_Blob.GoUser.GoUID, "p1", "GeoSearchLayers", "PolesInspection.gse.xml"), XmlReadMode.ReadSchema)
        Dim feature As DataRow = ds.Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal({"m1", "7.5", "-84.5", "38.1"}, {feature("muid_g"), feature("Height"), feature("x1").ToString, feature("y1").ToString})
        Dim settings As DataRow = ds.Tables(1).Rows(0)
        Assert.Equal("lyrPolesInspection", settings("table"))
        Assert.Equal("PolesInspection", settings("workflowid"))
        Assert.Equal(1, settings("autopublish"))
        Assert.Equal("Repairs:MUID_G:PoleID", settings("relates"))
        Assert.Equal(cs, Decrypt(settings("connectionstring"), g_EncKey))
        Assert.False(IO.File.Exists(stale))
        Assert.Equal(1, g_MaxLastCount)
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' The wizard's Print Templates tab lists a workflow's inspection templates from the
    ''' wfprinttemplates folder beside the WebID folder, where Form1 prints them from.
    ''' </summary>
    <Fact>
    Public Sub PrintTemplatesListedFromTheSharedFolder()
        Dim wiz As WorkflowWizard = NewWizard()
        Dim root As String = NewFolder()
        g_RootWebIDPath = root & "\acct"
        Dim folder As String = IO.Path.Combine(root, "wfprinttemplates", "Inspection")
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "Pipe_Inspection_0.wfprint.xml"), "<x/>")
        wiz.txtWFTable.Text = "Pipe"
        wiz.RadioButton5.Checked = True
        Assert.EndsWith("Pipe_Inspection_0.wfprint.xml", wiz.ListBox1.Items.Cast(Of String).Single)
        Assert.Equal(root & "\wfprinttemplates\Inspection", wiz.ListBox1.Tag)
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' clsRTF as the multiple-feature print uses it: one document, one feature a page, which a
    ''' rich text box reads.
    ''' </summary>
    <Fact>
    Public Sub RtfDocumentHoldsOneFeatureAPage()
        Dim doc As New clsRTF
        doc.StartDoc()
        doc.AddText("Pole \b m1\b0\par Height 7")
        doc.AddText("Pole \b m2\b0\par Height 9")
        Dim rtf As String = doc.EndDoc
        Using box As New Windows.Forms.RichTextBox
            box.Rtf = rtf
            Assert.Equal({"Pole m1", "Height 7", "Pole m2", "Height 9"}, box.Text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
        Assert.Equal(1, (rtf.Length - rtf.Replace("\page", "").Length) \ 5)
    End Sub

    ''' <summary>
    ''' The wizard's Import Columns from a GsGO view: the database's "vw" views are offered, and the
    ''' column picked from one is added to the workflow table and to its inspection table.
    ''' </summary>
    <Fact>
    Public Sub ColumnsImportedFromAGsgoView()
        Dim wiz As WorkflowWizard = NewWizard()
        Dim cs As String = NewDb("create table gsworkflows (gsid integer primary key, wfname text, wftable text)",
                                 "create table Poles (gsid integer primary key)", "create table PolesInspection (gsid integer primary key)",
                                 "create table Other (gsid integer primary key, Height real)", "create view vwOther as select * from Other")
        wiz.SetODBC(New ODBCConnectionInfo With {.CS = cs})
        wiz.txtWFTable.Text = "Poles"
        wiz.ComboBox1.Text = "GsGO"
        Dim offered As New List(Of String)
        Dim picker As Windows.Forms.Timer = EachShown(Of ZalraDor.frmPickTable)(Sub(f)
                                                                                 offered.AddRange(f.ListBox1.Items.Cast(Of String))
                                                                                 f.ListBox1.SelectedIndex = f.ListBox1.Items.Count - 1
                                                                                 f.Button2.PerformClick()
                                                                             End Sub)
        wiz.butImportColumns.PerformClick()
        picker.Stop()
        Assert.Equal({"vwOther", "gsid,integer,-1", "Height,double,-1"}, offered)
        Assert.Contains("Height", Query(cs, "select * from PolesInspection").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        wiz.Dispose()
    End Sub

    ''' <summary>
    ''' The shapefile import: Test Connection reads the .shp and its .dbf, the field grid maps NAME,
    ''' and Import writes the points into the workflow table (new keys added, known keys updated), also
    ''' from a shapefile of 3D points, whose WKT reads "POINT Z(...)".
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ShapefileImportWritesItsFeatures(argZ As Boolean)
        g_RootData = NewFolder()
        Dim shpFolder As String = NewFolder()
        Dim features As New List(Of IFeature) From {
            New Feature(If(argZ, New Point(New CoordinateZ(-84.5, 38.1, 250)), New Point(-84.5, 38.1)), New AttributesTable From {{"NAME", "North"}, {"MUID_G", "k1"}}),
            New Feature(If(argZ, New Point(New CoordinateZ(-84.4, 38.2, 260)), New Point(-84.4, 38.2)), New AttributesTable From {{"NAME", "South"}, {"MUID_G", "k2"}})}
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(features, IO.Path.Combine(shpFolder, "poles.shp"))
        Dim cs As String = NewDb("create table Poles (gsid integer primary key, muid_g text, NAME text, created datetime, lastupdated datetime, flagdelete integer, flagactive integer, xlong real, ylat real, minx real, maxx real, miny real, maxy real)",
                                 "insert into Poles (muid_g, NAME, xlong, ylat) values ('k1', 'old', 1, 1)")
        SignedIn()
        Using imp As New frmSQLShapeImport
            imp.SetODBC(New ODBCConnectionInfo With {.CS = cs})
            imp.txtShpPath.Text = shpFolder
            imp.cboShp.Text = "poles.shp"
            imp.cboSQL.Text = "Poles"
            CallPrivate(imp, "Button1_Click", Nothing, EventArgs.Empty)
            Assert.Contains("Connection successful...", imp.ListBox1.Items.Cast(Of String))
            imp.DataGridView3.Rows.Cast(Of Windows.Forms.DataGridViewRow).First(Function(r) r.Cells(0).Value = "NAME").Cells(1).Value = "NAME"
            CallPrivate(imp, "Button2_Click", Nothing, EventArgs.Empty)
        End Using
        Dim rows As DataTable = Query(cs, "select muid_g, NAME, xlong, ylat, flagactive from Poles order by muid_g")
        Assert.Equal(2, rows.Rows.Count)
        Assert.Equal({"k1", "North", "-84.5", "38.1", "1"}, rows.Rows(0).ItemArray.Select(Function(v) v.ToString).ToArray)
        Assert.Equal({"k2", "South", "-84.4", "38.2", "1"}, rows.Rows(1).ItemArray.Select(Function(v) v.ToString).ToArray)
    End Sub

    ''' <summary>
    ''' The GSE XML import of a polygon layer: a record whose key is in the table updates that row,
    ''' its name, position and the geolist made from its geometry, whatever the case of its
    ''' geometrytype.
    ''' </summary>
    <Theory>
    <InlineData("polygon")>
    <InlineData("Polygon")>
    Public Sub XmlImportUpdatesPolygonRecords(argType As String)
        Dim xmlFolder As String = NewFolder()
        Dim ring() As PNT2D = {New PNT2D With {.X = -84.5, .Y = 38}, New PNT2D With {.X = -84.4, .Y = 38}, New PNT2D With {.X = -84.4, .Y = 38.1}, New PNT2D With {.X = -84.5, .Y = 38}}
        Dim layer As New DataSet("GsLayer")
        Dim table As DataTable = layer.Tables.Add("Lots")
        For Each c As String In {"muid_g", "NAME", "geometry", "geometrytype"}
            table.Columns.Add(c)
        Next
        For Each c As String In {"x1", "y1", "minx", "maxx", "miny", "maxy"}
            table.Columns.Add(c, GetType(Double))
        Next
        table.Rows.Add("k1", "Lot A", New clsToByteArray().PointstoXML2(ring, "polygon"), argType, -84.45, 38.05, -84.5, -84.4, 38, 38.1)
        layer.WriteXml(IO.Path.Combine(xmlFolder, "lots.gse.xml"), XmlWriteMode.WriteSchema)
        Dim cs As String = NewDb("create table Lots (gsid integer primary key, muid_g text, NAME text, created datetime, lastupdated datetime, flagdelete integer, flagactive integer, xlong real, ylat real, minx real, maxx real, miny real, maxy real, geometry text, geolist text, gslength real, gsarea real)",
                                 "insert into Lots (muid_g, NAME, xlong, ylat) values ('k1', 'old', 1, 1)")
        SignedIn()
        Using imp As New frmSQLShapeImport
            imp.SetODBC(New ODBCConnectionInfo With {.CS = cs})
            imp.txtShpPath.Text = xmlFolder
            imp.cboShp.Text = "lots.gse.xml"
            imp.cboSQL.Text = "Lots"
            CallPrivate(imp, "Button1_Click", Nothing, EventArgs.Empty)
            Assert.Contains("Connection successful...", imp.ListBox1.Items.Cast(Of String))
            imp.DataGridView3.Rows.Cast(Of Windows.Forms.DataGridViewRow).First(Function(r) r.Cells(0).Value = "NAME").Cells(1).Value = "NAME"
            CallPrivate(imp, "Button2_Click", Nothing, EventArgs.Empty)
        End Using
        Dim rows As DataTable = Query(cs, "select muid_g, NAME, xlong, ylat, geolist from Lots")
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal({"k1", "Lot A", "-84.45", "38.05", "POLYGON ((-84.5 38, -84.4 38, -84.4 38.1, -84.5 38))"}, rows.Rows(0).ItemArray.Select(Function(v) v.ToString).ToArray)
    End Sub

    ''' <summary>
    ''' The PostGIS layer import of a 3D point layer (its WKT reads "POINT Z (...)") adds the
    ''' layer's new keys only, each at its position: a feature whose key the table already holds
    ''' leaves that row as it was, also when a new feature comes before it.
    ''' </summary>
    <Fact>
    Public Sub PostgisImportAddsOnlyNewKeys()
        Dim postCS As String = Run("bash", RepoPath("data", "postgis", "start.sh")).Split({vbLf}, StringSplitOptions.None)(1)
        Dim layer As String = "lots" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim postSQL = Sub(argSQL As String)
                          Using cn As New Odbc.OdbcConnection(postCS), cmd As New Odbc.OdbcCommand(argSQL, cn)
                              cn.Open()
                              cmd.ExecuteNonQuery()
                          End Using
                      End Sub
        postSQL("create table " & layer & " (id serial primary key, muid_g varchar(50), name varchar(50), geom geometry(PointZ, 4326))")
        postSQL("insert into " & layer & " (muid_g, name, geom) values ('k2', 'New', ST_SetSRID(ST_MakePoint(-84.4, 38.2, 250), 4326)), ('k1', 'Changed', ST_SetSRID(ST_MakePoint(-84.5, 38.1, 260), 4326))")
        Dim cs As String = NewDb("create table gsworkflows (gsid integer primary key, wfname text, wffeature text)", "insert into gsworkflows (wfname, wffeature) values ('Lots', 'lyrPoint')",
                                 "create table Lots (gsid integer primary key, muid_g text, NAME text, created datetime, lastupdated datetime, flagdelete integer, flagactive integer, xlong real, ylat real, minx real, maxx real, miny real, maxy real)",
                                 "insert into Lots (muid_g, NAME, xlong, ylat) values ('k1', 'old', 1, 1)")
        Dim postConnection As FieldInfo = GetType(frmSQLShapeImport).Assembly.GetType("JaldeLix.modJaldeLix").GetField("m_PostConnection", BindingFlags.Static Or BindingFlags.NonPublic)
        postConnection.SetValue(Nothing, postCS)
        g_PostLayers.Clear()
        g_PostLayers.Add("public:" & layer)
        SignedIn()
        Try
            Using imp As New frmSQLShapeImport
                imp.SetODBC(New ODBCConnectionInfo With {.CS = cs})
                imp.cboSQL.Text = "Lots"
                imp.chkPostGIS.Checked = True
                WhenShown(Of ZalraDor.frmPickTable)(Sub(f)
                                                        f.ListBox1.SelectedIndex = 0
                                                        f.Button2.PerformClick()
                                                    End Sub)
                CallPrivate(imp, "Button1_Click", Nothing, EventArgs.Empty)
                Assert.Contains("Connection successful...", imp.ListBox1.Items.Cast(Of String))
                imp.DataGridView3.Rows.Cast(Of Windows.Forms.DataGridViewRow).First(Function(r) r.Cells(0).Value = "NAME").Cells(1).Value = "name"
                CallPrivate(imp, "Button2_Click", Nothing, EventArgs.Empty)
            End Using
        Finally
            postConnection.SetValue(Nothing, "")
            g_PostLayers.Clear()
            postSQL("drop table " & layer)
        End Try
        Dim rows As DataTable = Query(cs, "select muid_g, NAME, xlong, ylat from Lots order by muid_g")
        Assert.Equal(2, rows.Rows.Count)
        Assert.Equal({"k1", "old", "1", "1"}, rows.Rows(0).ItemArray.Select(Function(v) v.ToString).ToArray)
        Assert.Equal({"k2", "New", "-84.4", "38.2"}, rows.Rows(1).ItemArray.Select(Function(v) v.ToString).ToArray)
    End Sub

    ''' <summary>
    ''' The map's DEM: choosing a folder of xyz_tiles loads its .asc grid, and the point list of a
    ''' drawn shape takes each vertex's elevation from it.
    ''' </summary>
    <Fact>
    Public Sub MapReadsElevationsFromTheChosenDem()
        g_ZTMapFolder = NewFolder()
        Dim demFolder As String = IO.Path.Combine(g_ZTMapFolder, "xyz_tiles", "dem1")
        IO.Directory.CreateDirectory(demFolder)
        IO.File.WriteAllText(IO.Path.Combine(demFolder, "grid.asc"), String.Join(vbLf, "ncols 3", "nrows 3", "xllcorner -84.015", "yllcorner 37.985", "cellsize 0.01", "NODATA_value -9999",
                                                                                 "100 101 102", "110 111 112", "120 121 122"))
        IO.File.WriteAllText(IO.Path.Combine(demFolder, "grid.proj4"), "nad83|+proj=longlat +datum=NAD83 +no_defs")
        Using map As New frmZMap
            map.cboAscDEM.Items.Add("dem1")
            map.cboAscDEM.SelectedIndex = map.cboAscDEM.Items.Count - 1
            Assert.Equal({"122", "100"}, map.lsvDEM.Items.Cast(Of Windows.Forms.ListViewItem).Take(2).Select(Function(i) i.SubItems(1).Text).ToArray)
            map.chkDemActive.Checked = True
            Dim overlay As GMap.NET.WindowsForms.GMapOverlay = Field(Of GMap.NET.WindowsForms.GMapOverlay)(map, "m_GsOverlay")
            overlay.Polygons.Add(New GMap.NET.WindowsForms.GMapPolygon(New List(Of GMap.NET.PointLatLng) From {New GMap.NET.PointLatLng(38.0, -84.0), New GMap.NET.PointLatLng(38.01, -84.01)}, "p"))
            CallPrivate(map, "Button3_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"111", "100"}, map.ListView1.Items.Cast(Of Windows.Forms.ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray)
        End Using
    End Sub

    ''' <summary>ReadPointWKB reads the 21-byte XY point WritePointWKB makes, giving its last coordinate.</summary>
    <Fact>
    Public Sub PointWkbReadsBackAnXYPoint()
        Assert.Equal("38", ReadPointWKB(WritePointWKB(-84, 38)))
    End Sub

    ''' <summary>A project of the signed-in account in the cloud store's goprojects table.</summary>
    Private Sub AddProject(argID As String, argDescription As String)
        Dim context As TableServiceContext = CloudTables().GetDataServiceContext()
        context.AddObject("goprojects", New GoProjectEntity(g_Blob.GoUser.GoUID, argID.ToLower) With {.Description = argDescription})
        context.SaveChangesWithRetries()
    End Sub

End Class
