' Two BackgroundWorker handler pairs copy spatial tables between SQL Server databases over ODBC.
' Publishing copies each listed layer from g_DB on g_CS into an "amlayer"-prefixed table on the
' GsGO_CS(True, "60") connection. Importing copies tables from the GsGO_CS(False, "60") connection
' into g_DB. Each DoWork handler takes the same steps for each item: drop the target, read the
' source schema with an extra geolist text column, create the target from it, read the data, fill
' an adapter table from the target, copy rows into it, insert through an OdbcCommandBuilder, then
' rebuild the geometry column from geolist. Errors are passed through e.Result, which the
' RunWorkerCompleted handlers read to pick the failed or complete label.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Text
Imports Newtonsoft.Json
Imports JaldeLix.modJaldeLix
Imports System.ComponentModel
Imports System.Web
Imports System.IO.Compression

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each entry in m_publishItems, Text names the source table and SubItems(1) holds the
    ''' layer type. The layer type (point, polyline/linestring or polygon) decides how the geometry
    ''' text and JSON are produced.
    ''' </summary>
    Private Sub m_publishWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_publishWorker.DoWork

        ' One clsSQLTools instance serves the drop and update statements for every item.
        Dim pSQLTools As New clsSQLTools
        For Each lvi In m_publishItems

            ' For example, a layer named Roads is published into amlayerRoads.
            Dim tablename As String = "amlayer" & lvi.Text

            ' A failed drop is ignored, so a target that cannot be dropped does not stop this
            ' item.
            Try
                pSQLTools.DropTable(GsGO_CS(True, "60"), tablename)
            Catch ex As Exception

            End Try

            Dim xml_cs As String = g_CS
            ' geom.ToString() adds the geometry as well-known text in a geolist column. This
            ' schema is used only to create the target table; ds is then replaced by the full data
            ' from the same query.
            Dim ds As DataSet = GetODBCDataSetSchema(xml_cs, "select *, geom.ToString() as geolist from " & g_DB & ".dbo.[" & lvi.Text & "]", lvi.Text)

            If ds Is Nothing = False Then
                CreateTableGIS1(ds, tablename, "")
                ds = GetODBCDataSet(xml_cs, "select *, geom.ToString() as geolist from " & g_DB & ".dbo.[" & lvi.Text & "]", lvi.Text)

                Try
                    ' This SELECT against the freshly created target only shapes ds2's columns.
                    ' GsID comes first, and the skipped names are either geometry columns or
                    ' values this method writes itself.
                    Dim query As String = "select GsID, "

                    For Each pcol As DataColumn In ds.Tables(0).Columns
                        Dim columnname As String = pcol.Caption.ToLower
                        If columnname = "geometry" Then
                        ElseIf columnname = "geometrytype" Then
                        ElseIf columnname = "geo" Then
                        ElseIf columnname = "geom" Then
                        ElseIf columnname = "gsid" Then
                        ElseIf columnname = "_gslabel" Then
                        ElseIf columnname = "geolist1" Then
                        ElseIf columnname = "xlong1" Then
                        ElseIf columnname = "ylat1" Then
                        ElseIf columnname = "xlong" Then
                        ElseIf columnname = "ylat" Then
                        Else
                            query += "[" & pcol.Caption & "],"
                        End If
                    Next

                    ' These four columns are listed whether or not the source had them, so the
                    ' created target must contain them or Fill fails.
                    query += "[xlong],[ylat],[geometrytype],[geojson],"
                    ' Removes the trailing comma left after the last bracketed name.
                    query = query.TrimEnd(","c)

                    query += " from " & tablename
                    ' Filling from the new target gives ds2 its columns, and the command builder
                    ' derives the INSERT that Update runs from this SELECT.
                    Dim oleDa As New OdbcDataAdapter(query, New OdbcConnection(GsGO_CS(True, "60")))

                    ' Create a new dataset to hold the schema  
                    Dim ds2 As DataSet = New DataSet

                    ' Add the schema to the dataset inlcuding the autoincrement fields
                    oleDa.Fill(ds2, "import")

                    'Odbc fields neeed to be setup in the builder if not will have problems with UTF-8
                    Dim oleBuilder As New OdbcCommandBuilder(oleDa)

                    ' Bracket quoting makes the generated commands quote column names the same way
                    ' the SELECT does, so names with spaces or reserved words still work.
                    oleBuilder.QuotePrefix = "["
                    oleBuilder.QuoteSuffix = "]"
                    ' Create a record row object to hold each record
                    Dim record As DataRow
                    Dim count As Integer = 0
                    ' Only source rows with a non-null, non-empty geolist become target rows; the
                    ' rest are left out of the published table.
                    For Each record In ds.Tables(0).Rows

                        count += 1
                        If IsDBNull(record("geolist")) = False Then
                            If Not (record("geolist") = "") Then
                                'When using ado make sure to add a row before adding records or you will get a null error
                                Dim l_NewRow As DataRow = ds2.Tables(0).Rows.Add()
                                ' The loop walks the target's columns. Skipped names are left
                                ' empty or are written by the geojson branch, so skipping them
                                ' stops the plain copy in the Else branch from overwriting those
                                ' values, whatever the column order.
                                For Each pcol As DataColumn In ds2.Tables(0).Columns
                                    Dim columnname As String = pcol.Caption.ToLower

                                    If columnname = "geom" Then
                                    ElseIf columnname = "gsid" Then
                                    ElseIf columnname = "_gslabel" Then
                                    ElseIf columnname = "xlong" Then
                                    ElseIf columnname = "ylat" Then
                                    ElseIf columnname = "geometrytype" Then
                                    ElseIf columnname = "xlong1" Then
                                    ElseIf columnname = "ylat1" Then
                                    ElseIf columnname = "geolist1" Then
                                    ElseIf columnname = "xlong" Then
                                    ElseIf columnname = "ylat" Then
                                    ElseIf columnname = "created" Then
                                    ElseIf columnname = "lastupdated" Then

                                    ElseIf columnname = "geolist" Then
                                        ' Point text is kept as is. Polyline and polygon text is
                                        ' parsed into PNT2D arrays and rebuilt by GetGeomList. Any
                                        ' other layer type leaves geolist unset in the new row.
                                        Dim layerType As String = lvi.SubItems(1).Text.ToLower
                                        If layerType = "point" Then
                                            Dim pnt As PNT2D = GeoListtoPNT2d(record("geolist"))
                                            l_NewRow("geolist") = record("geolist")
                                        ElseIf layerType = "polyline" OrElse layerType = "linestring" Then
                                            Dim pnt() As PNT2D = GeoListtoPolyline(record("geolist"))
                                            l_NewRow("geolist") = GetGeomList("polyline", pnt)
                                        ElseIf layerType = "polygon" Then
                                            Dim pnt() As PNT2D = GeoListtoPolygon(record("geolist"))
                                            l_NewRow("geolist") = GetGeomList("polygon", pnt)
                                        End If


                                    ElseIf columnname = "geojson" Then
                                        ' json stays empty when the layer type matches none of the
                                        ' three cases or when the polygon conversion throws.
                                        Dim json As String = ""
                                        Dim xmlpluginfo As String = ""
                                        Dim m_geom2Byte As New clsToByteArray
                                        Dim layerType As String = lvi.SubItems(1).Text.ToLower
                                        Dim pnt As PNT2D
                                        Dim pnts() As PNT2D
                                        If layerType = "point" Then
                                            pnt = GeoListtoPNT2d(record("geolist"))
                                            json = MapSync.GeoLib.Convert.PointToJson(pnt.X, pnt.Y)
                                            l_NewRow("geometrytype") = "point"
                                        ElseIf layerType = "polyline" OrElse layerType = "linestring" Then
                                            pnts = GeoListtoPolyline(record("geolist"))
                                            xmlpluginfo = m_geom2Byte.PointstoXML2(pnts, "polyline")
                                            ' Polyline JSON is anchored at the midpoint from
                                            ' GetMidPointofPolyline2, polygon JSON at the centroid
                                            ' from FindCentroid2, and point JSON at the point
                                            ' itself.
                                            pnt = GetMidPointofPolyline2(pnts)
                                            json = MapSync.GeoLib.Convert.PolylineToJson(pnt.X, pnt.Y, xmlpluginfo)
                                            l_NewRow("geometrytype") = "polyline"
                                        ElseIf layerType = "polygon" Then
                                            ' A polygon that fails to convert still yields a row,
                                            ' with an empty geojson and no geometrytype, xlong or
                                            ' ylat.
                                            Try
                                                pnts = GeoListtoPolygon(record("geolist"))
                                                xmlpluginfo = m_geom2Byte.PointstoXML2(pnts, "polygon")
                                                pnt = FindCentroid2(pnts)
                                                json = MapSync.GeoLib.Convert.PolygonToJson(pnt.X, pnt.Y, xmlpluginfo)
                                                l_NewRow("geometrytype") = "polygon"
                                            Catch ex As Exception

                                            End Try

                                        End If
                                        m_geom2Byte = Nothing


                                        ' The anchor coordinates are stored only when JSON was
                                        ' produced, so xlong and ylat always match the geojson
                                        ' anchor.
                                        If json <> "" Then
                                            l_NewRow("xlong") = pnt.X
                                            l_NewRow("ylat") = pnt.Y
                                        End If
                                        l_NewRow("geojson") = json

                                    Else
                                        ' Remaining columns are copied by caption. The target's
                                        ' columns came from the source column list, so each copied
                                        ' name exists in record.
                                        l_NewRow(pcol.Caption) = record(pcol.Caption)
                                    End If

                                Next
                            End If
                        End If
                    Next
                    Try
                        ' Rows.Add marks every new row as Added, so Update inserts all of them
                        ' through the builder's INSERT.
                        oleDa.Update(ds2, "import")
                        ' SRID 4326 is WGS 84. Each row's geo is built from its geolist text.
                        Dim query2 As String = "update " & tablename & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                        ' MakeValid and the layer index run only if the first update reports
                        ' success.
                        If pSQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), tablename, query2) = True Then
                            query2 = "update " & tablename & " set geo = geo.MakeValid()"
                            pSQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), tablename, query2)
                            CreateLayerIndex(GsGO_CS(True, "60"), lvi, tablename)
                        End If
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                        ' Rethrowing sends the error to the outer Catch, which records it and
                        ' skips UpdateGsLayer for this item.
                        Throw
                    End Try
                Catch ex As Exception
                    e.Result = ex.Message
                    ' e.Result is never cleared, so one failed item marks the whole publish as
                    ' failed, and it holds the last failure's message.
                    Continue For
                End Try
            End If
            ' This runs even when the schema fetch returned nothing.
            UpdateGsLayer(tablename, lvi.SubItems(1).Text.ToLower, "NewWebLayer")
        Next
    End Sub

    ''' <summary>
    ''' The run counts as failed if the worker threw, or if it finished uncancelled with anything in
    ''' e.Result. DoWork sets e.Result only when an error occurs.
    ''' </summary>
    Private Sub m_publishWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishWorker.RunWorkerCompleted
        If e.Error IsNot Nothing OrElse (Not e.Cancelled AndAlso e.Result IsNot Nothing) Then
            labelPublishing.Text = "Publish Failed..."
            labelPublishing.ForeColor = System.Drawing.Color.Red
        Else
            labelPublishing.Text = "Publish Complete..."
            labelPublishing.ForeColor = System.Drawing.Color.Green
        End If
        ' Both buttons are re-enabled whatever the outcome.
        butPublishLayers.Enabled = True
        butPublishSync.Enabled = True
    End Sub
    ''' <summary>
    ''' For each entry in m_importItems, Name is the source table on GsGO_CS(False, "60") and Text
    ''' is the target table in g_DB on g_CS.
    ''' </summary>
    Private Sub m_importWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_importWorker.DoWork
        ' These three are declared once for the whole run and written by the SBAS conversion
        ' below.
        Dim dx As Double
        Dim dy As Double
        Dim dshift As Double
        Dim pSQLTools As New clsSQLTools

        For Each Item In m_importItems
            Try
                ' A failed drop is ignored, so import continues when the target cannot be dropped.
                pSQLTools.DropTable(g_CS, g_DB & ".dbo.[" & Item.Text & "]")
            Catch ex As Exception
            End Try
            Dim ds As DataSet = GetODBCDataSetSchema(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist from " & Item.Name, Item.Name)
            If ds Is Nothing = False Then


                Try
                    ' DX, DY and DShift are added to the schema only so CreateTableWF creates
                    ' those columns. The Try absorbs the DuplicateNameException raised if the
                    ' source already has a column with one of those names.
                    ds.Tables(0).Columns.Add("DX", GetType(Double))
                    ds.Tables(0).Columns.Add("DY", GetType(Double))
                    ds.Tables(0).Columns.Add("DShift", GetType(Double))
                Catch ex As Exception

                End Try
                CreateTableWF(ds, Item.Text)
                ' The refetched ds lacks the three added columns, so the SELECT below appends them
                ' by hand.
                ds = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist from " & Item.Name, Item.Name)




                Try
                    ' geometry, geometrytype and geo are left out. The target's geom is rebuilt
                    ' from geolist after the insert, and geolist, xlong and ylat are dropped
                    ' afterwards.
                    Dim query As String = "select "
                    For Each pcol As DataColumn In ds.Tables(0).Columns
                        Dim columnname As String = pcol.Caption.ToLower
                        If columnname = "geometry" Then
                        ElseIf columnname = "geometrytype" Then
                        ElseIf columnname = "geo" Then
                        Else
                            query += "[" & pcol.Caption & "],"
                        End If
                    Next

                    query += "[dx],[dy],[dshift],"
                    query = query.TrimEnd(","c)

                    query += " from " & g_DB & ".dbo.[" & Item.Text & "]"

                    Dim xml_cs As String = g_CS
                    Dim oleDa As New OdbcDataAdapter(query, New OdbcConnection(g_CS))

                    ' Create a new dataset to hold the schema  
                    Dim ds2 As DataSet = New DataSet

                    ' Add the schema to the dataset inlcuding the autoincrement fields
                    oleDa.Fill(ds2, "import")

                    'Odbc fields neeed to be setup in the builder if not will have problems with UTF-8
                    Dim oleBuilder As New OdbcCommandBuilder(oleDa)

                    oleBuilder.QuotePrefix = "["
                    oleBuilder.QuoteSuffix = "]"
                    ' Create a record row object to hold each record
                    Dim record As DataRow

                    ' Unlike publishing, every source row becomes a target row, even one with no
                    ' geolist.
                    For Each record In ds.Tables(0).Rows

                        ' Add a new row for every record we have
                        Dim l_NewRow As DataRow = ds2.Tables(0).Rows.Add()
                        ' geom and gsid stay unset. dx, dy and dshift are written only in the SBAS
                        ' branch, so other rows leave them null.
                        For Each pcol As DataColumn In ds2.Tables(0).Columns
                            Dim columnname As String = pcol.Caption.ToLower
                            If columnname = "geom" Then
                            ElseIf columnname = "gsid" Then
                            ElseIf columnname = "dx" Then
                            ElseIf columnname = "dy" Then
                            ElseIf columnname = "dshift" Then
                            ElseIf columnname = "geolist" Then
                                ' Only rows whose engineType is "sbas", in any letter case, are
                                ' shifted. A missing column, a null value or any other value
                                ' copies geolist unchanged.
                                If DataTableColumnExists(ds.Tables(0), "engineType") = True Then
                                    If IsDBNull(record("enginetype")) = False Then
                                        If record("enginetype").ToString.ToLower = "sbas" Then
                                            Dim pnt As PNT2D = GeoListtoPNT2d(record("geolist"))

                                            ' WGS84toNAD83 receives dx, dy and dshift, and the row
                                            ' gets their values as they stand after the call.
                                            Dim nad83pnt As PNT2D = WGS84toNAD83(pnt, dx, dy, dshift)
                                            ' Invariant culture keeps a dot as the decimal
                                            ' separator whatever the machine's locale, so
                                            ' STGeomFromText can parse text such as "point (-97.5
                                            ' 35.25)".
                                            l_NewRow("geolist") = "point (" & nad83pnt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & nad83pnt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                                            ' dx and dy are stored multiplied by one million, so
                                            ' 0.0000125 is stored as 12.5; dshift is stored
                                            ' unscaled.
                                            l_NewRow("dx") = dx * 1000000
                                            l_NewRow("dy") = dy * 1000000
                                            l_NewRow("dshift") = dshift
                                        Else
                                            l_NewRow(pcol.Caption) = record(pcol.Caption)
                                        End If
                                    Else
                                        l_NewRow(pcol.Caption) = record(pcol.Caption)
                                    End If
                                Else
                                    l_NewRow(pcol.Caption) = record(pcol.Caption)
                                End If
                            Else
                                l_NewRow(pcol.Caption) = record(pcol.Caption)
                            End If
                        Next
                    Next

                    oleDa.Update(ds2, "import")
                    ' SRID 4269 is NAD83. Every row gets this SRID, including rows whose
                    ' coordinates were copied without a shift.
                    Dim query2 As String = "update " & g_DB & ".dbo.[" & Item.Text & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"
                    If pSQLTools.UpdateODBCTable2(g_CS, Item.Text, query2) = True Then
                        query2 = "update " & g_DB & ".dbo.[" & Item.Text & "] set geom = geom.MakeValid()"
                        pSQLTools.UpdateODBCTable2(g_CS, Item.Text, query2)
                        ' The helper text columns geolist, ylat and xlong are dropped only when
                        ' the first geometry update succeeded.
                        pSQLTools.DropField(g_CS, g_DB & ".dbo.[" & Item.Text & "]", "geolist")
                        pSQLTools.DropField(g_CS, g_DB & ".dbo.[" & Item.Text & "]", "ylat")
                        pSQLTools.DropField(g_CS, g_DB & ".dbo.[" & Item.Text & "]", "xlong")
                    End If
                Catch ex As Exception
                    ' After a failure the loop moves on to the next item. The message stays in
                    ' e.Result, so the completion handler reports the whole import as failed.
                    e.Result = ex.Message

                End Try


            End If

        Next

    End Sub




    Private Sub m_importWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_importWorker.RunWorkerCompleted
        ' The buttons are re-enabled and labelRunning is shown before the outcome is chosen, using
        ' the same failure rule as the publish handler.
        butSyncWF.Enabled = True
        butImportWF.Enabled = True
        labelRunning.Visible = True
        If e.Error IsNot Nothing OrElse (Not e.Cancelled AndAlso e.Result IsNot Nothing) Then
            labelRunning.Text = "Import Failed..."
            labelRunning.ForeColor = System.Drawing.Color.Red
        Else
            labelRunning.Text = "Complete..."
            labelRunning.ForeColor = System.Drawing.Color.Green
        End If
    End Sub

End Class
