' Publishes each queued SQLite layer to the cloud database on a background worker, one list item
' at a time. Each pass drops and recreates a target table from the layer's schema. It re-reads the
' layer with its WKT geometry, optionally adds month, year, quarter and flag columns, and builds
' WKT, GeoJSON, a representative point and a line length for each row. Rows are inserted through
' an ODBC adapter, and SQL updates then build the spatial column and index. Settings come from
' g_SQLiteLySettings and g_SQLiteFilterFields, and the cloud cache is cleared through
' m_gis1SourceID.
Option Strict Off
Option Explicit On
Imports System.Data.Odbc

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

  'Import SQLite layers to GsGO Cloud
  Private Sub m_publishWorkerSQLite_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_publishWorkerSQLite.DoWork

    Dim tmpPNT As PNT2D
    Dim tmpDS As DataSet
    Dim theFields2 As String
    Dim theSQLTools As New clsSQLTools
    theFields2 = ""

    For Each item As ListViewItem In m_publishItems

      ' The item name is pipe-delimited: field 1 is the layer name, 2 the geometry type and 4 the
      ' SQLite file path. A name with fewer than five fields throws here, outside any Try, which
      ' ends the whole worker run.
      Dim tmp() As String = item.Name.ToString.Split("|")
      Dim theFileName As String = tmp(4)
      Dim theLayerName As String = tmp(1)
      Dim theGeometryType As String = tmp(2)

      ' Resetting this means a layer with no matching settings gets an empty field list instead of
      ' the previous layer's list.
      theFields2 = ""
      ' If several settings entries match, the last one wins. The settings name is trimmed and
      ' lowercased, but the layer name is only lowercased.
      For Each sqliteLy As clsSQLiteLySettings In g_SQLiteLySettings
        If sqliteLy.Name.Trim.ToLower = theLayerName.ToLower Then
          theFields2 = sqliteLy.LayerFields
        End If
      Next

      ' Only spaces are replaced, so a layer named "Road Signs" becomes table "sqliteRoad_Signs".
      Dim theTableName As String = "sqlite" & theLayerName
      theTableName = theTableName.Replace(" ", "_")

      ' Drop errors are ignored so that a first publish, when the table does not yet exist, still
      ' continues.
      Try
        theSQLTools.DropTable(GsGO_CS(True, "60"), theTableName)
      Catch ex As Exception

      End Try

      ' Doubling "]" keeps the layer name a single bracketed identifier, so "a]b" becomes [a]]b].
      tmpDS = GetSQLite(theFileName, "select * from [" & theLayerName.Replace("]", "]]") & "]", "sqlite")
      ' When no DataSet comes back, the import is skipped, but the layer is still registered by
      ' UpdateGsLayer at the end of the loop.
      If Not (tmpDS Is Nothing) Then

        Try
          ' Subitem 10 set to "true" enables the date columns, and subitem 11 adds c_gp only
          ' inside that. A missing subitem throws, which the surrounding Try swallows.
          If item.SubItems(10).Text.ToLower = "true" Then
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_mo")) Then tmpDS.Tables(0).Columns.Add("c_mo", GetType(System.String))
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_yr")) Then tmpDS.Tables(0).Columns.Add("c_yr", GetType(System.String))
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_qr")) Then tmpDS.Tables(0).Columns.Add("c_qr", GetType(System.String))
            Try
              If item.SubItems(11).Text.ToLower = "true" Then
                If Not (DataTableColumnExists(tmpDS.Tables(0), "c_gp")) Then tmpDS.Tables(0).Columns.Add("c_gp", GetType(System.String))
              End If
            Catch ex As Exception

            End Try
          End If
        Catch ex As Exception

        End Try
        Try
          ' Adding _dist gives the created table a column for line length. The Try covers the case
          ' where the source already has a _dist column.
          tmpDS.Tables(0).Columns.Add("_dist", GetType(System.Double))
        Catch ex As Exception

        End Try

        ' The target table is created from this augmented schema, so the columns added above exist
        ' server-side before any insert.
        CreateTableGIS1(tmpDS, theTableName, theFields2)

        ' This is a fresh DataSet with wkt_geometry aliased as geolist, so the extra columns must
        ' be added again below.
        tmpDS = GetSQLite(theFileName, "select *, wkt_geometry as geolist from [" & theLayerName.Replace("]", "]]") & "]", "sqlite")

        Try
          If item.SubItems(10).Text.ToLower = "true" Then
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_mo")) Then tmpDS.Tables(0).Columns.Add("c_mo", GetType(System.String))
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_yr")) Then tmpDS.Tables(0).Columns.Add("c_yr", GetType(System.String))
            If Not (DataTableColumnExists(tmpDS.Tables(0), "c_qr")) Then tmpDS.Tables(0).Columns.Add("c_qr", GetType(System.String))

            Try
              If item.SubItems(11).Text.ToLower = "true" Then
                If Not (DataTableColumnExists(tmpDS.Tables(0), "c_gp")) Then tmpDS.Tables(0).Columns.Add("c_gp", GetType(System.String))
              End If
            Catch ex As Exception

            End Try

            'Set the month, year and quarter from the created date and flag rows with a timestamp
            For Each row As Object In tmpDS.Tables(0).Rows
              ' Defaults are written first, so rows whose created value is null or not a date keep
              ' "00", "0000" and "0". A created value in month 8 gives c_mo "08" and c_qr "3". A
              ' missing created column throws, and the outer Try abandons the rest of the loop.
              row("c_mo") = "00"
              row("c_yr") = "0000"
              If DataTableColumnExists(tmpDS.Tables(0), "c_gp") Then row("c_gp") = "no"
              row("c_qr") = "0"
              If Not (IsDBNull(row("created"))) Then
                If IsDate(row("created")) Then
                  Dim dts As Date = row("created")
                  row("c_mo") = Format(Month(dts), "00")
                  row("c_yr") = Format(Year(dts), "0000")
                  Select Case row("c_mo")
                    Case "01", "02", "03"
                      row("c_qr") = "1"
                    Case "04", "05", "06"
                      row("c_qr") = "2"
                    Case "07", "08", "09"
                      row("c_qr") = "3"
                    Case "10", "11", "12"
                      row("c_qr") = "4"
                  End Select
                End If
              End If

              ' c_gp becomes "yes" only when the row has a timestamp that parses as a date. This
              ' step needs a timestamp column.
              If item.SubItems(11).Text.ToLower = "true" Then
                If Not (IsDBNull(row("timestamp"))) Then
                  If IsDate(row("timestamp")) Then
                    row("c_gp") = "yes"
                  End If
                End If
              End If
            Next

          End If

        Catch ex As Exception

        End Try

        Try
          ' The select runs against the new target table, so the adapter's schema mirrors it.
          ' Names listed in theFields2 or g_SQLiteFilterFields are excluded, along with geometry
          ' and helper columns. Those lists are matched as comma-terminated names.
          Dim theimportCols As String = "select GsID, "
          For Each col As DataColumn In tmpDS.Tables(0).Columns
            If Not (theFields2.ToLower.Contains(col.Caption.ToLower & ",")) Then
              If Not (g_SQLiteFilterFields.ToLower.Contains(col.Caption.ToLower & ",")) Then

                Select Case col.Caption.ToLower
                  Case "geometry", "geometrytype", "geo", "geom", "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "xlong", "ylat", "ogc_fid", "wkt_geometry"
                  Case Else
                    theimportCols = theimportCols & "[" & col.Caption.Replace("]", "]]") & "],"
                End Select
              End If
            End If
          Next

          ' These computed columns are always selected, while geolist is included because it came
          ' from the source columns.
          theimportCols = theimportCols & "[xlong],[ylat],[geometrytype],[geojson],[_dist]"
          theimportCols = theimportCols.TrimEnd(",")
          theimportCols = theimportCols & " from [" & theTableName.Replace("]", "]]") & "]"

          ' Fill loads the target table's schema, which the command builder needs in order to
          ' generate the insert command.
          Dim da As New Odbc.OdbcDataAdapter(theimportCols, New System.Data.Odbc.OdbcConnection(GsGO_CS(True, "60")))
          Dim ds As New DataSet
          da.Fill(ds, "import")

          ' Square-bracket quoting lets generated statements handle column names that contain
          ' spaces or reserved words.
          Dim cb As New OdbcCommandBuilder(da)
          cb.QuotePrefix = "["
          cb.QuoteSuffix = "]"

          Dim counter As Integer = 0
          For Each dr1 As DataRow In tmpDS.Tables(0).Rows
            counter += 1
            ' Rows with null or empty geometry text are not inserted at all.
            If Not (IsDBNull(dr1("geolist"))) Then
              If Not (dr1("geolist") = "") Then
                Dim nrow As DataRow = ds.Tables(0).Rows.Add
                For Each col As DataColumn In ds.Tables(0).Columns
                  ' Listed captions are skipped here. geometrytype, xlong and ylat are set in the
                  ' geojson branch, and _dist only for line types.
                  Select Case col.Caption.ToLower
                    Case "geom", "gsid", "_gslabel", "xlong", "ylat", "geometrytype", "xlong1", "ylat1", "geolist1", "xlong", "ylat", "ogc_fid", "wkt_geometry", "_dist"
                    Case "geolist"

                      ' The geometry switch reads subitem 1 text, not the type field parsed from
                      ' the item name.
                      Select Case item.SubItems(1).Text.ToLower
                        Case "point", "pointz", "multipoint"
                          Dim tmpPoint As PNT2D = GeoListtoPNT2d(dr1("geolist"))
                          ' Invariant culture keeps a dot as the decimal separator in the WKT
                          ' whatever the machine locale. A multipoint is reduced to the single
                          ' point GeoListtoPNT2d returns.
                          nrow("geolist") = "POINT (" & tmpPoint.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & tmpPoint.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"

                          Try
                            If nrow("geolist").ToString.ToLower.StartsWith("multipoint") Then
                              nrow("geolist") = nrow("geolist").ToString.ToLower.Replace("multipoint", "point")
                            End If
                          Catch ex As Exception

                          End Try


                        Case "polyline", "linestring", "linestringz"
                          ' Length is stored only for two or more vertices. Otherwise, or on
                          ' failure, _dist stays null.
                          Dim tmpPolyline() As PNT2D = GeoListtoPolyline(dr1("geolist"))
                          nrow("geolist") = GetGeomList("polyline", tmpPolyline)

                          Try
                            If Not (tmpPolyline Is Nothing) Then
                              If tmpPolyline.Length >= 2 Then
                                Dim mdist As Double = 0
                                mdist = modGeometry.MeasureDistanceLL2(tmpPolyline)
                                nrow("_dist") = mdist
                              End If
                            End If
                          Catch ex As Exception

                          End Try

                        Case "multilinestring", "multilinestringz"
                          ' Multilinestrings are read with the polygon parser into one point array
                          ' and written as a single polyline.
                          Dim tmpPolyline() As PNT2D = GeoListtoPolygon(dr1("geolist"))
                          nrow("geolist") = GetGeomList("polyline", tmpPolyline)
                          Try
                            If Not (tmpPolyline Is Nothing) Then
                              If tmpPolyline.Length >= 2 Then
                                Dim mdist As Double = 0
                                mdist = modGeometry.MeasureDistanceLL2(tmpPolyline)
                                nrow("_dist") = mdist
                              End If
                            End If
                          Catch ex As Exception

                          End Try

                        Case "polygon"
                          Dim tmpPolygon() As PNT2D = GeoListtoPolygon(dr1("geolist"))
                          nrow("geolist") = GetGeomList("polygon", tmpPolygon)
                        Case "multipolygon", "multipolygonz"
                          Dim tmpPolygon() As PNT2D = GeoListtoMultipolygon(dr1("geolist"))
                          nrow("geolist") = GetGeomList("polygon", tmpPolygon)
                      End Select



                    ' GeoJSON is built around a representative point: the point itself, a line's
                    ' midpoint, or a polygon's centroid. That same point becomes xlong and ylat.
                    Case "geojson"
                      Dim tmpGeoJson As String = ""
                      Dim tmpPts As String = ""
                      Dim tmpPnts() As PNT2D
                      Dim tmpCtr As New clsToByteArray
                      Dim tmpPntOK As Boolean = True
                      Select Case item.SubItems(1).Text.ToLower
                        Case "point", "pointz", "multipoint"
                          tmpPNT = GeoListtoPNT2d(dr1("geolist"))
                          tmpGeoJson = MapSync.GeoLib.Convert.PointToJson(tmpPNT.X, tmpPNT.Y)
                          nrow("geometrytype") = "point"
                        Case "polyline", "linestring", "linestringz"
                          tmpPnts = GeoListtoPolyline(dr1("geolist"))
                          tmpPts = tmpCtr.PointstoXML2(tmpPnts, "polyline")
                          tmpPNT = GetMidPointofPolyline2(tmpPnts)
                          tmpGeoJson = MapSync.GeoLib.Convert.PolylineToJson(tmpPNT.X, tmpPNT.Y, tmpPts)
                          nrow("geometrytype") = "polyline"
                        Case "multilinestring", "multilinestringz"
                          tmpPnts = GeoListtoPolygon(dr1("geolist"))
                          tmpPts = tmpCtr.PointstoXML2(tmpPnts, "polyline")
                          tmpPNT = GetMidPointofPolyline2(tmpPnts)
                          tmpGeoJson = MapSync.GeoLib.Convert.PolylineToJson(tmpPNT.X, tmpPNT.Y, tmpPts)
                          nrow("geometrytype") = "polyline"
                        Case "polygon"
                          Try
                            tmpPnts = GeoListtoPolygon(dr1("geolist"))
                            tmpPts = tmpCtr.PointstoXML2(tmpPnts, "polygon")

                            tmpPNT = FindCentroid2(tmpPnts)
                            tmpGeoJson = MapSync.GeoLib.Convert.PolygonToJson(tmpPNT.X, tmpPNT.Y, tmpPts)
                            nrow("geometrytype") = "polygon"
                          Catch ex As Exception
                            ' On a polygon conversion failure the row is still inserted, with
                            ' empty geojson and no xlong or ylat.
                            tmpPntOK = False
                          End Try

                        Case "multipolygon", "multipolygonz"
                          Try
                            tmpPnts = GeoListtoMultipolygon(dr1("geolist"))
                            tmpPts = tmpCtr.PointstoXML2(tmpPnts, "polygon")

                            tmpPNT = FindCentroid2(tmpPnts)
                            tmpGeoJson = MapSync.GeoLib.Convert.PolygonToJson(tmpPNT.X, tmpPNT.Y, tmpPts)
                            nrow("geometrytype") = "polygon"
                          Catch ex As Exception
                            tmpPntOK = False
                          End Try
                      End Select
                      tmpCtr = Nothing
                      If tmpPntOK Then
                        nrow("xlong") = tmpPNT.X
                        nrow("ylat") = tmpPNT.Y
                      End If

                      nrow("geojson") = tmpGeoJson
                    Case Else
                      ' Remaining target columns were taken from the source columns, so each has a
                      ' same-named value to copy.
                      nrow(col.Caption) = dr1(col.Caption)
                  End Select
                Next
              End If
            End If

          Next
          Try
            ' Update inserts the new rows. The server then parses geolist as WKT with SRID 4326
            ' into the geo column, and MakeValid and indexing run only if that first update
            ' reports success.
            da.Update(ds, "import")
            Dim theUpdateSql As String = "update [" & theTableName.Replace("]", "]]") & "] set geo = geometry::STGeomFromText(GEOLIST, 4326)"
            If theSQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), theTableName, theUpdateSql) Then
              theUpdateSql = "update [" & theTableName.Replace("]", "]]") & "] set geo = geo.MakeValid()"
              theSQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), theTableName, theUpdateSql)
              CreateLayerIndex(GsGO_CS(True, "60"), item, theTableName)
            End If
            ' The cloud cache is cleared only when a source id is set.
            If m_gis1SourceID = "" Then
            Else
              PostClearCloudCache(m_gis1SourceID, theTableName)
            End If
          Catch ex As Exception
            ' Errors here are only written to debug output, and the layer is still registered
            ' below.
            Debug.WriteLine(ex.Message)
          End Try
        Catch ex As Exception

        End Try
      End If


      ' Point and line families are normalised to "point" and "polyline", while polygon and any
      ' other type pass their lowercased text through.
      Select Case item.SubItems(1).Text.ToLower
        Case "point", "pointz", "multipoint"
          UpdateGsLayer(theTableName, "point", "NewWebLayer")
        Case "linestring", "linestringz", "polyline", "multilinestring", "multilinestringz"
          UpdateGsLayer(theTableName, "polyline", "NewWebLayer")
        Case "polygon"
          UpdateGsLayer(theTableName, item.SubItems(1).Text.ToLower, "NewWebLayer")
        Case Else
          UpdateGsLayer(theTableName, item.SubItems(1).Text.ToLower, "NewWebLayer")
      End Select

    Next

  End Sub

End Class
