Imports GMap.NET
Imports GMap.NET.MapProviders

Partial Public Class clsCacheTiles

#Region "caching runs"
    ''' <summary>
    ''' Every tile over the area at the zoom goes into the grid list.
    ''' </summary>
    Private Sub RunStandardProcess()
        RunTiles(False)
    End Sub
    ''' <summary>
    ''' Only tiles that touch g_FilterPolygon go into the grid list; with the filter off or no
    ''' polygon, every tile does.
    ''' </summary>
    Private Sub RunFilterPolygons()
        RunTiles(m_UseFilterPolygon And Not g_FilterPolygon Is Nothing)
    End Sub

    ''' <summary>
    ''' Fills sGrid with a "zoom,tilex,tiley,minx,miny,maxx,maxy" header and one row a tile (the
    ''' tile's west and east longitude, south and north latitude). Unless the run is grid only, each
    ''' tile is also fetched from the provider and written to root\zoom\x\y.png, and to rootP when
    ''' a package is named; a tile already there is kept unless OverwriteTiles is set. A tile that
    ''' can't be had counts in errCnt and leaves its error in lastError, which the completion shows.
    ''' KillWorker sets all to 0, which stops the run.
    ''' </summary>
    Private Sub RunTiles(ByVal argFilter As Boolean)
        sGrid = New List(Of String)
        sGrid.Add("zoom,tilex,tiley,minx,miny,maxx,maxy")
        writeCnt = 0
        errCnt = 0
        Try
            Dim tiles As List(Of GPoint) = provider.Projection.GetAreaTileList(area, zoom, 0)
            all = tiles.Count

            Dim filterPoly As DotSpatial.Topology.Polygon = Nothing
            If argFilter Then
                Dim ptList As New List(Of DotSpatial.Topology.Point)
                For Each p As PointLatLng In g_FilterPolygon.Points
                    ptList.Add(New DotSpatial.Topology.Point(p.Lng, p.Lat))
                Next
                ' The ring is closed by repeating the first point.
                ptList.Add(New DotSpatial.Topology.Point(g_FilterPolygon.Points(0).Lng, g_FilterPolygon.Points(0).Lat))
                filterPoly = New DotSpatial.Topology.Polygon(New DotSpatial.Topology.LinearRing(ptList))
            End If

            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Dim lastPct As Integer = -1
            For i As Integer = 0 To tiles.Count - 1
                If all = 0 Then Exit For
                Dim t As GPoint = tiles(i)
                Dim north, west, south, east As Double
                PixelXYtoLL(CInt(t.X * 256), CInt(t.Y * 256), zoom, north, west)
                PixelXYtoLL(CInt((t.X + 1) * 256), CInt((t.Y + 1) * 256), zoom, south, east)

                Dim bKeep As Boolean = True
                If Not filterPoly Is Nothing Then
                    Dim tilePts As New List(Of DotSpatial.Topology.Point)
                    tilePts.Add(New DotSpatial.Topology.Point(west, north))
                    tilePts.Add(New DotSpatial.Topology.Point(east, north))
                    tilePts.Add(New DotSpatial.Topology.Point(east, south))
                    tilePts.Add(New DotSpatial.Topology.Point(west, south))
                    tilePts.Add(New DotSpatial.Topology.Point(west, north))
                    bKeep = filterPoly.Intersects(New DotSpatial.Topology.Polygon(New DotSpatial.Topology.LinearRing(tilePts)))
                End If

                If bKeep Then
                    sGrid.Add(zoom.ToString & "," & t.X.ToString & "," & t.Y.ToString & "," &
                              west.ToString(inv) & "," & south.ToString(inv) & "," & east.ToString(inv) & "," & north.ToString(inv))
                    If m_GridOnly Then
                        writeCnt += 1
                    Else
                        SaveTile(t)
                    End If
                End If

                Dim pct As Integer = (i + 1) * 100 \ tiles.Count
                If pct <> lastPct Then
                    lastPct = pct
                    pworker.ReportProgress(pct)
                End If
            Next
        Catch ex As Exception
            lastError = ex
        End Try
    End Sub

    ''' <summary>
    ''' Fetches one tile and writes it to root\zoom\x\y.png (and under rootP when a package is
    ''' named).
    ''' </summary>
    Private Sub SaveTile(ByVal argTile As GPoint)
        Dim sRel As String = "\" & zoom.ToString & "\" & argTile.X.ToString & "\"
        Dim sFile As String = argTile.Y.ToString & ".png"
        If IO.File.Exists(root & sRel & sFile) And Not OverwriteTiles Then Exit Sub

        Dim ex As Exception = Nothing
        Dim img As PureImage = Singleton(Of GMaps).Instance.GetImageFrom(provider, argTile, zoom, ex)
        If img Is Nothing Then
            errCnt += 1
            If ex Is Nothing Then ex = New Exception("No tile " & zoom.ToString & "/" & argTile.X.ToString & "/" & argTile.Y.ToString)
            lastError = ex
            Exit Sub
        End If

        IO.Directory.CreateDirectory(root & sRel)
        IO.File.WriteAllBytes(root & sRel & sFile, img.Data.ToArray)
        If packageNM <> "" Then
            IO.Directory.CreateDirectory(rootP & sRel)
            IO.File.WriteAllBytes(rootP & sRel & sFile, img.Data.ToArray)
        End If
        writeCnt += 1
    End Sub
#End Region

End Class
