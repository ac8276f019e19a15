Imports GMap.NET
Imports GMap.NET.WindowsForms

Partial Class frmNetMap

    ''' <summary>
    ''' Hit-tests a 20 x 20 pixel square centred on the screen point, 10 pixels to each side, the
    ''' same box FindMarkerFeature uses for markers. The first route with a segment inside or
    ''' crossing the box is returned, else Nothing.
    ''' </summary>
    Private Function FindRouteFeature(ByVal argMapPoint As PointLatLng, ByVal argScreenPoint As GPoint, ByVal argOverlay As GMapOverlay) As GMapRoute
        Try
            Dim downX As Single = argScreenPoint.X - 10
            Dim downY As Single = argScreenPoint.Y - 10
            Dim LL1 = MainMap.FromLocalToLatLng(downX, downY)
            Dim LL2 = MainMap.FromLocalToLatLng(downX + 20, downY + 20)
            Dim minLng As Double = Math.Min(LL1.Lng, LL2.Lng), maxLng As Double = Math.Max(LL1.Lng, LL2.Lng)
            Dim minLat As Double = Math.Min(LL1.Lat, LL2.Lat), maxLat As Double = Math.Max(LL1.Lat, LL2.Lat)

            For Each rt As GMapRoute In argOverlay.Routes
                For i As Integer = 0 To rt.Points.Count - 1
                    Dim p1 As PointLatLng = rt.Points(i)
                    Dim p2 As PointLatLng = p1
                    If i < rt.Points.Count - 1 Then p2 = rt.Points(i + 1)
                    If SegmentHitsBox(p1.Lng, p1.Lat, p2.Lng, p2.Lat, minLng, minLat, maxLng, maxLat) Then
                        Return rt
                    End If
                Next
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when the segment (x1,y1)-(x2,y2) has a point inside the box: the segment is clipped
    ''' to the box edges one axis at a time (Liang-Barsky).
    ''' </summary>
    Private Function SegmentHitsBox(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double,
                                    ByVal minX As Double, ByVal minY As Double, ByVal maxX As Double, ByVal maxY As Double) As Boolean
        Dim t0 As Double = 0.0, t1 As Double = 1.0
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1
        Dim p() As Double = {-dx, dx, -dy, dy}
        Dim q() As Double = {x1 - minX, maxX - x1, y1 - minY, maxY - y1}
        For k As Integer = 0 To 3
            If p(k) = 0 Then
                If q(k) < 0 Then Return False
            Else
                Dim r As Double = q(k) / p(k)
                If p(k) < 0 Then
                    If r > t1 Then Return False
                    If r > t0 Then t0 = r
                Else
                    If r < t0 Then Return False
                    If r < t1 Then t1 = r
                End If
            End If
        Next
        Return True
    End Function

End Class
