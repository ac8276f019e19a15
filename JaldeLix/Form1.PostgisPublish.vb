' Copies PostGIS layers into new tables through ODBC and registers each one as a web layer. A
' BackgroundWorker handler goes through m_publishItems in order: it drops and recreates a target
' table and reads the source rows with their geometry as WKT text. It rewrites each row's
' geometry, computes a center point and a JSON shape, then bulk-inserts the rows and builds a
' spatial column from the text. The completion handler runs after the loop and re-enables the
' publish buttons. A menu handler separately fills a project dialog with list and table names.
Imports System.Data.SqlClient
Imports MapSync
Imports Newtonsoft.Json
Imports System.ComponentModel

Imports System.Text


Imports Newtonsoft.Json.Linq

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Publishing"

    ''' <summary>
    ''' Runs on the background worker. Each item in m_publishItems is one layer: drop the target table,
    ''' read the source rows, copy them into a new table, build the geo column, index it, clear the
    ''' cache and register the layer.
    ''' </summary>
    Private Sub m_publishWorkerPOSTGIS_DoWork(sender As Object, e As DoWorkEventArgs) Handles m_publishWorkerPOSTGIS.DoWork

        Dim sqlTools As New clsSQLTools
        Dim keyField As String
        Dim tableName As String
        ' Declared once for all items and passed to CreateTableGIS1 before the field list is
        ' built. Names in it are matched in lowercase with a trailing comma, so it is read as a
        ' comma-terminated list such as "name,owner,".
        Dim listFilterColumns As String = ""


        Dim oSettings As clsSQLiteLySettings

        For Each listItem1 As ListViewItem In m_publishItems

            ' The Tag is colon-separated and its fourth field (index 3) names the key column. A
            ' tag with fewer than four fields throws here, outside any Try, which ends the whole
            ' loop.
            Dim strTag As String = listItem1.Tag
            Dim tagArray() As String = strTag.Split(":")
            keyField = tagArray(3)

            ' The target name is the item name with a "postgis" prefix and spaces turned to
            ' underscores. For example, "Water Mains" becomes "postgisWater_Mains".
            tableName = "postgis" & listItem1.Name
            tableName = tableName.Replace(" ", "_")

            ' Drop errors are ignored, so a table that does not exist yet does not stop the item.
            Try
                sqlTools.DropTable(GsGO_CS(True, "60"), tableName)
            Catch ex As Exception

            End Try

            ' Aliases the key column as GsID and returns the geometry reprojected to SRID 4269 as
            ' WKT in "geolist". The source name is double-quoted so mixed case and spaces survive.
            Dim strSQL = "select " & keyField & " as GsID, *, ST_AsText(ST_Transform(geom,4269)) as geolist from """ & listItem1.Name & """"

            Dim result As System.Data.DataSet = GetODBCDataSet(g_PostGIS, strSQL, listItem1.Name)

            If result IsNot Nothing Then

                ' The raw geometry column is dropped so only the WKT text is carried into the new
                ' table.
                result.Tables(0).Columns.Remove("geom")


                CreateTableGIS1(result, tableName, listFilterColumns)

                Try

                    ' Builds a SELECT over the new table to give the adapter its schema. It leaves
                    ' out filtered columns and fixed internal names, and it adds the four computed
                    ' columns at the end. For example, source columns GsID, name and geolist yield
                    ' "select GsID, [name],[geolist],[xlong],[ylat],[geometrytype],[geojson] from
                    ' postgisRoads".
                    Dim strFields As String = "select GsID, "

                    For Each objColumn As DataColumn In result.Tables(0).Columns

                        If listFilterColumns.ToLower.Contains(objColumn.Caption.ToLower & ",") = False Then
                            If g_SQLiteFilterFields.ToLower.Contains(objColumn.Caption.ToLower & ",") = False Then

                                Select Case objColumn.Caption.ToLower
                                    Case "id", "geometry", "geometrytype", "geo", "geom", "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "xlong", "ylat", "ogc_fid", "wkt_geometry"
                                    Case Else

                                        strFields = strFields & "[" & objColumn.Caption & "],"

                                End Select
                            End If
                        End If
                    Next

                    strFields = strFields & "[xlong],[ylat],[geometrytype],[geojson],"
                    ' Removes the comma left after the last bracketed name.
                    strFields = strFields.TrimEnd(",")

                    strFields = strFields & " from " & tableName

                    Dim importAdapter As New Odbc.OdbcDataAdapter(strFields, New System.Data.Odbc.OdbcConnection(GsGO_CS(True, "60")))
                    Dim ds As New DataSet()
                    importAdapter.Fill(ds, "import")

                    ' The command builder derives the INSERT from the SELECT above. The
                    ' square-bracket quoting keeps column names with spaces or reserved words
                    ' valid.
                    Dim cb As New System.Data.Odbc.OdbcCommandBuilder(importAdapter)
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"

                    Dim cntPnt As Integer = 0
                    For Each sourceRow As DataRow In result.Tables(0).Rows
                        cntPnt += 1
                        ' Rows whose geolist is null or empty are skipped entirely, so they never
                        ' reach the target table.
                        If IsDBNull(sourceRow.Item("geolist")) = False Then
                            If sourceRow.Item("geolist") <> "" Then
                                ' Rows.Add() with no values appends an empty row at once, and the
                                ' loop below fills its columns in place.
                                Dim drNewRow1 As System.Data.DataRow = ds.Tables(0).Rows.Add()

                                For Each objColumn As DataColumn In ds.Tables(0).Columns

                                    Select Case objColumn.Caption.ToLower
                                        ' These columns are either left at their defaults or
                                        ' filled by the geojson branch below. Only geolist,
                                        ' geojson and ordinary data columns are written here.
                                        Case "geom", "gsid", "_gslabel", "xlong", "ylat", "geometrytype", "xlong1", "ylat1", "geolist1", "xlong", "ylat", "created", "lastupdated", "ogc_fid", "wkt_geometry"
                                        Case Else

                                            If objColumn.Caption.ToLower = "geolist" Then
                                                Dim tmpPropType = listItem1.SubItems(1).Text.ToLower

                                                Select Case tmpPropType
                                                    Case "point", "pointz", "multipoint"
                                                        Dim geoPnt2D As PNT2D = GeoListtoPNT2d(sourceRow.Item("geolist"))

                                                        drNewRow1.Item("geolist") = sourceRow.Item("geolist")

                                                        Try
                                                            ' A MULTIPOINT string is lowercased as a whole and
                                                            ' relabelled as a point. For example, "MULTIPOINT(1
                                                            ' 2)" becomes "point(1 2)".
                                                            If drNewRow1.Item("geolist").ToString.ToLower.StartsWith("multipoint") = True Then
                                                                drNewRow1.Item("geolist") = drNewRow1.Item("geolist").ToString.ToLower.Replace("multipoint", "point")
                                                            End If
                                                        Catch ex As Exception

                                                        End Try

                                                    ' Non-point shapes are parsed into point arrays and
                                                    ' rebuilt as WKT by GetGeomList. Multilinestrings go
                                                    ' through the polygon parser but are written as
                                                    ' "polyline", and multipolygons are written as
                                                    ' "polygon".
                                                    Case "polyline", "linestring", "linestringz"
                                                        Dim arrPnts() As PNT2D = GeoListtoPolyline(sourceRow.Item("geolist"))
                                                        drNewRow1.Item("geolist") = GetGeomList("polyline", arrPnts)
                                                    Case "multilinestring", "multilinestringz"
                                                        Dim arrPNTBlock() As PNT2D = GeoListtoPolygon(sourceRow.Item("geolist"))
                                                        drNewRow1.Item("geolist") = GetGeomList("polyline", arrPNTBlock)
                                                    Case "polygon"
                                                        Dim arrPNTBlock() As PNT2D = GeoListtoPolygon(sourceRow.Item("geolist"))
                                                        drNewRow1.Item("geolist") = GetGeomList("polygon", arrPNTBlock)

                                                    Case "multipolygon", "multipolygonz"
                                                        Dim arrPNTBlock() As PNT2D = GeoListtoMultipolygon(sourceRow.Item("geolist"))
                                                        drNewRow1.Item("geolist") = GetGeomList("polygon", arrPNTBlock)

                                                End Select

                                            ElseIf objColumn.Caption.ToLower = "geojson" Then

                                                ' Computes a representative point and a JSON shape
                                                ' for each row. A point uses its own coordinates,
                                                ' lines use their midpoint, and polygons use their
                                                ' centroid. The point lands in xlong/ylat, and
                                                ' geometrytype is reduced to point, polyline or
                                                ' polygon.
                                                Dim jsonString As String = ""
                                                Dim xmlString As String = ""

                                                Dim clsBytes As New clsToByteArray

                                                Dim tmpPropType = listItem1.SubItems(1).Text.ToLower
                                                Dim geoPnt2D As PNT2D

                                                Select Case tmpPropType
                                                    Case "point", "pointz", "multipoint"
                                                        geoPnt2D = GeoListtoPNT2d(sourceRow.Item("geolist"))

                                                        jsonString = MapSync.GeoLib.Convert.PointToJson(geoPnt2D.X, geoPnt2D.Y)
                                                        drNewRow1.Item("geometrytype") = "point"

                                                    Case "polyline", "linestring", "linestringz"
                                                        Dim arrPnts() As PNT2D = GeoListtoPolyline(sourceRow.Item("geolist"))
                                                        xmlString = clsBytes.PointstoXML2(arrPnts, "polyline")
                                                        geoPnt2D = modGeometry.GetMidPointofPolyline2(arrPnts)

                                                        jsonString = MapSync.GeoLib.Convert.PolylineToJson(geoPnt2D.X, geoPnt2D.Y, xmlString)
                                                        drNewRow1.Item("geometrytype") = "polyline"

                                                    Case "multilinestring", "multilinestringz"
                                                        Dim arrPNTBlock() As PNT2D = GeoListtoPolygon(sourceRow.Item("geolist"))
                                                        xmlString = clsBytes.PointstoXML2(arrPNTBlock, "polyline")
                                                        geoPnt2D = modGeometry.GetMidPointofPolyline2(arrPNTBlock)
                                                        jsonString = MapSync.GeoLib.Convert.PolylineToJson(geoPnt2D.X, geoPnt2D.Y, xmlString)
                                                        drNewRow1.Item("geometrytype") = "polyline"

                                                    Case "polygon"
                                                        ' A polygon that fails to parse leaves jsonString
                                                        ' empty and geometrytype unset. The row is still
                                                        ' written.
                                                        Try
                                                            Dim arrPNTBlock() As PNT2D = GeoListtoPolygon(sourceRow.Item("geolist"))
                                                            xmlString = clsBytes.PointstoXML2(arrPNTBlock, "polygon")
                                                            geoPnt2D = modGeometry.FindCentroid2(arrPNTBlock)
                                                            jsonString = MapSync.GeoLib.Convert.PolygonToJson(geoPnt2D.X, geoPnt2D.Y, xmlString)
                                                            drNewRow1.Item("geometrytype") = "polygon"
                                                        Catch ex As Exception

                                                        End Try
                                                    Case "multipolygon", "multipolygonz"
                                                        Try
                                                            Dim arrPNTBlock() As PNT2D = GeoListtoMultipolygon(sourceRow.Item("geolist"))
                                                            xmlString = clsBytes.PointstoXML2(arrPNTBlock, "polygon")
                                                            geoPnt2D = modGeometry.FindCentroid2(arrPNTBlock)
                                                            jsonString = MapSync.GeoLib.Convert.PolygonToJson(geoPnt2D.X, geoPnt2D.Y, xmlString)
                                                            drNewRow1.Item("geometrytype") = "polygon"
                                                        Catch ex As Exception

                                                        End Try


                                                End Select

                                                clsBytes = Nothing

                                                ' xlong, ylat and geojson are written for every
                                                ' geometry type, after the Select has run.
                                                drNewRow1.Item("xlong") = geoPnt2D.X
                                                drNewRow1.Item("ylat") = geoPnt2D.Y
                                                drNewRow1.Item("geojson") = jsonString

                                            Else
                                                ' Other columns are copied as trimmed text, and
                                                ' nulls are copied as DBNull unchanged.
                                                If IsDBNull(sourceRow.Item(objColumn.Caption)) = False Then
                                                    drNewRow1.Item(objColumn.Caption) = sourceRow.Item(objColumn.Caption).ToString.Trim
                                                Else
                                                    drNewRow1.Item(objColumn.Caption) = sourceRow.Item(objColumn.Caption)
                                                End If

                                            End If

                                    End Select

                                Next
                            End If
                        End If
                    Next

                    Try
                        ' Sends all added rows to the new table in one Update call, using the
                        ' builder's generated INSERT.
                        importAdapter.Update(ds, "import")

                        Dim sqlUpdate As String = ""

                        ' Builds the SQL Server geometry column from the geolist text with SRID
                        ' 4326. MakeValid and the layer index run only when this first update
                        ' reports success, because both need the geo column filled.
                        sqlUpdate = "update " & tableName & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"

                        If sqlTools.UpdateODBCTable2(GsGO_CS(True, "60"), tableName, sqlUpdate) = True Then
                            sqlUpdate = "update " & tableName & " set geo = geo.MakeValid()"
                            sqlTools.UpdateODBCTable2(GsGO_CS(True, "60"), tableName, sqlUpdate)
                            CreateLayerIndex(GsGO_CS(True, "60"), listItem1, tableName)
                        End If

                        ' The cloud cache is cleared only when a source ID has been set.
                        If m_gis1SourceID = "" Then
                        Else
                            PostClearCloudCache(m_gis1SourceID, tableName)
                        End If


                    Catch ex As Exception
                        ' Failures during insert, geometry build or indexing are written to debug
                        ' output only. Failures earlier in the copy are swallowed by the outer
                        ' Catch without output.
                        Debug.WriteLine(ex.Message)
                    End Try

                Catch ex As Exception

                End Try

            End If

            ' Runs for every item, even when the query returned nothing or the copy failed. Point
            ' types register as "point" and line types as "polyline". Any other type passes
            ' through as its lowercased text, for example "multipolygon".
            Select Case listItem1.SubItems(1).Text.ToLower
                Case "point", "pointz", "multipoint"
                    UpdateGsLayer(tableName, "point", "NewWebLayer")

                Case "linestring", "linestringz", "polyline", "multilinestring", "multilinestringz"
                    UpdateGsLayer(tableName, "polyline", "NewWebLayer")

                Case "polygon"
                    UpdateGsLayer(tableName, listItem1.SubItems(1).Text.ToLower, "NewWebLayer")
                Case Else
                    UpdateGsLayer(tableName, listItem1.SubItems(1).Text.ToLower, "NewWebLayer")

            End Select


        Next

    End Sub

    ''' <summary>
    ''' Runs after DoWork has handled every item. It shows a green completion label and re-enables
    ''' the Publish Layers and Publish Sync buttons.
    ''' </summary>
    Private Sub m_publishWorkerPOSTGIS_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles m_publishWorkerPOSTGIS.RunWorkerCompleted

        Me.labelPublishing.Text = "Publish Complete..."
        Me.labelPublishing.ForeColor = Color.Green

        Me.butPublishLayers.Enabled = True
        Me.butPublishSync.Enabled = True

    End Sub
#End Region


    ''' <summary>
    ''' Fills the dialog's checklist with every ListView2 item text, then adds table names starting
    ''' with "gcvw" from both table lists. A name present in more than one source is added more than
    ''' once.
    ''' </summary>
    Private Sub ManageFieldDashboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManageFieldDashboardToolStripMenuItem.Click
        Dim listForm1 As frmFieldProjects = New frmFieldProjects

        For Each listitem1 As ListViewItem In ListView2.Items
            listForm1.CheckedListBox1.Items.Add(listitem1.Text)
        Next


        Dim listTables = modJaldeLix.GetTablesListGIS1(True)

        For Each strTable In listTables
            If strTable.StartsWith("gcvw") Then
                listForm1.CheckedListBox1.Items.Add(strTable)
            End If
        Next

        listTables = GetTablesListWF(True)


        For Each strTable In listTables
            If strTable.StartsWith("gcvw") Then
                listForm1.CheckedListBox1.Items.Add(strTable)
            End If
        Next


        ' ShowDialog blocks until the dialog closes, so disposing it right after is done only once
        ' the user has finished with it.
        listForm1.ShowDialog()
        listForm1.Dispose()
        listForm1 = Nothing
    End Sub


End Class
