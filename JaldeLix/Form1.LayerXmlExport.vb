' Exports the rows of a spatial database table into a GeoSearch layer XML file and runs the
' ogr2ogr converter between SQLite, GeoPackage, shapefile and GeoJSON files. The publish button
' calls ExportGIS1LayerXML once for each checked list item. Each call writes one feature row per
' record to the gslayer table and then adds a single settings row. Each call also writes a CSV,
' which ProcessCSVtoGPKG converts after the loop. The converter routines share one pattern: they
' fill an argument string with <IN> and <OUT> placeholders, start ogr2ogr in a hidden window and
' wait for it to exit. Most write to a temporary "features" name first and then copy the result to
' a file named after the table. Except for ProcessSQLITEtoGPKG, they find the converter in the
' folder typed into txtOSGeo4W64.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml
Imports Newtonsoft.Json
Imports DeedRunner10

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Status label that the publish button hides when an export run starts.
    ''' </summary>
    Friend WithEvents labelGIS1Running As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Progress bar for the publish run, set to the percentage of checked layers finished so far.
    ''' </summary>
    Friend WithEvents pbar_gis1 As System.Windows.Forms.ToolStripProgressBar

    ''' <summary>
    ''' Exports one layer: argItem.Name is the source table, SubItems(1) the geometry type and
    ''' SubItems(3) to (6) the extents in the order minx, maxx, miny, maxy. When argCSVOut is not
    ''' empty, a CSV of the first dataset table is also written there.
    ''' </summary>
    Private Sub ExportGIS1LayerXML(ByVal argItem As ListViewItem, ByVal argOutPutXML As String, Optional ByVal argCSVOut As String = "")
        'output geosearch layer xml from arcmap gis1 layer
        Dim lflds As List(Of String) = CreateFieldsListGIS1(argItem.Name)
        ' The rest of this method expects the returned dataset to hold tables named "gslayer" and
        ' "settings". The gslayer columns are the ones that take copied source values.
        Dim ds As DataSet = BuildGseXMLDataset2(lflds)
        Dim dt As DataTable = ds.Tables("gslayer")
        Dim sql As String
        ' geo.ToString() returns the shape as well-known text and STEnvelope() returns its
        ' bounding rectangle as polygon text. Records with a null geo are left out, so every
        ' exported row has geometry to parse.
        sql = "select *, geo.ToString() as geo2, geo.STEnvelope().ToString() as genv, Xlong as X1, yLat as Y1 from " + argItem.Name + " where geo is not null"
        ' Writes only to debug output and has no effect on the export.
        Debug.WriteLine(ds.Tables(0).Rows.Count)
        ' The WF export passes False as the first argument here, where this one passes True.
        Dim ds2 As DataSet = GetODBCDataSet(GsGO_CS(True, "60"), sql, argItem.Text)
        ' Every row takes its case from the same list item, so geotype ends as that layer's type.
        ' If no rows come back or the type matches no case, it stays "point" for the settings row.
        Dim geotype As String = "point"
        Dim cTB As New clsToByteArray
        For Each dr2 As DataRow In ds2.Tables(0).Rows
            ' Rows.Add with no values appends an empty row at once, and the fields are filled in
            ' afterwards.
            Dim drs As DataRow = dt.Rows.Add
            Dim envelope As String
            Dim vgeo As String
            ' An existing muid_g is kept. A blank or null one becomes a bare GUID because
            ' DBNull.ToString gives "". A source table without that column gets "gs-" followed by
            ' a new GUID.
            If DataTableColumnExists(ds2.Tables(0), "muid_g") Then
                drs("muid_g") = dr2("muid_g").ToString
                If drs("muid_g") = "" Then drs("muid_g") = Guid.NewGuid.ToString
            Else
                drs("muid_g") = "gs-" & Guid.NewGuid.ToString
            End If
            'copy all source fields to gseXML, check for geomedia specific columns
            For Each dc As DataColumn In dt.Columns
                ' Only gslayer columns that also exist in the source and pass IsMapLayerColumn are
                ' copied. Non-null values go through RemoveStringChar, and nulls stay DBNull.
                If DataTableColumnExists(ds2.Tables(0), dc.Caption) Then 'need to do this to match columns
                    If IsMapLayerColumn(dc.Caption) Then 'defined for datasmart only 
                        If Not IsDBNull(dr2(dc.Caption)) Then
                            drs(dc.Caption) = RemoveStringChar(dr2(dc.Caption))
                        Else
                            drs(dc.Caption) = dr2(dc.Caption)
                        End If
                    End If
                End If
            Next
            drs("flagreview") = 0
            vgeo = dr2("geo2").ToString
            envelope = dr2("genv").ToString

            'insert gs shaded area
            Select Case argItem.SubItems(1).Text.ToLower
                ' A point's extent is the point itself, so min and max are equal. No geometry or
                ' geocnt value is written for points.
                Case "point"
                    geotype = "point"
                    drs("geometrytype") = "point"
                    Dim rp As PNT2D
                    rp = GeoListtoPNT2d(vgeo)
                    drs("x1") = rp.X
                    drs("y1") = rp.Y
                    drs("minx") = rp.X
                    drs("miny") = rp.Y
                    drs("maxx") = rp.X
                    drs("maxy") = rp.Y
                ' Text starting with multilinestring is parsed with GeoListtoPolygon, and other
                ' line text with GeoListtoPolyline. geocnt is the number of parsed points.
                Case "linestring", "multilinestring", "polyline"
                    geotype = "polyline"
                    drs("geometrytype") = "polyline"
                    Dim p As PNT2D()
                    If vgeo.ToLower.StartsWith("multilinestring") Then
                        p = GeoListtoPolygon(vgeo)
                    Else
                        p = GeoListtoPolyline(vgeo)
                    End If
                    drs("geocnt") = p.Length
                    drs("geometry") = cTB.PointstoXML2(p, geotype)
                    ' The label position for a line is the result of GetMidPointofPolyline2.
                    Dim ptctr As PNT2D = GetMidPointofPolyline2(p)
                    drs("x1") = ptctr.X
                    drs("y1") = ptctr.Y
                    ' Points 0 and 2 are read as opposite corners, which depends on the envelope's
                    ' vertex order. For POLYGON ((1 2, 5 2, 5 8, 1 8, 1 2)) this gives minx 1,
                    ' miny 2, maxx 5, maxy 8.
                    p = GeoListtoPolygon(envelope)
                    drs("minx") = p(0).X
                    drs("miny") = p(0).Y
                    drs("maxx") = p(2).X
                    drs("maxy") = p(2).Y
                ' Multipolygon text goes through GeoListtoMultipolygon and single polygons through
                ' GeoListtoPolygon. The center is taken from FindCentroid2.
                Case "polygon", "multipolygon"
                    geotype = "polygon"
                    drs("geometrytype") = "polygon"
                    Dim p As PNT2D()
                    If vgeo.ToLower.StartsWith("multipolygon") Then
                        p = GeoListtoMultipolygon(vgeo)
                    Else
                        p = GeoListtoPolygon(vgeo)
                    End If
                    drs("geocnt") = p.Length
                    drs("geometry") = cTB.PointstoXML2(p, geotype)
                    Dim ptctr As PNT2D = FindCentroid2(p)
                    drs("x1") = ptctr.X
                    drs("y1") = ptctr.Y

                    p = GeoListtoPolygon(envelope)
                    drs("minx") = p(0).X
                    drs("miny") = p(0).Y
                    drs("maxx") = p(2).X
                    drs("maxy") = p(2).Y
            End Select
        Next
        'insert settings row
        Dim dr4 As DataRow
        ' One settings row per file holds the layer's display defaults: geographic projection,
        ' zoom levels 2 to 19 and at most 500 features drawn.
        dt = ds.Tables("settings")
        dr4 = dt.Rows.Add
        dr4("projection") = "Geographic"
        dr4("minimumzoom") = 2
        dr4("maximumzoom") = 19
        dr4("sdate") = Date.Now
        dr4("geometrytype") = geotype
        ' The extents come from the list item's text, not from the rows above. Columns 3 and 4
        ' hold minx and maxx, and columns 5 and 6 hold miny and maxy, so the indexes here are not
        ' in order.
        dr4("minx") = argItem.SubItems(3).Text
        dr4("miny") = argItem.SubItems(5).Text
        dr4("maxx") = argItem.SubItems(4).Text
        dr4("maxy") = argItem.SubItems(6).Text
        dr4("MaxDrawFeatures") = 500
        ' Uses the first gslayer column; a caption "name" gives "Search by NAME".
        dr4("SearchPrompt") = "Search by " + ds.Tables("gslayer").Columns(0).Caption.ToUpper
        dr4("Description") = "GeoSearch Layer"
        dr4("connectionstring") = "'"
        dr4("table") = ""
        dr4("xsourcefield") = ""
        dr4("ysourcefield") = ""
        dr4("allowodbcedit") = 0
        dr4("allowxmledit") = 0
        'add backdrop box geometry
        Dim p2(3) As PNT2D
        ' The backdrop is built from the settings row's extents read back out. Its corners run
        ' (minx,miny), (minx,maxy), (maxx,maxy), (maxx,miny) as four points, with the first not
        ' repeated.
        p2(0).X = dr4("minx") : p2(0).Y = dr4("miny")
        p2(1).X = dr4("minx") : p2(1).Y = dr4("maxy")
        p2(2).X = dr4("maxx") : p2(2).Y = dr4("maxy")
        p2(3).X = dr4("maxx") : p2(3).Y = dr4("miny")
        dr4("geometry") = cTB.PointstoXML2(p2, "polygon")
        dr4.AcceptChanges()
        Dim file As String = argOutPutXML
        ' The check ignores case, so "C:\out\roads" becomes "C:\out\roads.shp.gse.xml", while a
        ' name already ending in ".SHP.GSE.XML" is kept.
        If Not file.ToLower.EndsWith(".shp.gse.xml") Then file = file & ".shp.gse.xml"
        ' WriteSchema puts the XSD inside the file, so the column types come back when the file is
        ' read again.
        ds.WriteXml(file, XmlWriteMode.WriteSchema)
        Dim fn As String, dir As String
        ' fn, filled from the final path, names the CSV here. The WF export uses argItem.Name
        ' instead.
        GetFileName(file, fn, dir)
        If argCSVOut <> "" Then
            ExportXMLtoCSV(argCSVOut, fn, ds.Tables(0), True, True)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the GIS1 export with a few differences. The field list comes from
    ''' CreateFieldsListWF and False is passed for the connection. muid_g is copied without a
    ''' fallback. Values are turned into text before copying. Layers typed "polyline" fall outside
    ''' every case, and the CSV is named by argItem.Name.
    ''' </summary>
    Private Sub ExportWFLayerXML(ByVal argItem As ListViewItem, ByVal argOutPutXML As String, Optional ByVal argCSVOut As String = "")
        'output geosearch layer xml from arcmap gis1 layer
        Dim lflds As List(Of String) = CreateFieldsListWF(argItem.Name)
        Dim ds As DataSet = BuildGseXMLDataset2(lflds)
        Dim dt As DataTable = ds.Tables("gslayer")
        Dim sql As String
        sql = "select *, geo.ToString() as geo2, geo.STEnvelope().ToString() as genv, Xlong as X1, yLat as Y1 from " + argItem.Name + " where geo is not null"
        Debug.WriteLine(ds.Tables(0).Rows.Count)
        Dim ds2 As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), sql, argItem.Text)
        Dim geotype As String = "point"
        Dim cTB As New clsToByteArray
        For Each dr2 As DataRow In ds2.Tables(0).Rows
            Dim drs As DataRow = dt.Rows.Add
            Dim envelope As String
            Dim vgeo As String
            ' The source must have a muid_g column. A null value is copied as DBNull and no GUID
            ' is made.
            drs("muid_g") = dr2("muid_g")
            'copy all source fields to gseXML, check for geomedia specific columns
            For Each dc As DataColumn In dt.Columns
                If DataTableColumnExists(ds2.Tables(0), dc.Caption) Then 'need to do this to match columns
                    If IsMapLayerColumn(dc.Caption) Then 'defined for datasmart only 
                        Try
                            ' ToString turns DBNull into "" before RemoveStringChar. A value the
                            ' column can't take leaves that field unset, and the loop goes on.
                            drs(dc.Caption) = RemoveStringChar(dr2(dc.Caption).ToString)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
            drs("flagreview") = 0
            vgeo = dr2("geo2").ToString
            envelope = dr2("genv").ToString

            'insert gs shaded area
            Select Case argItem.SubItems(1).Text.ToLower
                Case "point"
                    geotype = "point"
                    drs("geometrytype") = "point"
                    Dim rp As PNT2D
                    rp = GeoListtoPNT2d(vgeo)
                    drs("x1") = rp.X
                    drs("y1") = rp.Y
                    drs("minx") = rp.X
                    drs("miny") = rp.Y
                    drs("maxx") = rp.X
                    drs("maxy") = rp.Y
                ' Unlike the GIS1 export, a layer typed "polyline" matches no case here and gets
                ' no geometry.
                Case "linestring", "multilinestring"
                    geotype = "polyline"
                    drs("geometrytype") = "polyline"
                    Dim p As PNT2D()
                    If vgeo.ToLower.StartsWith("multilinestring") Then
                        p = GeoListtoPolygon(vgeo)
                    Else
                        p = GeoListtoPolyline(vgeo)
                    End If
                    drs("geocnt") = p.Length
                    drs("geometry") = cTB.PointstoXML2(p, geotype)
                    Dim ptctr As PNT2D = GetMidPointofPolyline2(p)
                    drs("x1") = ptctr.X
                    drs("y1") = ptctr.Y
                    p = GeoListtoPolygon(envelope)
                    drs("minx") = p(0).X
                    drs("miny") = p(0).Y
                    drs("maxx") = p(2).X
                    drs("maxy") = p(2).Y
                ' Layers typed "polygon" or "multipolygon" are handled here.
                Case "polygon", "multipolygon"
                    geotype = "polygon"
                    drs("geometrytype") = "polygon"
                    Dim p As PNT2D()
                    If vgeo.ToLower.StartsWith("multipolygon") Then
                        p = GeoListtoMultipolygon(vgeo)
                    Else
                        p = GeoListtoPolygon(vgeo)
                    End If
                    drs("geocnt") = p.Length
                    drs("geometry") = cTB.PointstoXML2(p, geotype)
                    Dim ptctr As PNT2D = FindCentroid2(p)
                    drs("x1") = ptctr.X
                    drs("y1") = ptctr.Y

                    p = GeoListtoPolygon(envelope)
                    drs("minx") = p(0).X
                    drs("miny") = p(0).Y
                    drs("maxx") = p(2).X
                    drs("maxy") = p(2).Y
            End Select
        Next
        'insert settings row
        Dim dr4 As DataRow
        dt = ds.Tables("settings")
        dr4 = dt.Rows.Add
        dr4("projection") = "Geographic"
        dr4("minimumzoom") = 2
        dr4("maximumzoom") = 19
        dr4("sdate") = Date.Now
        dr4("geometrytype") = geotype
        dr4("minx") = argItem.SubItems(3).Text
        dr4("miny") = argItem.SubItems(5).Text
        dr4("maxx") = argItem.SubItems(4).Text
        dr4("maxy") = argItem.SubItems(6).Text
        dr4("MaxDrawFeatures") = 500
        dr4("SearchPrompt") = "Search by " + ds.Tables("gslayer").Columns(0).Caption.ToUpper
        dr4("Description") = "GeoSearch Layer"
        dr4("connectionstring") = "'"
        dr4("table") = ""
        dr4("xsourcefield") = ""
        dr4("ysourcefield") = ""
        dr4("allowodbcedit") = 0
        dr4("allowxmledit") = 0
        'add backdrop box geometry
        Dim p2(3) As PNT2D
        ' Same backdrop rectangle as in the GIS1 export, built from the list item extents stored
        ' just above.
        p2(0).X = dr4("minx") : p2(0).Y = dr4("miny")
        p2(1).X = dr4("minx") : p2(1).Y = dr4("maxy")
        p2(2).X = dr4("maxx") : p2(2).Y = dr4("maxy")
        p2(3).X = dr4("maxx") : p2(3).Y = dr4("miny")
        dr4("geometry") = cTB.PointstoXML2(p2, "polygon")
        dr4.AcceptChanges()
        Dim file As String = argOutPutXML
        If Not file.ToLower.EndsWith(".shp.gse.xml") Then file = file & ".shp.gse.xml"
        ds.WriteXml(file, XmlWriteMode.WriteSchema)
        If argCSVOut <> "" Then
            ExportXMLtoCSV(argCSVOut, argItem.Name, ds.Tables(0), True, True)
        End If
    End Sub

    Private Sub butExportPublishedXML_Click(sender As Object, e As EventArgs) Handles butExportPublishedXML.Click
        ' Any checked gcvw source stops the whole run before anything is written.
        If HasGCVWChecked(ListView3) Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        labelGIS1Running.Visible = False
        Dim l_success As Boolean = False
        If ListView3.CheckedItems.Count = 0 Then Exit Sub
        Dim sqlt As New clsSQLTools
        pbar_gis1.Visible = True
        Dim n As Integer = 0
        Dim dir As String = ""
        ' The output goes under the user's Documents folder.
        dir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\GeoSearchLayer\FromArcMap"
        ' The GPKG subfolder is created and then emptied, so ProcessCSVtoGPKG converts only the
        ' CSVs from this run.
        CreateFolder(dir & "\GPKG")
        ClearFolder(dir & "\GPKG")
        Dim outfolder As String = dir & "\GPKG"
        If pbar_gis1.Visible Then
            Me.Cursor = Cursors.WaitCursor
            For Each item As ListViewItem In ListView3.CheckedItems
                ' Each layer writes its XML here and its CSV into the GPKG folder.
                ExportGIS1LayerXML(item, dir & "\" + item.Text + ".shp.gse.xml", outfolder)
                n += 1
                ' Floating division rounded on assignment: 1 of 3 gives 33.3, stored as 33, and 2
                ' of 3 gives 66.7, stored as 67. The last item always gives 100.
                pbar_gis1.Value = (100 * n) / ListView3.CheckedItems.Count
                ' Lets the form repaint the progress bar between layers, since the export runs on
                ' the UI thread.
                Application.DoEvents()
            Next
            ' Runs once after every layer's CSV exists, with "gis1-" passed as the prefix
            ' argument.
            ProcessCSVtoGPKG(outfolder, "gis1-")
            l_success = True
            Me.Cursor = Cursors.Default
            If l_success Then
                ShowExportComplete(dir, "")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Converts argFile to a shapefile at argOutFile. The source is read as longitude/latitude on
    ''' GRS80, and the output is labelled with argPROJ4. -a_srs only assigns that system; it does
    ''' not reproject. A missing converter shows a message and nothing runs.
    ''' </summary>
    Private Sub ProcessSQLITEtoSHP(argFile As String, argOutFile As String, argPROJ4 As String)
        'ogr2ogr -overwrite -f "ESRI Shapefile" -F "ESRI Shapefile" -s_srs "+proj=longlat +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +no_defs" -a_srs "+proj=utm +zone=5 +ellps=intl +towgs84=-289,688,-91,0,0,0,0 +no_defs" "<OUT>" "<IN>"
        Dim pname As String = txtOSGeo4W64.Text + "\ogr2ogr.exe"
        If Not File.Exists(pname) Then
            Dim f2 As New frmMessage
            f2.label1.Text = "Can't find program. " + pname
            f2.ShowDialog()
            Exit Sub
        End If
        Dim proc As String
        ' ogr2ogr takes the destination before the source. Each path is quoted so that spaces
        ' survive.
        proc = "-f ""ESRI Shapefile"" -s_srs ""+proj=longlat +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +no_defs"" -a_srs """ + argPROJ4 + """ """ + argOutFile + """ """ + argFile + """"
        Dim fa() As String = {argFile}
        ' The array holds only argFile, so this runs once.
        For Each file1 As String In fa
            Dim f1 As String, f2 As String
            GetFileName(file1, f1, f2)
            Try
                Dim command As New Process
                command.StartInfo.FileName = pname
                command.StartInfo.Arguments = proc
                command.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                command.Start()
                ' WaitForExit blocks until the conversion ends, so the output exists when this
                ' returns. Only a failure to start is caught, and it is ignored.
                command.WaitForExit()
                command.Dispose()
                command = Nothing
            Catch ex As Exception

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Converts a GeoPackage into shapefiles in argOutFolder, skipping features that fail and
    ''' overwriting earlier output. Files that come out named features.* are then renamed after the
    ''' package.
    ''' </summary>
    Friend Sub ProcessGPKGtoSHP(argGPKGFile As String, argOutFolder As String)
        Dim pname As String = txtOSGeo4W64.Text + "\ogr2ogr.exe"
        If Not File.Exists(pname) Then
            Dim f2 As New frmMessage
            f2.label1.Text = "Can't find program. " + pname
            f2.ShowDialog()
            Exit Sub
        End If
        Dim proc As String
        proc = "-skipfailures -overwrite -f ""ESRI Shapefile"" ""<OUT>"" ""<IN>"""
        Dim file1 As String, file2 As String
        GetFileName(argGPKGFile, file1, file2)
        ' The base name is lower-cased with ".gpkg" removed, so "C:\out\Roads.gpkg" gives "roads".
        file1 = file1.ToLower.Replace(".gpkg", "")
        Dim fn As String = argGPKGFile
        Dim o As String = argOutFolder
        Dim p As String = proc
        p = p.Replace("<IN>", fn)
        p = p.Replace("<OUT>", o)
        Try
            Dim command As New Process
            command.StartInfo.FileName = pname
            command.StartInfo.Arguments = p
            command.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            command.Start()
            command.WaitForExit()
            command.Dispose()
            command = Nothing
        Catch ex As Exception

        End Try
        'After conversion shp-files named features.shp need to be renamed to argGPKGFile
        Dim fa() As String = System.IO.Directory.GetFiles(argOutFolder)
        ' Each features.* file is copied to its new name with overwrite and the original deleted.
        ' "C:\out\features.dbf" becomes "C:\out\roads.dbf", and the same happens for .shp, .shx
        ' and .prj.
        For Each f As String In fa
            If f.ToLower.Contains("\features.") Then
                File.Copy(f, Replace(f, "features", file1), True)
                DeleteFile2(f)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes argSQLITE as GeoJSON into argFolder. The output is named after the input's file name
    ''' up to its first dot, so "roads.v2.gpkg" gives "roads.geojson".
    ''' </summary>
    Private Sub ProcessGPKGtoGeoJSON(argFolder As String, argSQLITE As String)
        Dim pname As String = txtOSGeo4W64.Text + "\ogr2ogr.exe"
        'ogr2ogr -f GeoJSON out.json in.shp
        'ogr2ogr -skipfailures -overwrite -f GeoJSON <out.json> <in.gpkg>
        Dim proc As String = "-f GeoJSON ""<OUT>"" ""<IN>"""
        For Each file1 As String In {argSQLITE}
            Dim f1 As String, f2 As String
            GetFileName(file1, f1, f2)
            Dim s As String() = f1.Split(".")
            Dim tblname As String = s(0)
            'remove existing features.gpkg file            
            DeleteFile2(argFolder & "\" & "features.gpkg")
            Try
                File.Copy(file1, argFolder & "\" & "features.gpkg")
            Catch ex As Exception

            End Try
            Dim fn As String = argFolder & "\" & "features.gpkg"
            ' fn is reset to the caller's path, so ogr2ogr reads the input file itself. The
            ' features.gpkg copy only sits in the folder until the cleanup at the end.
            fn = file1 'original name
            Dim sqlname As String = argFolder + "\features.geojson"
            ' Clearing features.geojson first means a file found after the run came from this
            ' conversion.
            DeleteFile2(sqlname) 'delete file if it exists                                        
            Dim p As String = proc
            p = p.Replace("<IN>", fn)
            p = p.Replace("<OUT>", sqlname)
            Try
                Dim command As New Process
                command.StartInfo.FileName = pname
                command.StartInfo.Arguments = p
                command.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                command.Start()
                command.WaitForExit()
                command.Dispose()
                command = Nothing
            Catch ex As Exception

            End Try
            ' The table-named copy is made only when ogr2ogr produced output, so a failed
            ' conversion leaves any earlier table-named file in place.
            If File.Exists(sqlname) Then
                Try
                    File.Copy(sqlname, argFolder + "\" + tblname + ".geojson", True)
                    DeleteFile2(sqlname)
                Catch ex As Exception
                End Try
            End If

        Next
        DeleteFile2(argFolder & "\" & "features.gpkg")
    End Sub

    ''' <summary>
    ''' Like the GeoPackage version, but ogr2ogr writes straight to the table-named .geojson with no
    ''' temporary name or copy.
    ''' </summary>
    Private Sub ProcessSQLITEtoGeoJSON(argFolder As String, argSQLITE As String)
        Dim pname As String = txtOSGeo4W64.Text + "\ogr2ogr.exe"
        'ogr2ogr -f GeoJSON out.json in.shp
        Dim proc As String = "-f GeoJSON ""<OUT>"" ""<IN>"""
        For Each file1 As String In {argSQLITE}
            Dim f1 As String, f2 As String
            GetFileName(file1, f1, f2)
            Dim s As String() = f1.Split(".")
            Dim tblname As String = s(0)
            Dim fn As String = file1 'original name
            Dim sqlname As String = argFolder + "\" + tblname + ".geojson"
            DeleteFile2(sqlname) 'delete file if it exists                                        
            Dim p As String = proc
            p = p.Replace("<IN>", fn)
            p = p.Replace("<OUT>", sqlname)
            Try
                Dim command As New Process
                command.StartInfo.FileName = pname
                command.StartInfo.Arguments = p
                command.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                command.Start()
                command.WaitForExit()
                command.Dispose()
                command = Nothing
            Catch ex As Exception

            End Try

        Next
    End Sub
    Private Sub ProcessSQLITEtoGPKG(argFolder As String, argSQLITE As String)
        ' This uses a fixed converter path rather than the txtOSGeo4W64 folder, and nothing checks
        ' it first. If it is missing, Start throws and the catch below reports it.
        Dim pname As String = "c:\gsgo3d\osgeo4w64\bin\ogr2ogr.exe"
        ' The GPKG driver writes to features.gpkg first, which is renamed after the table below.
        Dim proc As String = "-f GPKG ""<OUT>"" ""<IN>"""
        For Each file1 As String In {argSQLITE}
            Dim f1 As String, f2 As String
            GetFileName(file1, f1, f2)
            Dim s As String() = f1.Split(".")
            Dim tblname As String = s(0)
            'remove existing features.sqlite file
            DeleteFile2(argFolder & "\" & "features.sqlite")
            Try
                File.Copy(file1, argFolder & "\" & "features.sqlite")
            Catch ex As Exception

            End Try
            Dim fn As String = argFolder & "\" & "features.sqlite"
            ' As in the GeoJSON routine, ogr2ogr reads the caller's file, and the features.sqlite
            ' copy is only cleaned up.
            fn = file1 'original name
            Dim sqlname As String = argFolder + "\" + "features.gpkg"
            DeleteFile2(sqlname) 'delete file if it exists                                        
            Dim p As String = proc
            p = p.Replace("<IN>", fn)
            p = p.Replace("<OUT>", sqlname)
            Try
                Dim command As New Process
                command.StartInfo.FileName = pname
                command.StartInfo.Arguments = p
                command.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                command.Start()
                command.WaitForExit()
                command.Dispose()
                command = Nothing
            Catch ex As Exception
                ' Unlike the other converters, this one shows a failure to start ogr2ogr to the
                ' user.
                ShowFormMessage(ex.Message)
            End Try
            ' Only the features.sqlite copy is removed here. The caller's input file is kept.
            DeleteFile2(argFolder & "\" & "features.sqlite")
            If File.Exists(sqlname) Then
                Try
                    ' With overwrite on, "roads.sqlite" in argFolder ends as "roads.gpkg",
                    ' replacing any earlier one.
                    File.Copy(sqlname, argFolder + "\" + tblname + ".gpkg", True)
                    DeleteFile2(sqlname)
                Catch ex As Exception
                End Try
            End If
        Next
        DeleteFile2(argFolder & "\" & "features.sqlite")
    End Sub

End Class
