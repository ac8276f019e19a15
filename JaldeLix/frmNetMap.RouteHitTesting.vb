Imports GMap.NET
Imports GMap.NET.WindowsForms

Partial Class frmNetMap

    ''' <summary>
    ''' Hit-tests a 20 x 20 pixel square centred on the screen point, 10 pixels to each side, the
    ''' same box FindMarkerFeature uses for markers. The first route that crosses or lies in the
    ''' box is returned, else Nothing.
    ''' </summary>
    Private Function FindRouteFeature(ByVal argMapPoint As PointLatLng, ByVal argScreenPoint As GPoint, ByVal argOverlay As GMapOverlay) As GMapRoute
        Try
            Dim downX As Single = argScreenPoint.X - 10
            Dim downY As Single = argScreenPoint.Y - 10
            Dim LL1 = MainMap.FromLocalToLatLng(downX, downY)
            Dim LL2 = MainMap.FromLocalToLatLng(downX + 20, downY + 20)
            Dim boxPts As New List(Of DotSpatial.Topology.Point)
            boxPts.Add(New DotSpatial.Topology.Point(LL1.Lng, LL1.Lat))
            boxPts.Add(New DotSpatial.Topology.Point(LL2.Lng, LL1.Lat))
            boxPts.Add(New DotSpatial.Topology.Point(LL2.Lng, LL2.Lat))
            boxPts.Add(New DotSpatial.Topology.Point(LL1.Lng, LL2.Lat))
            boxPts.Add(New DotSpatial.Topology.Point(LL1.Lng, LL1.Lat))
            Dim box As New DotSpatial.Topology.Polygon(New DotSpatial.Topology.LinearRing(boxPts))

            For Each rt As GMapRoute In argOverlay.Routes
                Dim linePts As New List(Of DotSpatial.Topology.Point)
                For Each p As PointLatLng In rt.Points
                    linePts.Add(New DotSpatial.Topology.Point(p.Lng, p.Lat))
                Next
                If New DotSpatial.Topology.LineString(linePts).Intersects(box) Then Return rt
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
