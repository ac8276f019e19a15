' Publishes a queue of XML layer files into SQL Server tables on a background worker, then reports
' the outcome on the toolbar. For each queued item, DoWork turns the item's text into a table name
' and drops any old table. It reads the file as a schema-typed DataSet, creates the table, and
' copies each row through an ODBC adapter. During the copy it adds WKT, GeoJSON and a center point
' for the declared geometry type, then builds a `geo` column from the WKT in SQL.
' RunWorkerCompleted reads the per-file error message left in `e.Result` and re-enables the
' publish buttons.
Imports System.ComponentModel
Imports System.Xml
Imports Microsoft.SqlServer.Dac
Imports Newtonsoft.Json
Imports MapSync

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Second copy of the publish button; the completion handler re-enables it together with the
    ''' first button.
    ''' </summary>
    Friend WithEvents butPublishXML2 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Second status label; the completion handler writes the same text and color to it as to the
    ''' first label.
    ''' </summary>
    Friend WithEvents labelPublishingXML2 As System.Windows.Forms.ToolStripLabel

    Private Sub m_publishXMLWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_publishXMLWorker.DoWork
        Dim ds As DataSet

        Dim sql As New clsSQLTools

        For Each lvit In m_xmlPublishItems

            ' Example: "Road Lines-2.shp.gse.xml" loses its spaces, then its dashes, then its
            ' suffix, giving the table name "xmllayerRoadLines2".
            Dim n As String = "xmllayer" & Replace(lvit.Text, " ", "")
            n = n.Replace("-", "")
            n = n.Replace(".shp.gse.xml", "")

            Try
                ' A failed drop, for instance when the table doesn't exist yet, is ignored so the
                ' publish can go on.
                sql.DropTable(GsGO_CS(True, "60"), n)
            Catch ex As Exception
            End Try

            ds = New DataSet
            ' `lvit.Name` holds the file path, and ReadSchema takes column types from the file's
            ' inline schema, which the date check below depends on. An exception here is not
            ' caught inside the loop, so it ends the whole run and arrives as `e.Error`.
            ds.ReadXml(lvit.Name, XmlReadMode.ReadSchema)

            If Not ds Is Nothing Then

                '8/16/2017 - try adding dist column
                Try
                    ' `_dist` is added before the table is created, so the table gets a column for
                    ' the polyline length computed later.
                    If DataTableColumnExists(ds.Tables(0), "_dist") = False Then
                        ds.Tables(0).Columns.Add("_dist", GetType(System.Double))
                    End If
                Catch ex As Exception
                End Try

                CreateTableGIS1(ds, n, "")

                Try
                    For Each row In ds.Tables(0).Rows

                        For Each col In ds.Tables(0).Columns
                            ' Any date value that can't be parsed, or whose year is before 1900,
                            ' is replaced with 1/1/1900. For example, 1/1/0001 becomes 1/1/1900.
                            ' Null values are left as they are.
                            If col.DataType.Name.ToLower = "date" Or
                                 col.datatype.name.tolower = "datetime" Then
                                If IsDBNull(row(col)) = False Then
                                    Dim ts As String = row(col)
                                    If IsDate(ts) = False Then
                                        row(col) = "1/1/1900"
                                    Else
                                        If Year(CDate(row(col))) < 1900 Then
                                            row(col) = "1/1/1900"
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' The select list starts with GsID and then takes each source column except
                    ' the geometry columns. Names are bracket-quoted with `]` doubled, so a column
                    ' named "a]b" becomes "[a]]b]".
                    Dim cmd As String = "select GsID, "
                    Dim strObject As String

                    For Each column As DataColumn In ds.Tables(0).Columns
                        strObject = column.Caption.ToLower
                        Select Case strObject
                            ' These columns are skipped here because the fixed list appended next
                            ' supplies or regenerates them, which avoids listing a column twice.
                            Case "geometry", "geometrytype", "geo", "geom", "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "m_arc", "m_arctype", "geolist", "ogc_fid", "xlong", "ylat"
                            Case Else
                                cmd &= "[" & column.Caption.Replace("]", "]]") & "],"
                        End Select

                    Next

                    cmd &= "[xlong],[ylat],[geometrytype],[geojson],[geolist],"
                    ' Removes the comma left after the last fixed column.
                    cmd = cmd.TrimEnd(",")

                    cmd &= " from [" & n.Replace("]", "]]") & "]"

                    '6.16.2017
                    Dim da As New Data.Odbc.OdbcDataAdapter(cmd, New Data.Odbc.OdbcConnection(GsGO_CS(True, "60")))

                    Dim ds2 As New DataSet

                    ' Because the table has just been recreated, this fill mainly gives ds2 the
                    ' table's column layout and gives the adapter a select command for the
                    ' builder.
                    da.Fill(ds2, "import")

                    '6.16.2017
                    Dim cb As New Data.Odbc.OdbcCommandBuilder(da)

                    ' Bracket quoting lets generated commands handle column names that contain
                    ' spaces.
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"

                    Dim cnt As Integer = 0
                    For Each row As DataRow In ds.Tables(0).Rows
                        Dim bAdd As Boolean = True

                        '7.05.2017 no geolist
                        If lvit.SubItems(1).Text.ToLower = "polyline" Or lvit.SubItems(1).Text.ToLower = "linestring" Then
                            ' A line with fewer than two vertices, according to `geocnt`, is not
                            ' copied. If `geocnt` can't be compared, the row is kept.
                            If DataTableColumnExists(ds.Tables(0), "geocnt") Then
                                Try
                                    If row("geocnt") < 2 Then
                                        bAdd = False
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                        If bAdd Then
                            cnt += 1
                            ' Adds an empty row to ds2 and fills it column by column. Columns in
                            ' the first case are not copied from the source, because the `geojson`
                            ' branch sets them.
                            Dim newrow = ds2.Tables(0).Rows.Add()

                            For Each colds2 As DataColumn In ds2.Tables(0).Columns

                                Select Case colds2.Caption.ToLower
                                    Case "geom", "gsid", "_gslabel", "xlong", "ylat", "geometrytype", "xlong1", "ylat1", "geolist1", "geolist", "_dist"
                                    Case "geojson"

                                        Dim geojson As String = ""
                                        Dim geometryText As String = ""

                                        Dim bj As New clsToByteArray

                                        Dim pt As PNT2D

                                        Select Case lvit.SubItems(1).Text.ToLower
                                            Case "point"
                                                pt.X = row("x1")
                                                pt.Y = row("y1")
                                                ' Invariant culture keeps a period as the decimal
                                                ' separator in the WKT whatever the locale, for
                                                ' example "point (-81.5 41.2)".
                                                newrow("geolist") = "point (" & Convert.ToString(row("x1"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(row("y1"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                                                geojson = GeoLib.Convert.PointToJson(pt.X, pt.Y)
                                                newrow("geometrytype") = "point"
                                            Case "polyline", "linestring"
                                                Try
                                                    geometryText = row("geometry")
                                                    Dim p2d As PNT2D()
                                                    ' The geometry text is parsed into points. Those
                                                    ' points give the WKT list, the midpoint used as the
                                                    ' center, and the distance stored in `_dist`.
                                                    p2d = modJaldeLix.GetPNTF(geometryText)

                                                    newrow("geolist") = modJaldeLix.GetGeomList("polyline", p2d)

                                                    pt = GetMidPointofPolyline2(p2d)
                                                    geojson = GeoLib.Convert.PolylineToJson(pt.X, pt.Y, geometryText)
                                                    newrow("geometrytype") = "polyline"

                                                    newrow("_dist") = MeasureDistanceLL2(p2d)

                                                Catch ex As Exception
                                                    ' If any step fails, the row is removed so the
                                                    ' adapter will not insert a line row without its
                                                    ' geometry.
                                                    ds2.Tables(0).Rows.Remove(newrow)
                                                End Try

                                            Case "polygon"
                                                Try
                                                    geometryText = row("geometry")
                                                    Dim p2d As PNT2D()
                                                    p2d = modJaldeLix.GetPNTF(geometryText)

                                                    ' Closes the ring when the first and last points
                                                    ' differ. For example, A,B,C,D becomes A,B,C,D,A,
                                                    ' growing the array from 4 to 5 points.
                                                    If p2d(0).X <> p2d(p2d.Length - 1).X Or
                                                        p2d(0).Y <> p2d(p2d.Length - 1).Y Then
                                                        ReDim Preserve p2d(p2d.Length)
                                                        p2d(p2d.Length - 1).X = p2d(0).X
                                                        p2d(p2d.Length - 1).Y = p2d(0).Y
                                                    End If

                                                    For Each pt In p2d
                                                        If pt.X = 0 Or pt.Y = 0 Then
                                                        End If
                                                    Next

                                                    newrow("geolist") = modJaldeLix.GetGeomList("polygon", p2d)

                                                    ' The centroid becomes the polygon's center, written
                                                    ' to `xlong`/`ylat` below.
                                                    pt = FindCentroid2(p2d)
                                                    geojson = GeoLib.Convert.PolygonToJson(pt.X, pt.Y, geometryText)
                                                    newrow("geometrytype") = "polygon"

                                                Catch ex As Exception
                                                End Try

                                        End Select

                                        ' `pt` holds the center for the row's geometry type: x1/y1
                                        ' for a point, the midpoint for a polyline, or the
                                        ' centroid for a polygon.
                                        newrow("xlong") = pt.X
                                        newrow("ylat") = pt.Y
                                        newrow("geojson") = geojson
                                    Case Else

                                        '8-18-2017
                                        If IsDBNull(row(colds2.Caption)) = False Then
                                            ' Strings longer than 250 characters are cut to their
                                            ' first 245. For example, a 300-character value is
                                            ' stored as 245 characters.
                                            If Len(row(colds2.Caption).ToString) > 250 Then
                                                Debug.WriteLine(Len(row(colds2.Caption).ToString))
                                                newrow(colds2.Caption) = (Mid(row(colds2.Caption).ToString, 1, 245))
                                                Debug.WriteLine(Len(newrow(colds2.Caption).ToString))
                                            Else
                                                newrow(colds2.Caption) = row(colds2.Caption)
                                            End If
                                        Else
                                            newrow(colds2.Caption) = row(colds2.Caption)
                                        End If
                                End Select
                            Next
                        End If
                    Next

                    Try
                        ' Sends the added rows as inserts. The following update then builds `geo`
                        ' from the stored WKT with SRID 4326.
                        da.Update(ds2, "import")

                        Dim cmd2 As String = "update [" & n.Replace("]", "]]") & "]" &
                            " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                        ' MakeValid and index creation run only if the geometry update succeeded.
                        If sql.UpdateODBCTable2(GsGO_CS(True, "60"), n, cmd2) = True Then
                            cmd2 = "update [" & n.Replace("]", "]]") & "] set geo = geo.MakeValid()"
                            sql.UpdateODBCTable2(GsGO_CS(True, "60"), n, cmd2)
                            CreateLayerIndex(GsGO_CS(True, "60"), lvit, n)
                        End If

                        ' The cloud cache is cleared only when a source ID has been set.
                        If m_gis1SourceID = "" Then
                            'do nothing...
                        Else
                            PostClearCloudCache(m_gis1SourceID, n)
                        End If

                    Catch ex As Exception
                        ' Rethrowing passes the error to the outer handler after the Finally block
                        ' has disposed the builder, connection and adapter.
                        Throw
                    Finally
                        cb.Dispose()
                        da.SelectCommand.Connection.Dispose()
                        da.Dispose()
                    End Try

                Catch ex As Exception
                    ' Records the message and moves on to the next file, which skips UpdateGsLayer
                    ' for this one. A later file that succeeds does not clear `e.Result`, so the
                    ' run still ends as failed with the last recorded message.
                    e.Result = ex.Message
                    Continue For
                End Try

            End If

            ' Runs for every file whose steps above did not fail.
            UpdateGsLayer(n, lvit.SubItems(1).Text.ToLower, "NewWebLayer")

        Next

    End Sub

    Private Sub m_publishXMLWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishXMLWorker.RunWorkerCompleted
        ' A run counts as complete when no exception escaped DoWork and no file left a message.
        ' Cancelled is tested first because reading Result on a cancelled run throws an exception.
        If e.Error Is Nothing AndAlso (e.Cancelled OrElse e.Result Is Nothing) Then
            labelPublishingXML.Text = "Publish Complete..."
            labelPublishingXML2.Text = "Publish Complete..."
            labelPublishingXML.ForeColor = Color.Green
            labelPublishingXML2.ForeColor = Color.Green
        Else
            ' Shows the escaped exception's message if there was one, otherwise the last per-file
            ' message.
            labelPublishingXML.Text = "Publish Failed: " & If(e.Error Is Nothing, e.Result, e.Error.Message)
            labelPublishingXML2.Text = "Publish Failed: " & If(e.Error Is Nothing, e.Result, e.Error.Message)
            labelPublishingXML.ForeColor = Color.Red
            labelPublishingXML2.ForeColor = Color.Red
        End If
        ' The buttons are re-enabled whether the run succeeded or failed.
        butPublishXML.Enabled = True
        butPublishXML2.Enabled = True
        butPublishSyncXML.Enabled = True
    End Sub


End Class
