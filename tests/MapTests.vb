Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports JaldeLix
Imports JaldeLix.GalveRio

''' <summary>
''' The map jobs of frmZMap, run from Form1 as the program joins them: signed in, a project picked
''' in cboProjects, the map button clicked; places checked against Web Mercator worked out here.
''' </summary>
Public Class MapTests

    ''' <summary>Opens a layer file with the map's "Layer" button, picking it in the file dialog.</summary>
    Private Shared Sub OpenLayer(map As frmZMap, file As String)
        Dim opener As Timer = Answering(Sub(f)
                                            AllControls(f).First(Function(c) TypeOf c Is ComboBox AndAlso c.Text = "OpenFileDialog1").Text = file.Replace("\", "/")
                                            CType(AllControls(f).First(Function(c) c.Text = "Open"), Button).PerformClick()
                                        End Sub)
        map.linkOpenXML.PerformClick()
        opener.Stop()
        Application.DoEvents()
    End Sub

    ''' <summary>World pixel (Web Mercator, 256-pixel tiles) of a lat/lng at a zoom.</summary>
    Private Shared Function World(lat As Double, lng As Double, zoom As Double) As Drawing.PointF
        Dim size As Double = 256 * Math.Pow(2, zoom)
        Dim s As Double = Math.Sin(lat * Math.PI / 180)
        Return New Drawing.PointF(CSng(size * (lng + 180) / 360), CSng(size * (0.5 - Math.Log((1 + s) / (1 - s)) / (4 * Math.PI))))
    End Function

    ''' <summary>Where a lat/lng must be drawn on the map control for its Position and Zoom.</summary>
    Private Shared Function Screen(map As GMapControl, lat As Double, lng As Double) As Drawing.Point
        Dim p As Drawing.PointF = World(lat, lng, map.Zoom)
        Dim c As Drawing.PointF = World(map.Position.Lat, map.Position.Lng, map.Zoom)
        Return New Drawing.Point(CInt(Math.Round(map.Width / 2 + p.X - c.X)), CInt(Math.Round(map.Height / 2 + p.Y - c.Y)))
    End Function

    ''' <summary>Whether red is drawn at the pixel or next to it (lines are drawn to whole pixels).</summary>
    Private Shared Function RedAt(map As GMapControl, p As Drawing.Point) As Boolean
        Using shot As New Drawing.Bitmap(map.Width, map.Height)
            map.DrawToBitmap(shot, map.ClientRectangle)
            For x As Integer = p.X - 1 To p.X + 1
                For y As Integer = p.Y - 1 To p.Y + 1
                    If shot.GetPixel(x, y).ToArgb() = Drawing.Color.Red.ToArgb() Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    ''' <summary>Passes a mouse event to the map control as the window would.</summary>
    Private Shared Sub OnMap(map As GMapControl, name As String, e As MouseEventArgs)
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(map, {e})
    End Sub

    ''' <summary>Right-click on the map at a lat/lng (with Draw on, a point of the drawing).</summary>
    Private Shared Sub RightClick(map As frmZMap, lat As Double, lng As Double)
        Dim p As Drawing.Point = Screen(map.MainMap, lat, lng)
        OnMap(map.MainMap, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>The number after "name: " in a measurement marker's text.</summary>
    Private Shared Function Measured(marker As GMapMarker, name As String) As Double
        Dim line As String = marker.ToolTipText.Split({vbCrLf, vbLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith(name))
        Return Double.Parse(line.Substring(name.Length + 2), Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub MapOpensFromForm1WithLayerAtItsPlaces()
        Dim map As frmZMap = OpenMap()
        Assert.True(map.Visible)
        ' A polyline layer from (38.0, -84.5) to (38.001, -84.498)
        Dim layer As String = g_ZTMapFolder & "\xml\road.shp.gse.xml"
        Dim ds As New DataSet
        ds.Tables.Add("road").Columns.AddRange({New DataColumn("featurename"), New DataColumn("geometry")})
        ds.Tables.Add("gslayer").Columns.Add("geometrytype")
        ds.Tables(0).Rows.Add("r1", "<Polyline><X>-84.5</X><Y>38</Y><X>-84.498</X><Y>38.001</Y></Polyline>")
        ds.Tables(1).Rows.Add("polyline")
        ds.WriteXml(layer.Replace("\", "/"), XmlWriteMode.WriteSchema)
        OpenLayer(map, layer)

        ' The map is fitted to the line, drawn red where Web Mercator puts it, with its length marker in the middle
        Dim mm As GMapControl = map.MainMap
        Dim gs As GMapOverlay = mm.Overlays.First(Function(o) o.Id = "gsoverlay")
        Assert.Equal(2, map.ListView1.Items.Count)
        Dim a As Drawing.Point = Screen(mm, 38.0, -84.5)
        Dim b As Drawing.Point = Screen(mm, 38.001, -84.498)
        Assert.True(mm.ClientRectangle.Contains(a) AndAlso mm.ClientRectangle.Contains(b))
        For Each p As Drawing.Point In {Screen(mm, 38.00025, -84.4995), Screen(mm, 38.0005, -84.499), Screen(mm, 38.00075, -84.4985)}
            Assert.True(RedAt(mm, p), "red at " & p.ToString)
        Next
        Dim marker As GMapMarker = gs.Markers.Single()
        Assert.Equal(38.0005, marker.Position.Lat, 6)
        Assert.Equal(Screen(mm, 38.0005, -84.499), marker.LocalPosition)

        ' The cursor over the line's first point: the status bar reads its lat/lng (to a pixel)
        OnMap(mm, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, a.X, a.Y, 0))
        Dim shown() As String = map.statusLatLng.Text.Split(","c)
        Dim pixelDeg As Double = 360 / (256 * Math.Pow(2, mm.Zoom))
        Assert.InRange(Val(shown(0)), 38.0 - pixelDeg, 38.0 + pixelDeg)
        Assert.InRange(Val(shown(1)), -84.5 - pixelDeg, -84.5 + pixelDeg)
        Assert.Equal(" UTM=16", shown(2))
        ' A right-click there puts the "Location" pin on it
        RightClick(map, 38.0, -84.5)
        Assert.Equal("Location", map.m_PickPnt.ToolTipText)
        Assert.InRange(map.m_PickPnt.Position.Lat, 38.0 - pixelDeg, 38.0 + pixelDeg)
        Assert.InRange(map.m_PickPnt.Position.Lng, -84.5 - pixelDeg, -84.5 + pixelDeg)

        ' The wheel over the line's end zooms in one level about it
        Dim zoom As Double = mm.Zoom
        OnMap(mm, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, b.X, b.Y, 120))
        Assert.Equal(zoom + 1, mm.Zoom)
        Assert.Equal("ZM: " & (zoom + 1).ToString, map.statusZM.Text)
        Assert.Equal(New Drawing.Point(mm.Width \ 2, mm.Height \ 2), Screen(mm, 38.001, -84.498))
        Assert.True(RedAt(mm, Screen(mm, 38.00075, -84.4985)))
        Assert.Equal(Screen(mm, 38.0005, -84.499), marker.LocalPosition)

        ' Picked in the reference layer list: drawn once, a magenta line on the reference overlay
        Dim ref As GMapOverlay = mm.Overlays.First(Function(o) o.Id = "reference")
        Dim drawn As Integer = 0
        AddHandler ref.Routes.CollectionChanged, Sub(s, e) drawn += If(e.NewItems Is Nothing, 0, e.NewItems.Count)
        CallPrivate(map.cboReferenceLayer, "OnDropDown", EventArgs.Empty)
        map.cboReferenceLayer.SelectedIndex = map.cboReferenceLayer.Items.IndexOf("road.shp.gse.xml")
        Assert.Equal(1, drawn)
        Assert.Equal(Drawing.Color.Magenta, ref.Routes.Single().Stroke.Color)
        Assert.Equal({New PointLatLng(38.0, -84.5), New PointLatLng(38.001, -84.498)}, ref.Routes.Single().Points)

        ' A QGIS export named in capitals (.QGIS.xml) is listed as its converted layer, which is kept on disk
        IO.File.WriteAllLines((g_ZTMapFolder & "\xml\lane.QGIS.xml").Replace("\", "/"), {"<element name: Name>", "<type: String>", "<length: 50>",
            "<GsLayer>", "<geometrytype>polyline</geometrytype><name>l1</name><xy>LINESTRING (-84.5 38, -84.498 38.001)</xy>", "</GsLayer>"})
        CallPrivate(map.cboReferenceLayer, "OnDropDown", EventArgs.Empty)
        Assert.Contains("lane.shp.gse.xml", map.cboReferenceLayer.Items.Cast(Of String))
        Dim lane As New DataSet
        lane.ReadXml((g_ZTMapFolder & "\xml\lane.shp.gse.xml").Replace("\", "/"), XmlReadMode.ReadSchema)
        Assert.Equal("polyline", lane.Tables(1).Rows(0)("geometrytype"))
        CType(g_Form, Form).Close()
    End Sub

    <Fact>
    Public Sub SavesTheMapLocationWithItsZoom()
        Dim map As frmZMap = OpenMap()
        map.MainMap.Position = New PointLatLng(38.0, -84.5)
        map.MainMap.Zoom = 15
        map.butSaveLocation.PerformClick()
        Dim saved() As String = ReadINI(g_ZTMapFolder & "\defaults.ini", "[LOCATION]").Split(","c)
        Assert.Equal(38.0, Val(saved(0)), 3)
        Assert.Equal(-84.5, Val(saved(1)), 3)
        Assert.Equal("15", saved(2))
        CType(g_Form, Form).Close()
    End Sub

    <Fact>
    Public Sub SavingTheLocationKeepsTheOtherSettings()
        Dim map As frmZMap = OpenMap()
        Dim ini As String = (g_ZTMapFolder & "\defaults.ini").Replace("\", "/")
        IO.File.WriteAllText(ini, String.Join(vbCrLf, "[PROJ4]", g_KYSZProj4, "[REFLAYER]", "roads.shp.gse.xml", "[HOTSPOT]", "spots", "[MAXZOOM]", "17", "[MAPCACHE]", "False", "[LOCATION]", "38,-84,12"))
        map.butSaveLocation.PerformClick()
        CType(g_Form, Form).Close()
        Dim kept() As String = {"[REFLAYER]", "[HOTSPOT]", "[MAXZOOM]", "[MAPCACHE]"}.Select(Function(k) ReadINI(ini, k)).ToArray
        IO.File.Delete(ini)
        Assert.Equal({"roads.shp.gse.xml", "spots", "17", "False"}, kept)
    End Sub

    <Fact>
    Public Sub MeasuresALineAndAPolygon()
        Dim map As frmZMap = OpenMap()
        Dim gs As GMapOverlay = map.MainMap.Overlays.First(Function(o) o.Id = "gsoverlay")
        Dim ref As GMapOverlay = map.MainMap.Overlays.First(Function(o) o.Id = "reference")
        map.MainMap.Position = New PointLatLng(38.0, -84.495)
        map.MainMap.Zoom = 16

        ' Draw, right-click (38, -84.50) and (38, -84.49): 0.01 degree of longitude at 38 N is 2878 ft
        map.chkAutoDraw.PerformClick()
        RightClick(map, 38.0, -84.5)
        RightClick(map, 38.0, -84.49)
        Assert.Equal(2, map.ListView1.Items.Count)
        Assert.InRange(Measured(gs.Markers.Single(), "Length (FT)"), 2864, 2892)
        ' Draw off: the line is kept on the reference layer in brown with the same length
        map.chkAutoDraw.PerformClick()
        Assert.Equal(Measured(gs.Markers.Single(), "Length (FT)"), Measured(ref.Markers.Last(), "Length (FT)"), 0)

        ' Draw, the corners of 0.001 x 0.001 degree, " Poly": 364.2 ft x 287.8 ft
        map.MainMap.Position = New PointLatLng(38.0005, -84.4995)
        map.MainMap.Zoom = 18
        map.chkAutoDraw.PerformClick()
        For Each corner As PointLatLng In {New PointLatLng(38.0, -84.5), New PointLatLng(38.001, -84.5), New PointLatLng(38.001, -84.499), New PointLatLng(38.0, -84.499)}
            RightClick(map, corner.Lat, corner.Lng)
        Next
        map.Button4.PerformClick()
        Dim poly As GMapMarker = gs.Markers.Single()
        Assert.InRange(Measured(poly, "Length (FT)"), 1304 * 0.99, 1304 * 1.01)
        Assert.InRange(Measured(poly, "Area (SF)"), 104800 * 0.99, 104800 * 1.01)
        Assert.InRange(poly.Position.Lat, 38.0, 38.001)
        Assert.InRange(poly.Position.Lng, -84.5, -84.499)
        CType(g_Form, Form).Close()
    End Sub

    <Fact>
    Public Sub BuffersALineSavesItAsALayerAndReadsItBack()
        Dim map As frmZMap = OpenMap()
        Dim gs As GMapOverlay = map.MainMap.Overlays.First(Function(o) o.Id = "gsoverlay")
        map.MainMap.Position = New PointLatLng(38.0, -84.495)
        map.MainMap.Zoom = 16
        map.chkAutoDraw.PerformClick()
        RightClick(map, 38.0, -84.5)
        RightClick(map, 38.0, -84.49)

        ' Buffer 10 ft: 2 x 10 x 2878 + pi x 10^2 = 57,874 sq ft
        map.txtBuffer.Text = "10"
        map.Button5.PerformClick()
        Dim buffer As GMapPolygon = gs.Polygons.Single()
        Assert.InRange(Measured(gs.Markers.Single(), "Area (SF)"), 57600, 58150)

        ' Save Poly, named "b1": a GSE XML layer of one polygon with its area
        Dim saver As Timer = Answering(Sub(f)
                                           CType(f, frmSaveFeature).TextBox1.Text = "b1"
                                           CType(f, frmSaveFeature).Button2.PerformClick()
                                       End Sub)
        map.Button7.PerformClick()
        saver.Stop()
        Dim file As String = g_ZTMapFolder & "\xml\b1.shp.gse.xml"
        Dim ds As New DataSet
        ds.ReadXml(file.Replace("\", "/"), XmlReadMode.ReadSchema)
        Assert.Equal("polygon", ds.Tables(1).Rows(0)("geometrytype"))
        Dim row As DataRow = ds.Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal(buffer.Points.Count, CInt(row("geocnt")))
        Assert.InRange(CDbl(row("gsarea")), 57600, 58150)

        ' Opened again with "Layer": the same outline and area
        OpenLayer(map, file)
        Dim reread As GMapPolygon = gs.Polygons.Single()
        Assert.Equal(buffer.Points.Count + 1, reread.Points.Count)
        For i As Integer = 0 To buffer.Points.Count - 1
            Assert.Equal(buffer.Points(i).Lat, reread.Points(i).Lat, 6)
            Assert.Equal(buffer.Points(i).Lng, reread.Points(i).Lng, 6)
        Next
        Assert.InRange(Measured(gs.Markers.Single(), "Area (SF)"), 57600, 58150)
        CType(g_Form, Form).Close()
    End Sub

    <Fact>
    Public Sub OtherMapFormsOpenWithTheProjectsMapSettings()
        ' (frmProfile too, but its Chart1 throws in Mono's System.Windows.Forms.DataVisualization)
        OpenMap()
        ' The first one finds no settings in the project's cloud folder and puts the defaults there
        Dim closer As Timer = Answering(Sub(f) f.Close())
        Dim forms As New List(Of Form) From {New frmQMAP}
        Assert.Contains(g_Blob.QueryBlobs(g_GoProject.GoProjectID), Function(b) b.Name = "gosettings.xml")
        forms.Add(New frmNetMap)
        closer.Stop()
        For Each f As Form In forms
            Dim mm As GMapControl = AllControls(f).OfType(Of GMapControl).Single()
            Assert.Equal(New PointLatLng(38.0, -84.0), mm.Position)
            Assert.Equal(10, mm.Zoom)
            Assert.Equal(18, mm.MaxZoom)
            f.Dispose()
        Next
        CType(g_Form, Form).Close()
    End Sub

    ''' <summary>The QMap's Copy MUID_G before a feature is picked (its ID box still empty) copies nothing and raises nothing.</summary>
    <Fact>
    Public Sub QMapCopyBeforeAFeatureIsPickedDoesNothing()
        OpenMap()
        Dim closer As Timer = Answering(Sub(f) f.Close())
        Dim q As New frmQMAP
        closer.Stop()
        Assert.Equal("", q.txtSelectedID.Text)
        CallPrivate(q, "Button3_Click", q.Button3, EventArgs.Empty)
        q.Dispose()
        CType(g_Form, Form).Close()
    End Sub

    ''' <summary>
    ''' The dashboard view's Export Shapefile (Form1.CsvShapefileExport) on a layer of two points: the .shp (156 bytes)
    ''' and .shx (116 bytes) hold them as the format counts them; the .dbf goes through Jet OLE DB,
    ''' which Mono lacks, and the export says so.
    ''' </summary>
    <Fact>
    Public Sub ShapefileExportWritesThePointsAndSaysTheDbfNeedsJet()
        Using main As Form1 = StartForm1()
            ViewLayer(main, NewDb("create table pts (muid_g text, x1 real, y1 real)", "insert into pts values ('a', -84.5, 38.25), ('b', -84.25, 38.5)"), "pts")
            Dim said As String = "", folder As String = ""
            Dim answer As Timer = Answering(Sub(f)
                                                If TypeOf f Is frmExportComplete Then folder = CType(f, frmExportComplete).m_Folder.Replace("\", "/")
                                                If f.GetType().Name = "MessageBoxForm" Then said = Field(Of String)(f, "msgbox_text")
                                                f.Close()
                                            End Sub)
            main.butDashExportShp.PerformClick()
            answer.Stop()

            Assert.Contains("Jet OLE DB", said)
            Assert.Empty(IO.Directory.GetFiles(folder, "pts-*.dbf"))
            Dim shp() As Byte = IO.File.ReadAllBytes(IO.Directory.GetFiles(folder, "pts-*.shp").Single())
            Dim shx() As Byte = IO.File.ReadAllBytes(IO.Directory.GetFiles(folder, "pts-*.shx").Single())
            Assert.Equal({156, 116}, {shp.Length, shx.Length})
            ' Lengths and offsets in big-endian 16-bit words: files 78 and 58, records at 50 and 64, 10 long
            Assert.Equal({78, 58, 50, 10, 64, 10}, {BigEndian(shp, 24), BigEndian(shx, 24), BigEndian(shx, 100), BigEndian(shx, 104), BigEndian(shx, 108), BigEndian(shx, 112)})
            ' Box, then each record's number, length, type 1 (point), X and Y
            Dim at As Func(Of Integer, Double) = Function(i) BitConverter.ToDouble(shp, i)
            Assert.Equal({-84.5, 38.25, -84.25, 38.5}, {at(36), at(44), at(52), at(60)})
            Assert.Equal({1, 10, 1, 2, 10, 1}, {BigEndian(shp, 100), BigEndian(shp, 104), BitConverter.ToInt32(shp, 108), BigEndian(shp, 128), BigEndian(shp, 132), BitConverter.ToInt32(shp, 136)})
            Assert.Equal({-84.5, 38.25, -84.25, 38.5}, {at(112), at(120), at(140), at(148)})
        End Using
    End Sub

    ''' <summary>
    ''' The dashboard view's Send To Map (Form1.DashboardGridTools) writes the view as zmapbnd.csv: a name holding
    ''' double quotes keeps them, doubled inside its quoted field, and an empty name is an empty quoted
    ''' field, so every row keeps its columns. The converter (ogr2ogr) is missing here and says so.
    ''' </summary>
    <Fact>
    Public Sub SendToMapWritesQuotesAndEmptyNamesAsCsvFields()
        Using main As Form1 = StartForm1()
            ViewLayer(main, NewDb("create table hydrant (muid_g text, name text, xlong real, ylat real, geolist text)",
                                  "insert into hydrant values ('m1', 'the ""big"" one', -84.5, 38.25, 'POINT (-84.5 38.25)'), ('m2', null, -84.25, 38.5, 'POINT (-84.25 38.5)')"), "hydrant")
            Dim answer As Timer = Answering(Sub(f) f.Close())
            main.SendToMapToolStripMenuItem.PerformClick()
            answer.Stop()
            Dim csv As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex GO", "Export", "zmapbnd", "zmapbnd.csv")
            Assert.Equal({"muid_g,name,xlong,ylat,wkt",
                          """m1"",""the """"big"""" one"",-84.5,38.25,""POINT (-84.5 38.25)""",
                          """m2"","""",-84.25,38.5,""POINT (-84.25 38.5)"""}, IO.File.ReadAllLines(csv))
        End Using
    End Sub

    ''' <summary>
    ''' A SQLite line layer in the dashboard view ("GIS Layers" on "SQLite Layers") gets each line's
    ''' length in _length (0.001 degree north: 365 ft); a point among the lines gets none, not the
    ''' length of the line before it.
    ''' </summary>
    <Fact>
    Public Sub SqliteLayerViewMeasuresTheLinesOnly()
        Dim folder As String = NewFolder()
        Dim file As String = IO.Path.Combine(folder, "mains.sqlite")
        Sqlite(file, "create table mains (ogc_fid integer primary key, muid_g text, wkt_geometry text)")
        Sqlite(file, "insert into mains (muid_g, wkt_geometry) values ('a', 'LINESTRING (-84 38,-84 38.001)'), ('b', 'POINT (-84 38.002)'), ('c', 'LINESTRING (-84 38.002,-84 38.003)')")
        Using main As Form1 = StartForm1(folder)
            main.cboConnection.Text = "SQLite Layers"
            ShowTabsOf(main.TreeView2)
            main.cboSource.Text = "GIS Layers"
            main.butRefreshDashboardTree.PerformClick()
            main.TreeView2.SelectedNode = main.TreeView2.Nodes.Cast(Of TreeNode).Single()
            Dim lengths = main.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("_length").Value)
            Assert.Equal({"365", "", "365"}, lengths.Select(Function(v) If(IsDBNull(v), "", CInt(v).ToString)))
        End Using
    End Sub

    ''' <summary>Shows a SQLite table in Form1's dashboard view as its Cloud Layers tree lists it.</summary>
    Private Shared Sub ViewLayer(main As Form1, cs As String, table As String)
        g_GoContainer.ConnectionString = cs
        ShowTabsOf(main.TreeView2)
        main.cboSource.Text = "Cloud Layers"
        Dim node As TreeNode = main.TreeView2.Nodes.Add(table, table)
        node.Tag = cs
        main.TreeView2.SelectedNode = node
    End Sub

    ''' <summary>
    ''' Hydrant Calcs, Flow GPM (Form1.DashboardGridTools) on the dashboard view: once confirmed, each row with a flow
    ''' pressure gets 29.83 D^2 C P^0.5 (a missing coefficient and diameter are 0.9 and 2.5) in the
    ''' grid and in its edit table; a row without a pressure keeps its value.
    ''' </summary>
    <Fact>
    Public Sub HydrantFlowGpmUpdatesTheViewAndItsTable()
        Using main As Form1 = StartForm1()
            Dim cs As String = NewDb("create table hydrant (gsid integer, fhcoeficient real, fhdiameter real, fhflowpressure real, fhflowgpm real, edittable text, lastupdated text)",
                                     "insert into hydrant values (1, 0.9, 2.5, 16, null, 'hydrant', null), (2, null, null, 25, null, 'hydrant', null), (3, 0.8, 4.5, 0, 7, 'hydrant', null)")
            ViewLayer(main, cs, "hydrant")
            Dim answer As Timer = Answering(Sub(f) f.DialogResult = DialogResult.Yes)
            main.FlowGPMToolStripMenuItem.PerformClick()
            answer.Stop()
            Dim expected() As Double = {671.2, 839.0, 7}
            Assert.Equal(expected, Query(cs, "select fhflowgpm from hydrant order by gsid").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
            Assert.Equal(expected, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CDbl(r.Cells("fhflowgpm").Value)))
        End Using
    End Sub

    ''' <summary>The flow keeps its tenth where the decimal separator is a comma.</summary>
    <Fact>
    Public Sub HydrantFlowGpmUnderACommaLocale()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim calc As New clsHydrantCalc With {.Hydrant_Diameter = 2.5, .Hydrant_Coef = 0.9}
            Assert.Equal({671.2, 1809.9}, {calc.CalculateHydrantFlow_GPM(16), calc.CalculateHydrantFlow_20PSI(80, 60, 1000)})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' The project's GeoSearchLayers link (LinkLabel2) and, in the split view, the media link of the
    ''' row's media folder (linkDashOpenMedia) hand their folder to Process.Start. Mono 6.8 can't open a
    ''' folder that way (it takes it for a program to run), so each click ends in the handler's logged error.
    ''' </summary>
    <Fact>
    Public Sub LinksOpenTheLayersAndMediaFolders()
        Using main As Form1 = StartForm1()
            PickNewProject(main)
            main.butSplitView.Checked = True
            ViewLayer(main, NewDb("create table hydrant (muid_g text, linkid text)", "insert into hydrant values ('m1', 'l1')"), "hydrant")
            Assert.True(IO.Directory.Exists(CStr(main.lsvImage.Tag)))
            g_GsGoErrList.Clear()
            For Each link As LinkLabel In {main.LinkLabel2, main.linkDashOpenMedia}
                CallPrivate(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
            Next
            Assert.Equal(2, g_GsGoErrList.Where(Function(e) e.errFunction = "OpenProjectFolderToolSTripMenuItem_Click").Count())
        End Using
    End Sub

    ''' <summary>
    ''' The 3D tools as Form1 hosts them for a -3d plan: "Start 3D Tools..." lists the projects (none
    ''' yet), "Local Web" those of the local web folder with their point counts, making their local
    ''' folders; "Folder" adds a project folder named after its name, whose viewer settings start at
    ''' their defaults and are saved with "Save Settings"; "Publish" with Make and Publish HTML puts its
    ''' page, the program's templates with the document's values, in the local web folder.
    ''' </summary>
    <Fact>
    Public Sub ThreeDToolsListProjectsAddAFolderSaveItsSettingsAndPublishItsPage()
        Using main As Form1 = StartForm1()
            ' The plan as the licence check leaves it for a 3D account; Form1 then hosts the tools in a tab
            g_Blob.GoUser.GoPlan = "Gold-3d" : g_GoPlan = g_Blob.GoUser.GoPlan
            CallPrivate(main, "Open3dTools", main.TabControl1.TabPages.Count)
            Dim tools As frm3dTools = Field(Of frm3dTools)(main, "m_3dTools")
            ShowTabsOf(tools.butRefreshFolders)
            ' Project site1 in the local web folder with 2.5 million points; nothing local or in the cloud
            tools.txtLocalPath.Text = IO.Directory.CreateDirectory(IO.Path.Combine(NewFolder(), "Clouds")).FullName
            tools.txtLocalWebPath.Text = NewFolder()
            Dim web As String = IO.Path.Combine(tools.txtLocalWebPath.Text, g_Blob.GoUser.GoUID & "-3d", "3dviewer", "pointclouds", "site1")
            IO.Directory.CreateDirectory(web)
            IO.File.WriteAllText(IO.Path.Combine(web, "cloud.js"), "{""version"": ""1.7"", ""points"": 2500000, ""spacing"": 1}")
            ToolsRun(tools, Sub() tools.butRefreshFolders.PerformClick())
            Assert.Equal({"Total Points: 0.00 M", "True"}, {tools.StatusPoints.Text, tools.butAddFolder.Enabled.ToString})
            ToolsRun(tools, Sub() tools.RadioButton1.Checked = True)
            Assert.Equal("Total Points: 2.50 M", tools.StatusPoints.Text)
            Dim reference As TreeNode = tools.treeGroup.Nodes("default").Nodes("default|default")
            Assert.Equal({"site1"}, reference.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("2.50 M", CType(reference.Nodes(0).Tag, DataRow)("count"))
            Assert.True(IO.Directory.Exists(IO.Path.Combine(tools.txtLocalPath.Text, "site1", "3dviewer", "pointclouds")))

            Dim adder As Timer = Answering(Sub(f)
                                               CType(f, frmAdd3dFolder).txtName.Text = "Red Box"
                                               CType(f, frmAdd3dFolder).Button1.PerformClick()
                                           End Sub)
            tools.butAddFolder.PerformClick()
            adder.Stop()
            Dim added As TreeNode = reference.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Red Box")
            Dim folder As String = CStr(CType(added.Tag, DataRow)("folder"))
            Assert.Matches("^red_box_[0-9]+$", folder)
            Assert.True(IO.Directory.Exists(IO.Path.Combine(tools.txtLocalPath.Text, folder, "3dviewer", "pointclouds")))

            tools.treeGroup.SelectedNode = added
            Assert.Equal({folder & ".html", "60", "10000"}, {tools.txtDocName.Text, tools.NumericUpDown1.Value.ToString, tools.txtHtMax.Text})
            tools.NumericUpDown1.Value = 45
            tools.txtHtMax.Text = "500"
            ShowTabsOf(tools.butSaveXML)
            tools.butSaveXML.PerformClick()
            Dim saved As New DataSet
            saved.ReadXml(IO.Path.Combine(tools.txtLocalPath.Text, folder, "3dviewer", "xml", folder, "3d_settings.xml"), XmlReadMode.ReadSchema)
            Assert.Equal({folder & ".html", "45", "500"}, {saved.Tables(0).Rows(0)("doc_name"), saved.Tables(0).Rows(0)("fov"), saved.Tables(0).Rows(0)("htmax")})

            ' With the folder's own saved cloud listed to add as well, the page loads it twice, each at height 500
            tools.txtDocDesc.Text = "Red Box scan"
            tools.txtPointCloudList.Text = folder
            For Each box As CheckBox In {tools.chkUseLocalWebServer, tools.chkMakeHTML, tools.chkPublishHTML}
                box.Checked = True
            Next
            ShowTabsOf(tools.Button2)
            tools.Button2.PerformClick()
            Dim page As String = IO.File.ReadAllText(IO.Path.Combine(tools.txtLocalWebPath.Text, g_Blob.GoUser.GoUID & "-3d", "3dviewer", folder & ".html"))
            Assert.Contains("viewer.setFOV(45);", page)
            Assert.Contains("viewer.setDescription(""Red Box scan"");", page)
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(page, "loadPointCloud\(""pointclouds/" & folder & "/cloud.js""[^}]*heightMax = 500;").Count)
            Assert.DoesNotMatch("<[A-Z]+>", page)
            tools.Dispose()
        End Using
    End Sub

    ''' <summary>A LAS file picked in the 3D tools where lasinfo can't be had: no header lines are listed.</summary>
    <Fact>
    Public Sub ThreeDToolsPickALasFileWithoutLasinfo()
        Using main As Form1 = StartForm1()
            g_Blob.GoUser.GoPlan = "Gold-3d" : g_GoPlan = g_Blob.GoUser.GoPlan
            CallPrivate(main, "Open3dTools", main.TabControl1.TabPages.Count)
            Dim tools As frm3dTools = Field(Of frm3dTools)(main, "m_3dTools")
            tools.txtLocalLASPath.Text = NewFolder()
            IO.File.WriteAllText(IO.Path.Combine(tools.txtLocalLASPath.Text, "site1.las"), "")
            CallPrivate(tools, "cboLasFiles_DropDown", tools.cboLasFiles, EventArgs.Empty)
            tools.cboLasFiles.SelectedItem = "site1.las"
            Assert.Empty(tools.ListBox1.Items)
            tools.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Form1's Grid Builder tab on a new home (no Cache folder yet): a layer picked from the ArcMap
    ''' export folder gives the area, levels 8 to 22 are listed with their tile counts, and Build with
    ''' level 15 checked, grid only (no tiles fetched), writes Cache\&lt;map&gt;\15.grid.csv, a row a tile.
    ''' </summary>
    <Fact>
    Public Sub GridBuilderListsTheLevelsOfALayerAndBuildsAGridFile()
        ' The project the sign-in picks (GetProjects) before Form1 makes its Grid Builder; StartForm1's leaves none
        g_GoProject = New GoProjectEntity("grids", "p1")
        Using main As Form1 = StartForm1()
            Dim grids As frmBuildGrids = Field(Of frmBuildGrids)(main, "m_GridBuilder")
            ShowTabsOf(grids.cboxml)
            ' A layer as ArcMap exports it, its extent -84.5 to -84.49, 38 to 38.01 in its settings table
            Dim ds As New DataSet
            ds.Tables.Add("parcels").Columns.Add("muid_g")
            ds.Tables.Add("gslayer").Columns.AddRange({New DataColumn("minx"), New DataColumn("miny"), New DataColumn("maxx"), New DataColumn("maxy"), New DataColumn("geometrytype")})
            ds.Tables(1).Rows.Add("-84.5", "38", "-84.49", "38.01", "polygon")
            ds.WriteXml(g_ArcGISExportFolder.Replace("\", "/") & "/parcels.shp.gse.xml", XmlWriteMode.WriteSchema)
            CallPrivate(grids, "cboXML_DropDown", grids.cboxml, EventArgs.Empty)
            grids.cboxml.SelectedItem = "parcels.shp.gse.xml"
            Assert.Equal(Enumerable.Range(8, 15).Select(Function(i) i.ToString), grids.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Dim level As ListViewItem = grids.ListView1.Items(7)
            Assert.Equal({"15", "4", "15.grid.csv"}, {level.Text, level.SubItems(2).Text, level.SubItems(3).Text})

            Dim said As New List(Of String)
            Dim answer As Timer = AnswerMessages(said)
            level.Checked = True
            grids.CheckBox4.Checked = True
            grids.Button1.PerformClick()
            Pump(Function() said.Contains("Build process complete"))
            answer.Stop()
            ' Tiles x 8692-8693, y 12638-12639 at level 15, column by column, with each tile's west edge
            Dim grid() As String = IO.File.ReadAllLines(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex Go/Cache/" & grids.cboFolders.Text & "/15.grid.csv")
            Assert.Equal({"zoom,tilex,tiley,minx", "15,8692,12638,-84.5068359375", "15,8692,12639,-84.5068359375", "15,8693,12638,-84.495849609375", "15,8693,12639,-84.495849609375"},
                         grid.Select(Function(l) String.Join(",", l.Split(","c).Take(4))))
        End Using
    End Sub

    ''' <summary>Runs an action that starts the 3D tools' listing worker and waits until it is done.</summary>
    Private Shared Sub ToolsRun(tools As frm3dTools, start As Action)
        start()
        Pump(Function() tools.butRefreshFolders.Enabled)
        Application.DoEvents()
    End Sub

End Class
