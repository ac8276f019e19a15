Imports Xunit

''' <summary>
''' One job through each stand-in for an outside library, run through the program's own
''' code that calls it (Form1 and the forms it hosts), checked against values worked out elsewhere
''' (PROJ's cs2cs and vgridshift on the same EGM96 grid). The print template's (Razor) job is
''' in WorkflowJobsTests, the deed shapefile's (VB6 compatibility) in DeedRunnerTests.
''' </summary>
Public Class OutsideLibraryJobsTests

    <Fact>
    Public Sub KentuckyStatePlaneNorthingEastingBothWays()
        Dim folder As String = NewFolder()
        Dim layer As String = IO.Path.Combine(folder, "hydrants.sqlite")
        Sqlite(layer, "create table hydrants (ogc_fid integer primary key, wkt_geometry text, _northing text, _easting text)")
        Sqlite(layer, "insert into hydrants (wkt_geometry) values ('POINT (-84.5 38.2)')")
        Using f As JaldeLix.Form1 = StartForm1()
            ' The Geoid tab's layer list: "source|table|type|count|file".
            f.cboGeoidManageLayer.Items.Add("SQLite|hydrants|point|1|" & layer)
            f.cboGeoidManageLayer.SelectedIndex = 0
            f.cboNEZone.SelectedIndex = 0  ' KY Single Zone (EPSG 3089, US survey feet)
            CallPrivate(f, "butUpdateNE_Click", f, EventArgs.Empty)
        End Using
        Dim row As DataRow = JaldeLix.GetSQLite(layer, "select * from hydrants", "hydrants").Tables(0).Rows(0)
        Assert.Equal(5280434.95, CDbl(row("_easting")), 2)
        Assert.Equal(3962924.787, CDbl(row("_northing")), 2)
        ' Back to NAD83 longitude/latitude, as the terrain profile does.
        Dim back = JaldeLix.KYSingleZonePointstoNAD83({New JaldeLix.PNT2D With {.X = 5280434.95, .Y = 3962924.787}})(0)
        Assert.Equal(-84.5, back.X, 7)
        Assert.Equal(38.2, back.Y, 7)
    End Sub

    ''' <summary>
    ''' The Geoid tab's Update Geoid Values writes each point's geoid height, from the grid that
    ''' data/geoid/make-geoid.py made from EGM96 into the documents folder, to the layer's _geoid.
    ''' </summary>
    <Fact>
    Public Sub GeoidValuesWrittenToEachPointOfALayer()
        Dim layer As String = IO.Path.Combine(NewFolder(), "hydrants.sqlite")
        Sqlite(layer, "create table hydrants (ogc_fid integer primary key, wkt_geometry text, _geoid text)")
        Sqlite(layer, "insert into hydrants (wkt_geometry) values ('POINT (-84.5 38.2)'), ('POINT (-76.02 37.93)')")
        Using f As JaldeLix.Form1 = StartForm1()
            f.cboGeoidManageLayer.Items.Add("SQLite|hydrants|point|2|" & layer)
            f.cboGeoidManageLayer.SelectedIndex = 0
            CallPrivate(f, "butGeoidUpdate_Click", f, EventArgs.Empty)
        End Using
        Dim rows As DataRowCollection = JaldeLix.GetSQLite(layer, "select * from hydrants order by ogc_fid", "hydrants").Tables(0).Rows
        ' EGM96 there (vgridshift): -34.81 and -37.27
        Assert.InRange(Val(rows(0)("_geoid").ToString()), -34.91, -34.71)
        Assert.InRange(Val(rows(1)("_geoid").ToString()), -37.37, -37.17)
    End Sub

    <Fact>
    Public Sub UtmConversionInTheFirstPointsZoneAndBack()
        Dim feet, south As List(Of JaldeLix.PNT2D)
        Using map As New JaldeLix.frmZMap
            ' -84.5 is in zone 16; -84 starts zone 17 but is kept in the first point's zone.
            feet = map.ConvertPointLLtoPNTUTM(New List(Of GMap.NET.PointLatLng) From {New GMap.NET.PointLatLng(38, -84.5), New GMap.NET.PointLatLng(38, -84)})
            south = map.ConvertPointLLtoPNTUTM(New List(Of GMap.NET.PointLatLng) From {New GMap.NET.PointLatLng(-33.8688, 151.2093)})
        End Using
        ' Sydney, zone 56: south of the equator the northing is negative, as "+proj=utm +zone=56" gives it.
        Assert.Equal(-3749051.6546 * 39.37 / 12, south(0).Y, 2)
        Assert.Equal(-33.8688, JaldeLix.UTMPointstoNAD83(south.ToArray(), 56)(0).Y, 7)
        Assert.Equal(719510.3357 * 39.37 / 12, feet(0).X, 2)
        Assert.Equal(4208764.4636 * 39.37 / 12, feet(0).Y, 2)
        Assert.Equal(763421.376 * 39.37 / 12, feet(1).X, 2)
        Assert.Equal(4210063.034 * 39.37 / 12, feet(1).Y, 2)
        Dim back = JaldeLix.UTMPointstoNAD83(feet.ToArray(), 16)
        Assert.Equal(-84, back(1).X, 7)
        Assert.Equal(38, back(1).Y, 7)
    End Sub

    ''' <summary>
    ''' The geoid calculator: its first line reads the grid data/geoid/make-geoid.py made from EGM96 into the
    ''' documents folder, and agrees with its EGM_96 line (stubs/GeoidHeights).
    ''' </summary>
    <Fact>
    Public Sub GeoidHeightAt37_93North76_02West()
        Using f As JaldeLix.Form1 = StartForm1()
            f.txtGeoidLat.Text = "37.93"
            f.txtGeoidLng.Text = "-76.02"
            CallPrivate(f, "butGeoidCalc_Click", f, EventArgs.Empty)
            ' The state elevation services can't be reached here; their lines say so and the rest stands.
            Dim lines() As String = f.txtGeoidResults.Text.Split({vbNewLine}, StringSplitOptions.None)
            Assert.Equal("-37.27 meters EGM_96", lines(3))
            Assert.InRange(Val(lines(2)), -37.37, -37.17)
        End Using
    End Sub

    ''' <summary>The same point's height from the grid where the decimal separator is a comma.</summary>
    <Fact>
    Public Sub GeoidHeightAt37_93North76_02WestUnderACommaLocale()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim height As Double = New JaldeLix.clsGeoid12().GetGeoidHt(37.93, -76.02)
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal(height, New JaldeLix.clsGeoid12().GetGeoidHt(37.93, -76.02))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub StartUpShowsWhetherTheUserMayRunAsAdministrator()
        Dim groups As String = Run("id", "-Gn")
        Dim expected As Boolean = Environment.UserName = "root" OrElse groups.Split(" "c).Any(Function(g) {"sudo", "wheel", "admin"}.Contains(g.Trim()))
        Using f As JaldeLix.Form1 = StartForm1()
            Assert.Equal(expected, f.chkCanElevate.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoTurnedUprightFromItsExifOrientation()
        Dim photo As String = IO.Path.Combine(NewFolder(), "p1.jpg")
        WriteJpeg(photo, 40, 20, orientation:=6)
        Dim orient As New JaldeLix.clsOrientJPG
        Assert.Equal(6, orient.OrientImage(photo))
        Using upright As Image = Image.FromFile(photo)
            Assert.Equal(New Size(20, 40), upright.Size)
        End Using
        ' The turned photo carries no orientation tag, so it is not turned again.
        Assert.Equal(0, CInt(orient.GetPhotoOrientation(photo)))
    End Sub

    <Fact>
    Public Sub BacpacExportFailsCleanlyWithoutSqlServer()
        SignedIn()
        JaldeLix.g_GoContainer.Description = "Test account"
        ' SqlClient tries again until its timeout: a short one.
        JaldeLix.g_GoContainer.ConnectionString &= "Connect Timeout=1;"
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Using f As New JaldeLix.frmBacPac
            f.RadioButton1.Checked = True  ' the workflow database
            CallPrivate(f, "Button1_Click", f, EventArgs.Empty)
            Assert.Contains("Error: Could not connect to server '127.0.0.1'", f.txtToolLog.Text)
            Dim output As String = f.txtToolLog.Text.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Output: ")).Substring(8)
            Assert.False(IO.File.Exists(output))
        End Using
        Assert.True(watch.Elapsed.TotalSeconds < 10)
    End Sub

    <Fact>
    Public Sub BacpacImportOfABadFileWritesNoSettingForTheDatabase()
        SignedIn()
        Dim file As String = IO.Path.Combine(NewFolder(), "db1.bacpac")
        IO.File.WriteAllText(file, "not a package")
        JaldeLix.g_GsGoErrList.Clear()
        Using f As New JaldeLix.frmBacPac
            f.ComboBox1.Text = file
            f.txtDBName.Text = "db1"
            CallPrivate(f, "Button2_Click", f, EventArgs.Empty)
            Assert.Contains("Error: ", f.txtToolLog.Text)
        End Using
        ' The stand-in refuses the settings table's three-part name, so a settings update that runs
        ' leaves its error in the list.
        Assert.DoesNotContain(JaldeLix.g_GsGoErrList, Function(e) e.errFunction = "UpdateWFTable_2")
    End Sub

    <Fact>
    Public Sub GenericReportShowsTheSelectedFeature()
        Dim pages As Integer = -1
        Using f As JaldeLix.Form1 = StartForm1()
            JaldeLix.g_RootData = NewFolder()
            JaldeLix.g_RootMediaMapFolder = NewFolder()
            IO.Directory.CreateDirectory(IO.Path.Combine(JaldeLix.g_RootMediaMapFolder, "m-1"))
            WriteJpeg(IO.Path.Combine(JaldeLix.g_RootMediaMapFolder, "m-1", "a.jpg"), 30, 20, orientation:=1)
            f.DataGridView1.DataSource = Nothing
            f.DataGridView1.Columns.Clear()
            f.DataGridView1.Columns.Add("muid_g", "muid_g")
            f.DataGridView1.Columns.Add("name", "name")
            f.DataGridView1.Rows.Add("m-1", "Hydrant 17")
            f.DataGridView1.Rows(0).Selected = True
            f.TreeView2.SelectedNode = f.TreeView2.Nodes.Add("hydrants")
            JaldeLix.g_RootWebIDPath = NewFolder()  ' set when a project is picked
            ' The pick list: "Generic Report" and OK; then the report, whose pages are counted before it is closed.
            Using dialogs As Timer = Answering(Sub(d)
                                                   If TypeOf d Is ZalraDor.frmPickTable Then
                                                       CType(d, ZalraDor.frmPickTable).Button2.PerformClick()
                                                   ElseIf TypeOf d Is GsGoGenericPrint.Form1 Then
                                                       pages = AllControls(d).OfType(Of PictureBox)().Count()
                                                       d.Close()
                                                   End If
                                               End Sub)
                CallPrivate(f, "butPrintSelected_Click", f, EventArgs.Empty)
            End Using
        End Using
        Dim printFolder As String = IO.Path.Combine(JaldeLix.g_RootData, "_Temp", "Printing")
        Assert.True(IO.File.Exists(IO.Path.Combine(printFolder, "1_img1.jpg")))
        Assert.Equal(1, pages)
    End Sub

    <Fact>
    Public Sub GeoJsonWrittenToTheGeojsonColumnOnPublish()
        Dim folder As String = NewFolder()
        Dim gis1 As String = IO.Path.Combine(folder, "gis1")
        Using f As JaldeLix.Form1 = StartForm1()
            ' The gis1 database of the stand-in. The layer list can't be read there (INFORMATION_SCHEMA), so the
            ' publish provisions the database through SqlClient first: a server name that Mono refuses at once
            ' (named pipes) keeps that from waiting for SqlClient's timeout.
            JaldeLix.g_GoContainer.ConnectionString = "Driver={SQL Server};Server=np:127.0.0.1;Database=" & gis1 & ";Uid=gsgo;Pwd=gsgo;"
            For Each table In {"xmllayerHydrants", "xmllayerParcels"}
                Query(JaldeLix.g_GoContainer.ConnectionString, "create table " & table & " (GsID integer primary key, muid_g text, name text, x1 real, y1 real, xlong real, ylat real, geometrytype text, geojson text, geolist text)")
            Next
            ' Two layers exported as GeoSearch XML: a point layer (x1, y1) and a polygon layer (geometry XML).
            Dim ring() As JaldeLix.PNT2D = {New JaldeLix.PNT2D With {.X = -84, .Y = 38}, New JaldeLix.PNT2D With {.X = -83.9, .Y = 38}, New JaldeLix.PNT2D With {.X = -83.9, .Y = 38.1}}
            Dim layers = {Tuple.Create("Hydrants", "point", WriteLayer(folder, "Hydrants", Nothing)),
                          Tuple.Create("Parcels", "polygon", WriteLayer(folder, "Parcels", New JaldeLix.clsToByteArray().PointstoXML2(ring, "polygon")))}
            For Each layer In layers
                Dim item As ListViewItem = f.ListView4.Items.Add(layer.Item3, layer.Item1, 0)
                item.SubItems.Add(layer.Item2)
                item.Checked = True
            Next
            CallPrivate(f, "butPublishSyncXML_Click", f, EventArgs.Empty)
            Pump(Function() f.labelPublishingXML.Text = "Publish Complete...")
        End Using
        Dim point As DataRow = JaldeLix.GetODBCDataSet(JaldeLix.g_GoContainer.ConnectionString, "select * from xmllayerHydrants", "t").Tables(0).Rows(0)
        Assert.Equal("{""type"":""Point"",""coordinates"":[-84.5,38.2]}", point("geojson"))
        Dim polygon As DataRow = JaldeLix.GetODBCDataSet(JaldeLix.g_GoContainer.ConnectionString, "select * from xmllayerParcels", "t").Tables(0).Rows(0)
        Assert.StartsWith("{""type"":""Polygon"",""coordinates"":[[[-84,38],[-83.9,38],[-83.9,38.1],[-84,38]]]", CStr(polygon("geojson")))
    End Sub

    ''' <summary>A JPEG of width x height whose EXIF orientation tag (0x0112) holds orientation.</summary>
    Private Shared Sub WriteJpeg(path As String, width As Integer, height As Integer, orientation As Byte)
        Dim jpeg() As Byte
        Using picture As New Bitmap(width, height), stream As New IO.MemoryStream
            picture.Save(stream, Imaging.ImageFormat.Jpeg)
            jpeg = stream.ToArray()
        End Using
        ' APP1 "Exif": a little-endian TIFF header and one directory entry, tag 0x0112 of type SHORT.
        Dim exif() As Byte = {&H45, &H78, &H69, &H66, 0, 0, &H49, &H49, &H2A, 0, 8, 0, 0, 0, 1, 0, &H12, 1, 3, 0, 1, 0, 0, 0, orientation, 0, 0, 0, 0, 0, 0, 0}
        Dim app1() As Byte = {&HFF, &HE1, 0, CByte(exif.Length + 2)}
        IO.File.WriteAllBytes(path, jpeg.Take(2).Concat(app1).Concat(exif).Concat(jpeg.Skip(2)).ToArray())
    End Sub

    ''' <summary>A GeoSearch XML layer file with its schema: a point at (-84.5, 38.2), or the given geometry.</summary>
    Private Shared Function WriteLayer(folder As String, name As String, geometry As String) As String
        Dim layer As New DataSet("GsLayer")
        Dim table As DataTable = layer.Tables.Add(name)
        table.Columns.Add("muid_g")
        table.Columns.Add("name")
        If geometry Is Nothing Then
            table.Columns.Add("x1", GetType(Double))
            table.Columns.Add("y1", GetType(Double))
            table.Rows.Add("m-" & name, name & " 1", -84.5, 38.2)
        Else
            table.Columns.Add("geometry")
            table.Rows.Add("m-" & name, name & " 1", geometry)
        End If
        Dim path As String = IO.Path.Combine(folder, name & ".shp.gse.xml")
        layer.WriteXml(path, XmlWriteMode.WriteSchema)
        Return path
    End Function

End Class
