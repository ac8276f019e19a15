Imports System.Data.Odbc
Imports System.Data.SQLite
Imports System.Reflection
Imports Xunit

''' <summary>
''' Issue 6: one job through each stand-in for an outside library, run through the program's own
''' code that calls it (Form1 and the forms it hosts), checked against values worked out elsewhere
''' (PROJ's cs2cs and vgridshift on the same EGM96 grid).
''' </summary>
Public Class OutsideLibraryJobsTests

    <Fact>
    Public Sub KentuckyStatePlaneNorthingEastingBothWays()
        Dim folder As String = NewFolder()
        Dim layer As String = IO.Path.Combine(folder, "hydrants.sqlite")
        Sql(layer, "create table hydrants (ogc_fid integer primary key, wkt_geometry text, _northing text, _easting text)",
            "insert into hydrants (wkt_geometry) values ('POINT (-84.5 38.2)')")
        Using f As JaldeLix.Form1 = StartForm1()
            ' The Geoid tab's layer list: "source|table|type|count|file".
            f.cboGeoidManageLayer.Items.Add("SQLite|hydrants|point|1|" & layer)
            f.cboGeoidManageLayer.SelectedIndex = 0
            f.cboNEZone.SelectedIndex = 0  ' KY Single Zone (EPSG 3089, US survey feet)
            Click(f, "butUpdateNE_Click")
        End Using
        Dim row As DataRow = JaldeLix.GetSQLite(layer, "select * from hydrants", "hydrants").Tables(0).Rows(0)
        Assert.Equal(5280434.95, CDbl(row("_easting")), 2)
        Assert.Equal(3962924.787, CDbl(row("_northing")), 2)
        ' Back to NAD83 longitude/latitude, as the terrain profile does.
        Dim back = JaldeLix.KYSingleZonePointstoNAD83({New JaldeLix.PNT2D With {.X = 5280434.95, .Y = 3962924.787}})(0)
        Assert.Equal(-84.5, back.X, 7)
        Assert.Equal(38.2, back.Y, 7)
    End Sub

    <Fact>
    Public Sub UtmConversionInTheFirstPointsZoneAndBack()
        Dim feet As List(Of JaldeLix.PNT2D)
        Using map As New JaldeLix.frmZMap
            ' -84.5 is in zone 16; -84 starts zone 17 but is kept in the first point's zone.
            feet = map.ConvertPointLLtoPNTUTM(New List(Of GMap.NET.PointLatLng) From {New GMap.NET.PointLatLng(38, -84.5), New GMap.NET.PointLatLng(38, -84)})
        End Using
        Assert.Equal(719510.3357 * 39.37 / 12, feet(0).X, 2)
        Assert.Equal(4208764.4636 * 39.37 / 12, feet(0).Y, 2)
        Assert.Equal(763421.376 * 39.37 / 12, feet(1).X, 2)
        Assert.Equal(4210063.034 * 39.37 / 12, feet(1).Y, 2)
        Dim back = JaldeLix.UTMPointstoNAD83(feet.ToArray(), 16)
        Assert.Equal(-84, back(1).X, 7)
        Assert.Equal(38, back(1).Y, 7)
    End Sub

    <Fact>
    Public Sub GeoidHeightAt38North84West()
        Using f As JaldeLix.Form1 = StartForm1()
            f.txtGeoidLat.Text = "38"
            f.txtGeoidLng.Text = "-84"
            Click(f, "butGeoidCalc_Click")
            ' The state elevation services can't be reached here; their lines say so and the rest stands.
            Assert.Contains("-33.92 meters EGM_96", f.txtGeoidResults.Text)
        End Using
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
    Public Sub PrintTemplateRenderedWithTheFeaturesValues()
        JaldeLix.g_RootData = NewFolder()
        IO.Directory.CreateDirectory(IO.Path.Combine(JaldeLix.g_RootData, "_temp"))
        ' The feature's values, as the media tab hands them on.
        Dim feature As New DataSet
        feature.Tables.Add("results").Columns.Add("Field")
        feature.Tables(0).Columns.Add("Value1")
        feature.Tables(0).Rows.Add("hydrant_id", "H-17")
        feature.Tables(0).Rows.Add("owner", "Smith & Sons")
        JaldeLix.g_LinkObject = New JaldeLix.LinkObject With {.DS = feature}
        ' A print template as frmBuildTemplate writes it: Rows, Columns, Fields, Settings.
        Dim template As New DataSet("Grid")
        template.Tables.Add("Rows").Columns.AddRange({New DataColumn("RowID"), New DataColumn("Header")})
        template.Tables.Add("Columns").Columns.AddRange({New DataColumn("ColumnID"), New DataColumn("RowID"), New DataColumn("Width")})
        template.Tables.Add("Fields").Columns.AddRange({New DataColumn("ColumnID"), New DataColumn("Type"), New DataColumn("Label"), New DataColumn("Value"), New DataColumn("Field")})
        template.Tables.Add("Settings").Columns.AddRange({New DataColumn("TemplateName"), New DataColumn("PhotoHeader", GetType(Boolean)), New DataColumn("MapHeader", GetType(Boolean))})
        template.Tables("Rows").Rows.Add("r1", "Hydrant")
        template.Tables("Columns").Rows.Add("1-r1", "r1", "6")
        template.Tables("Fields").Rows.Add("1-r1", "text", "Hydrant ID", "[Value]", "hydrant_id")
        template.Tables("Fields").Rows.Add("1-r1", "text", "Owner", "[Value]", "owner")
        template.Tables("Settings").Rows.Add("Hydrant Inspection", False, False)
        Using preview As New JaldeLix.frmRazorPreview
            preview.RazorPreview(preview.GetPrintValues(template.Copy))
        End Using
        Dim html As String = IO.File.ReadAllText(IO.Path.Combine(JaldeLix.g_RootData, "_temp", "razor.html"))
        Assert.Contains("Hydrant Inspection", html)
        Assert.Contains("<div class=""grid_6""><dl><dt>Hydrant ID</dt><dd>H-17</dd>", html)
        Assert.Contains("<dd>Smith &amp; Sons</dd>", html)
        Assert.DoesNotContain("@", html)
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
            Click(f, "Button1_Click")
            Assert.Contains("Error: Could not connect to server '127.0.0.1'", f.txtToolLog.Text)
            Dim output As String = f.txtToolLog.Text.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.StartsWith("Output: ")).Substring(8)
            Assert.False(IO.File.Exists(output))
        End Using
        Assert.True(watch.Elapsed.TotalSeconds < 10)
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
            Using dialogs As Timer = OnDialogs(Sub(d)
                                                   If TypeOf d Is ZalraDor.frmPickTable Then
                                                       CType(d, ZalraDor.frmPickTable).Button2.PerformClick()
                                                   ElseIf TypeOf d Is GsGoGenericPrint.Form1 Then
                                                       pages = AllControls(d).OfType(Of PictureBox)().Count()
                                                       d.Close()
                                                   End If
                                               End Sub)
                Click(f, "butPrintSelected_Click")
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
                Odbc(JaldeLix.g_GoContainer.ConnectionString, "create table " & table & " (GsID integer primary key, muid_g text, name text, x1 real, y1 real, xlong real, ylat real, geometrytype text, geojson text, geolist text)")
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
            Click(f, "butPublishSyncXML_Click")
            Dim until As Date = Now.AddSeconds(30)
            Do Until f.labelPublishingXML.Text = "Publish Complete..." OrElse Now > until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Dim point As DataRow = JaldeLix.GetODBCDataSet(JaldeLix.g_GoContainer.ConnectionString, "select * from xmllayerHydrants", "t").Tables(0).Rows(0)
        Assert.Equal("{""type"":""Point"",""coordinates"":[-84.5,38.2]}", point("geojson"))
        Dim polygon As DataRow = JaldeLix.GetODBCDataSet(JaldeLix.g_GoContainer.ConnectionString, "select * from xmllayerParcels", "t").Tables(0).Rows(0)
        Assert.StartsWith("{""type"":""Polygon"",""coordinates"":[[[-84,38],[-83.9,38],[-83.9,38.1],[-84,38]]]", CStr(polygon("geojson")))
    End Sub

    <Fact>
    Public Sub DeedShapefileWrittenBigEndianWhereTheFormatSays()
        ' A deed run from its POB at (1000, 2000): north 100 ft, then east 50 ft.
        Dim deed As New DeedRunner10.Deed
        deed.POB.BegPnt = New DeedRunner10.Point2d(1000, 2000)
        deed.DeedCalls.Add(New DeedRunner10.DeedCall With {.Bearing_Str = "N 0-00-00 E", .Dist = 100})
        deed.DeedCalls.Add(New DeedRunner10.DeedCall With {.Bearing_Str = "N 90-00-00 E", .Dist = 50})
        deed.Compute()
        Dim folder As String = NewFolder()
        Dim writer As New DeedRunner10.cShpDeed With {.TargetPath = folder & "/", .TargetName = "calls", .ShapeType = 3, .Deed = deed}
        writer.WriteCallsFromDeedRunner()
        Dim shp() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(folder, "calls.shp"))
        Assert.Equal(9994, BigEndian(shp, 0))               ' file code
        Assert.Equal(shp.Length, 2 * BigEndian(shp, 24))    ' length in 16-bit words: 50 + 2 records of 44
        Assert.Equal(1000, BitConverter.ToInt32(shp, 28))   ' version and shape type stay little-endian
        Assert.Equal(3, BitConverter.ToInt32(shp, 32))
        Assert.Equal(1000, BitConverter.ToDouble(shp, 36))  ' box: Xmin, Ymin, Xmax, Ymax
        Assert.Equal(2100, BitConverter.ToDouble(shp, 60))
        ' Each record: its number and content length (big-endian), then its two points from byte 56.
        For Each record In {Tuple.Create(1, 100, {1000.0, 2000, 1000, 2100}), Tuple.Create(2, 188, {1000.0, 2100, 1050, 2100})}
            Assert.Equal(record.Item1, BigEndian(shp, record.Item2))
            Assert.Equal(40, BigEndian(shp, record.Item2 + 4))
            Assert.Equal(record.Item3, Enumerable.Range(0, 4).Select(Function(k) BitConverter.ToDouble(shp, record.Item2 + 56 + 8 * k)))
        Next
        ' The index: each record's offset and length in words, big-endian.
        Dim shx() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(folder, "calls.shx"))
        Assert.Equal(2 * (50 + 2 * 4), shx.Length)
        Assert.Equal({50, 40, 94, 40}, {BigEndian(shx, 100), BigEndian(shx, 104), BigEndian(shx, 108), BigEndian(shx, 112)})
    End Sub

    ''' <summary>Calls a form's event handler, as a click on its control does.</summary>
    Private Shared Sub Click(f As Form, handler As String)
        f.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ''' <summary>A timer that hands each modal dialog, while it is open, to act.</summary>
    Private Shared Function OnDialogs(act As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each d In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       act(d)
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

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

    Private Shared Function BigEndian(bytes() As Byte, offset As Integer) As Integer
        Return CInt(bytes(offset)) << 24 Or CInt(bytes(offset + 1)) << 16 Or CInt(bytes(offset + 2)) << 8 Or bytes(offset + 3)
    End Function

    Private Shared Sub Sql(file As String, ParamArray statements() As String)
        Using cn As New SQLiteConnection("Data Source=" & file & ";Version=3;")
            cn.Open()
            For Each statement In statements
                Using cmd As New SQLiteCommand(statement, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Sub Odbc(connectionString As String, statement As String)
        Using cn As New OdbcConnection(connectionString)
            cn.Open()
            Using cmd As New OdbcCommand(statement, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Run(program As String, arguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.RedirectStandardOutput = True, .UseShellExecute = False})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

End Class
