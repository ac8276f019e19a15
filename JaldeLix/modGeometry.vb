Imports DotSpatial.Projections

Module modGeometry
  '+ Km
  Private Const C_RADIUS_EARTH_KM As Double = 6371.1D
  '+ Miles
  Private Const C_RADIUS_EARTH_MI As Double = 3958.82D
  '+ Pi
  Private Const C_PI As Double = 3.14159265358979D

  ''' <summary>
  ''' The three vertices of one triangle from Triangulate, kept in the order given.
  ''' </summary>
  Friend Class Triangle
    '+ Array of vertices (for creating Triangles).
    Friend Points() As PointF

    Friend Sub New(ByVal p0 As PointF, ByVal p1 As PointF, _
      ByVal p2 As PointF)
      ReDim Points(2)
      Points(0) = p0
      Points(1) = p1
      Points(2) = p2
    End Sub
  End Class

  ''' <summary>
  ''' Converts one NAD83 longitude/latitude to Kentucky South state plane (FIPS 1602) in feet.
  ''' </summary>
  Friend Function NAD83toKYSouthZone(ByVal argX As Double, ByVal argY As Double) As PNT2D
    Dim xy As New PNT2D
    Dim source As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckySouthFIPS1602Feet
    'gets latitude, longitude, etc arrays and outputs  
    Dim aPSG As Double() = New Double(1) {}
    ' X is longitude and Y latitude; the array holds X before Y.
    aPSG(0) = argX
    aPSG(1) = argY
    Dim PSG_aprx As Double() = New Double(0) {}
    PSG_aprx(0) = 1   'no approx
    ' ReprojectPoints works in place on the interleaved X,Y array, so results are read back from
    ' aPSG. aPSG.Length / 2 is the Double 1.0, converted to an Integer point count of 1, starting
    ' at index 0. PSG_aprx is passed as the Z array, one value per point.
    Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
    xy.X = aPSG(0)
    xy.Y = aPSG(1)
    Return xy
  End Function

  Friend Function NAD83toPROJ4(ByVal argX As Double, ByVal argY As Double, ByVal argProj4 As String) As PNT2D
    Dim xy As New PNT2D
    Dim source As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim dest As ProjectionInfo = ProjectionInfo.FromProj4String(argProj4)
    xy.X = argX
    xy.Y = argY
    'gets latitude, longitude, etc arrays and outputs  
    Dim aPSG As Double() = New Double(1) {}
    aPSG(0) = xy.X
    aPSG(1) = xy.Y
    Dim PSG_aprx As Double() = New Double(0) {}
    PSG_aprx(0) = 1   'no approx
    Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
    xy.X = aPSG(0)
    xy.Y = aPSG(1)
    Return xy
  End Function

  Friend Function PROJ4toNAD83(ByVal argX As Double, ByVal argY As Double, ByVal argProj4 As String) As PNT2D
    Dim xy As New PNT2D
    ' An empty Proj4 string returns the input unchanged. NAD83toPROJ4 has no such check and passes
    ' the string straight to FromProj4String.
    If argProj4 = "" Then xy.X = argX : xy.Y = argY : Return xy
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim source As ProjectionInfo = ProjectionInfo.FromProj4String(argProj4)
    'gets latitude, longitude, etc arrays and outputs  
    Dim aPSG As Double() = New Double(1) {}
    aPSG(0) = argX
    aPSG(1) = argY
    Dim PSG_aprx As Double() = New Double(0) {}
    PSG_aprx(0) = 1   'no approx
    Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
    xy.X = aPSG(0)
    xy.Y = aPSG(1)
    Return xy
  End Function

  ''' <summary>
  ''' Same in-place reprojection as NAD83toKYSouthZone, to the North zone (FIPS 1601).
  ''' </summary>
  Friend Function NAD83toKYNorthZone(ByVal argX As Double, ByVal argY As Double) As PNT2D
    Dim xy As New PNT2D
    Dim source As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyNorthFIPS1601Feet
    'gets latitude, longitude, etc arrays and outputs  
    Dim aPSG As Double() = New Double(1) {}
    aPSG(0) = argX
    aPSG(1) = argY
    Dim PSG_aprx As Double() = New Double(0) {}
    PSG_aprx(0) = 1   'no approx
    Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
    xy.X = aPSG(0)
    xy.Y = aPSG(1)
    Return xy
  End Function
  ''' <summary>
  ''' Same in-place reprojection as NAD83toKYSouthZone, to the single zone (FIPS 1600).
  ''' </summary>
  Friend Function NAD83toKYSingleZone(ByVal argX As Double, ByVal argY As Double) As PNT2D
    Dim xy As New PNT2D
    Dim source As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
    'gets latitude, longitude, etc arrays and outputs  
    Dim aPSG As Double() = New Double(1) {}
    aPSG(0) = argX
    aPSG(1) = argY
    Dim PSG_aprx As Double() = New Double(0) {}
    PSG_aprx(0) = 1   'no approx
    Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
    xy.X = aPSG(0)
    xy.Y = aPSG(1)
    Return xy
  End Function

  Friend Function NAD83PointstoUTMFeet(ByVal argPnts() As PNT2D) As PNT2D()
    Dim xy As PNT2D
    For i As Integer = 0 To argPnts.Length - 1
      xy = ProjectLLtoUTM2(argPnts(i), 9999)
      ' 39.37 / 12 converts meters to feet (39.37 inches per meter), so 1000 m becomes 3280.83 ft.
      xy.X = 39.37 * xy.X / 12
      xy.Y = 39.37 * xy.Y / 12
      ' Writes back into argPnts, so the caller's array is converted in place and the same array
      ' is returned.
      argPnts(i) = xy
    Next i
    Return argPnts
  End Function

  Friend Function NAD83PointstoKYSingleZone(ByVal argPnts() As PNT2D) As PNT2D()
    Dim xy As New PNT2D
    Dim source As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
    For i As Integer = 0 To argPnts.Length - 1
      'gets latitude, longitude, etc arrays and outputs  
      Dim aPSG As Double() = New Double(1) {}
      aPSG(0) = argPnts(i).X
      aPSG(1) = argPnts(i).Y
      Dim PSG_aprx As Double() = New Double(0) {}
      PSG_aprx(0) = 1   'no approx
      Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
      xy.X = aPSG(0)
      xy.Y = aPSG(1)
      ' Also overwrites argPnts in place. xy is a structure, so each assignment stores a copy and
      ' reusing xy across iterations is fine.
      argPnts(i) = xy
    Next i
    Return argPnts
  End Function

  Friend Function UTMPointstoNAD83(ByVal argPnts() As PNT2D, ByVal argZone As Integer) As PNT2D()
    Dim uz As New DeedUTM
    Dim xy As PNT2D
    Dim pntreturns(argPnts.Length - 1) As PNT2D
    For i As Integer = 0 To argPnts.Length - 1
      ' Reverses the feet conversion of NAD83PointstoUTMFeet, turning feet back into meters.
      ' argZone applies to every point. Results go into a new array, so the input is left
      ' untouched.
      uz.pnt2d.X = argPnts(i).X * 12 / 39.37
      uz.pnt2d.Y = argPnts(i).Y * 12 / 39.37
      uz.iZone = argZone
      xy = ProjectUTMtoLL2(uz)
      pntreturns(i) = xy
    Next i
    Return pntreturns
  End Function

  Friend Function KYSingleZonePointstoNAD83(ByVal argPnts() As PNT2D) As PNT2D()
    Dim xy As New PNT2D
    Dim dest As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
    Dim source As ProjectionInfo = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
    ' A new array, so argPnts keeps its state plane values.
    Dim returnPnts(argPnts.Length - 1) As PNT2D
    For i As Integer = 0 To argPnts.Length - 1
      'gets latitude, longitude, etc arrays and outputs  
      Dim aPSG As Double() = New Double(1) {}
      aPSG(0) = argPnts(i).X
      aPSG(1) = argPnts(i).Y
      Dim PSG_aprx As Double() = New Double(0) {}
      PSG_aprx(0) = 1   'no approx
      Reproject.ReprojectPoints(aPSG, PSG_aprx, source, dest, 0, aPSG.Length / 2)
      xy.X = aPSG(0)
      xy.Y = aPSG(1)
      returnPnts(i) = xy
    Next i
    Return returnPnts
  End Function


  '============================================================================
  '++ Takes a line and a base distance (Station) and returns the point that matches
  '   Returns PNT2D (-1,-1) if nomatch
  Friend Function FindStationPoint(ByVal argPnts() As PNT2D, ByVal argStation As Double) As PNT2D
    Dim pntReturn As PNT2D
    pntReturn.X = -1
    pntReturn.Y = -1
    Dim dSofar As Double  '++ Distance so far
    Dim d As Double       '++ Calculated segmet length from DistanceBetween Function
    Dim pntArr(1) As PNT2D  '++ Need to pass in array to Distancebetween Function
    '++ Loop to add line segment distances to get a total distance at each node
    For i As Integer = 0 To argPnts.Length - 2
      pntArr(0) = argPnts(i)
      pntArr(1) = argPnts(i + 1)
      d = MeasureDistance2(pntArr)
      ' Because of >=, a station that falls exactly on a vertex lands at the end (p = 1) of the
      ' earlier segment. A station beyond the total length leaves the loop and returns (-1,-1).
      If dSofar + d >= argStation Then
        '++ If we are in the last line segment then do computation
        Dim p As Double  '++ Used to compute the % of distance between two points
        ' Fraction along this segment. Example: for (0,0),(10,0),(10,10) and station 15, the first
        ' segment ends at 10, so p = (15 - 10) / 10 = 0.5 and the point is (10,5). A negative
        ' station gives p < 0, a point before the start.
        p = (argStation - dSofar) / d
        pntReturn.X = p * (pntArr(1).X - pntArr(0).X)
        pntReturn.X = pntArr(0).X + pntReturn.X
        pntReturn.Y = p * (pntArr(1).Y - pntArr(0).Y)
        pntReturn.Y = pntArr(0).Y + pntReturn.Y
        Return pntReturn  '++ we have the addkable distance
      Else
        dSofar += d  '++ Add the distance and then go around again with the next line segment
      End If
    Next
    Return pntReturn '++ will return -1,-1 if no answer is found
  End Function
  '++ Takes a line and creates stations at even intervals 
  Friend Function StationLinebyValue(ByVal argPnts() As PNT2D, ByVal argInterval As Double) As PNT2D()
    Dim sofar As Double   ' The total length sofar
    Dim ir As New List(Of PNT2D)
    ir.Add(argPnts(0))   ' always add first point 
    Dim TL As Double = MeasureDistance2(argPnts)
    ' Int truncates, so only full intervals become stations. A 25-unit line at interval 10 gives
    ' stations at 10 and 20, plus both ends, for four points. argInterval must be positive,
    ' because zero makes the quotient infinite and the Integer conversion throws.
    Dim npts As Integer = Int(TL / argInterval)
    ' make sure we don't exceed the total length in case of rounding errors 
    For i As Integer = 0 To npts - 1
      sofar += argInterval
      If sofar > TL Then sofar = TL
      Dim p As PNT2D = FindStationPoint(argPnts, sofar)
      ir.Add(p)
    Next i
    ' When the length is an exact multiple of the interval, the last station already sits at the
    ' end, so that point appears twice.
    ir.Add(argPnts(argPnts.Length - 1)) ' always add last point 
    Dim returnPnts(ir.Count - 1) As PNT2D
    For i As Integer = 0 To ir.Count - 1
      returnPnts(i) = ir(i)
    Next i
    Return returnPnts
  End Function

  ''' <summary>
  ''' Haversine distance on a sphere of C_RADIUS_EARTH_MI or C_RADIUS_EARTH_KM. Latitude comes
  ''' first, so callers holding X/Y pass Y before X. One degree of latitude at constant longitude
  ''' gives 0.017453 rad × 3958.82 ≈ 69.09 miles.
  ''' </summary>
  Friend Function GreatCircleDistance(ByVal Latitude1 As Double, ByVal Longitude1 As Double, ByVal Latitude2 As Double, ByVal Longitude2 As Double, ByVal ValuesAsDecimalDegrees As Boolean, ByVal ResultAsMiles As Boolean) As Double
    Dim Factor As Double
    Dim Lat1 As Double
    Dim Lng1 As Double
    Dim Lat2 As Double
    Dim Lng2 As Double
    Dim dblTemp As Double

    ' convert source coordinates to radians... 
    If ValuesAsDecimalDegrees Then
      Factor = 1
    Else
      Factor = 24
    End If
    Lat1 = Latitude1 * Factor
    Lng1 = Longitude1 * Factor
    Lat2 = Latitude2 * Factor
    Lng2 = Longitude2 * Factor
    Lat1 = Lat1 / 180 * C_PI
    Lat2 = Lat2 / 180 * C_PI
    Lng1 = Lng1 / 180 * C_PI
    Lng2 = Lng2 / 180 * C_PI
    ' calculate angular distance... 
    dblTemp = 2 * ArcSin(Math.Sqrt((Math.Sin((Lat1 - Lat2) / 2) ^ 2) + Math.Cos(Lat1) * Math.Cos(Lat2) * (Math.Sin((Lng1 - Lng2) / 2) ^ 2)))

    ' return result... 
    If ResultAsMiles Then
      GreatCircleDistance = dblTemp * C_RADIUS_EARTH_MI
    Else
      GreatCircleDistance = dblTemp * C_RADIUS_EARTH_KM
    End If
  End Function

  ''' <summary>
  ''' Computes asin(X) = atan(X / sqrt(1 - X²)) for X in -1..1. At exactly 1 the divide yields
  ''' Infinity and Atan returns π/2; past 1 the square root is NaN.
  ''' </summary>
  Friend Function ArcSin(ByVal X As Double) As Double
    ArcSin = Math.Atan(X / Math.Sqrt(-X * X + 1))
  End Function

  Public Function FindCentroid(ByVal points() As PointF) As PointF
    ' Find the centroid.
    Dim X As Double = 0
    Dim Y As Double = 0
    Dim second_factor As Double = 0
    ' The loop stops at Length - 2, so the closing edge counts only when the last point repeats
    ' the first. GetArea2 wraps on its own, so pass a closed ring. Example:
    ' (0,0),(2,0),(2,2),(0,2),(0,0) sums to 24 in both X and Y, and 6 × area 4 = 24 gives (1,1).
    For i As Integer = 0 To points.Length - 2
      second_factor = points(i).X * points(i + 1).Y - _
          points(i + 1).X * points(i).Y
      X += (points(i).X + points(i + 1).X) * second_factor
      Y += (points(i).Y + points(i + 1).Y) * second_factor
    Next i

    ' Divide by 6 times the polygon's area.
    Dim polygon_area As Double = GetArea2(points)
    ' A zero area (collinear points or fewer than three distinct points) makes this a division by
    ' zero, giving Infinity or NaN.
    X /= (6 * polygon_area)
    Y /= (6 * polygon_area)

    ' If the values are negative, the polygon is
    ' oriented counterclockwise so reverse the signs.
    If X < 0 Then
      ' GetArea2 is never negative, so the orientation sign stays in the sums. Flipping on X alone
      ' assumes the real centroid has a positive X.
      X = -X
      Y = -Y
    End If

    Return New PointF(X, Y)
  End Function

  Public Function FindCentroid2(ByVal points() As PNT2D) As PNT2D
    ' Works on a copy so the caller's points keep their signs. Coordinates are mirrored to
    ' positive values here and the signs of points(0) are put back later, so this holds only when
    ' every vertex shares points(0)'s sign on each axis.
    Dim pts() As PNT2D = New PNT2D(points.Length - 1) {}
    '++ need to make X,Y positive values to get area and centroid 
    For i As Integer = 0 To points.Length - 1
      pts(i).X = points(i).X
      pts(i).Y = points(i).Y
      If pts(i).X < 0 Then pts(i).X *= -1
      If pts(i).Y < 0 Then pts(i).Y *= -1
    Next
    ' Find the centroid.
    Dim X As Double = 0
    Dim Y As Double = 0
    Dim second_factor As Double = 0
    For i As Integer = 0 To pts.Length - 2
      second_factor = pts(i).X * pts(i + 1).Y - _
          pts(i + 1).X * pts(i).Y
      X += (pts(i).X + pts(i + 1).X) * second_factor
      Y += (pts(i).Y + pts(i + 1).Y) * second_factor
    Next i

    ' Divide by 6 times the polygon's area.
    Dim polygon_area As Double = GetArea2D(pts)
    X /= (6 * polygon_area)
    Y /= (6 * polygon_area)

    ' If the values are negative, the polygon is
    ' oriented counterclockwise so reverse the signs.
    If X < 0 Then
      X = -X
      Y = -Y
    End If
    '++check to make sure the point is in the polygon
    If points(0).X < 0 And X > 0 Then
      ' Puts back the sign of points(0). The centroid of the mirrored shape is the mirror of the
      ' real centroid.
      X = -1 * X
    ElseIf points(0).X > 0 And X < 0 Then
      X = -1 * X
    End If
    '++check to make sure the point is in the polygon
    If points(0).Y < 0 And Y > 0 Then
      Y = -1 * Y
    ElseIf points(0).Y > 0 And Y < 0 Then
      Y = -1 * Y
    End If
    FindCentroid2.X = X : FindCentroid2.Y = Y
    ' For a concave outline the centroid can fall outside the shape; in that case the first vertex
    ' is returned instead.
    If Not PointInPolygon2(points, FindCentroid2.X, FindCentroid2.Y) Then
      FindCentroid2.X = points(0).X : FindCentroid2.Y = points(0).Y
    End If
    Return FindCentroid2
  End Function

  Friend Function GetDistance2(ByVal argPT1 As PNT2D, ByVal argPT2 As PNT2D) As Double
    Dim tpnts(1) As PNT2D
    tpnts(0) = argPT1
    tpnts(1) = argPT2
    Return MeasureDistance2(tpnts)
  End Function

  Friend Function GetDistance(ByVal argPT1 As PointF, ByVal argPT2 As PointF) As Double
    Dim tpnts(1) As PointF
    tpnts(0) = argPT1
    tpnts(1) = argPT2
    Return MeasureDistance(tpnts)
  End Function

  ''' <summary>
  ''' An inclusive bounding-box test. Callers use it on a perpendicular foot, which lies on or near
  ''' the line, so inside the box means on the segment. When both ends share an X or a Y, the test
  ''' value must match it exactly.
  ''' </summary>
  Friend Function PointisBetween(ByVal argP1F As PointF, ByVal argP2f As PointF, ByVal argTest As PointF) As Boolean
    '++ test x,y then find percent of x or y and then % verifies y or x to see if point is ok 
    Try
      Dim ret As Boolean = True
      '++ Test for X coordinates
      If argP1F.X < argP2f.X Then
        '++ Test for point between X coords  Point 2 is +X of Point1 
        If argTest.X >= argP1F.X And argTest.X <= argP2f.X Then
        Else
          ret = False
        End If
      Else
        '++ Same as test 1 just with X's switched
        If argTest.X >= argP2f.X And argTest.X <= argP1F.X Then
        Else
          ret = False
        End If
      End If
      '++ Test for Y coordinates
      If argP1F.Y < argP2f.Y Then
        '++ Test for point between Y coords  Point 2 is +y of Point1 
        If argTest.Y >= argP1F.Y And argTest.Y <= argP2f.Y Then
        Else
          ret = False
        End If
      Else
        '++ Same as test 1 just with y's switched
        If argTest.Y >= argP2f.Y And argTest.Y <= argP1F.Y Then
        Else
          ret = False
        End If
      End If
      Return ret
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Same test for PNT2D longitude/latitude pairs.
  ''' </summary>
  Friend Function PointisBetweenLL(ByVal argP1F As PNT2D, ByVal argP2f As PNT2D, ByVal argTest As PNT2D) As Boolean
    '++ test x,y then find percent of x or y and then % verifies y or x to see if point is ok 
    Try
      Dim ret As Boolean = True
      '++ Test for X coordinates
      If argP1F.X < argP2f.X Then
        '++ Test for point between X coords  Point 2 is +X of Point1 
        If argTest.X >= argP1F.X And argTest.X <= argP2f.X Then
        Else
          ret = False
        End If
      Else
        '++ Same as test 1 just with X's switched
        If argTest.X >= argP2f.X And argTest.X <= argP1F.X Then
        Else
          ret = False
        End If
      End If
      '++ Test for Y coordinates
      If argP1F.Y < argP2f.Y Then
        '++ Test for point between Y coords  Point 2 is +y of Point1 
        If argTest.Y >= argP1F.Y And argTest.Y <= argP2f.Y Then
        Else
          ret = False
        End If
      Else
        '++ Same as test 1 just with y's switched
        If argTest.Y >= argP2f.Y And argTest.Y <= argP1F.Y Then
        Else
          ret = False
        End If
      End If
      Return ret
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Smallest distance in feet from (x, y) to the polyline, taken over the vertices and over the
  ''' perpendicular feet that land inside a segment. Feet are found by treating longitude/latitude
  ''' as planar; only the final length is great-circle. Returns
  ''' 99999999 for an empty array and -1 on an exception.
  ''' </summary>
  Public Function DistancetoPLineLL(ByVal points() As PNT2D, ByVal x As Double, ByVal y As Double) As Double
    Try
      Dim ret As Double = 0
      Dim tDist As Double = 0
      Dim minDist As Double = 9999999999.0
      For Each p As PNT2D In points
        ' GreatCircleDistance takes latitude first, hence Y before X. Multiplying the miles result
        ' by 5280 gives feet.
        tDist = GreatCircleDistance(p.Y, p.X, y, x, True, True)
        tDist *= 5280
        If tDist < minDist Then
          minDist = tDist
        End If
      Next
      For i As Integer = 0 To points.Length - 2
        Dim p1 As PNT2D = points(i)
        Dim p2 As PNT2D = points(i + 1)
        Dim retX As Double = 0
        Dim retY As Double = 0
        Dim p3 As PNT2D
        p3.X = x : p3.Y = y

        If GetPerpLL(retX, retY, p1, p2, p3) Then
          Dim pt As New PNT2D
          pt.X = retX
          pt.Y = retY
          If PointisBetweenLL(p1, p2, pt) Then
            Dim pp1 As New PNT2D
            pp1.X = x
            pp1.Y = y
            Dim pp2 As New PNT2D
            pp2.X = retX
            pp2.Y = retY
            tDist = GetDistance2(pp1, pp2)
            '+ Test lower and upper bounds 
            tDist = GreatCircleDistance(y, x, retY, retX, True, True)
            tDist = tDist * 5280
            If tDist < minDist Then
              minDist = tDist
            End If
          End If
        End If
      Next
      If minDist = 9999999999.0 Then
        minDist = 99999999
      End If
      ret = minDist
      Return ret
    Catch ex As Exception
    End Try
    Return -1
  End Function

  ''' <summary>
  ''' Planar version of DistancetoPLineLL. The result is in input units, with the same 99999999 and
  ''' -1 returns.
  ''' </summary>
  Public Function DistancetoPLine(ByVal points() As PointF, ByVal x As Double, ByVal y As Double) As Double
    Try
      Dim ret As Double = 0
      Dim tDist As Double = 0
      Dim minDist As Double = 9999999999.0
      For Each p As PointF In points
        tDist = GetDistance(p, New PointF(x, y))
        If tDist < minDist Then
          minDist = tDist
        End If
      Next
      For i As Integer = 0 To points.Length - 2
        Dim p1 As PointF = points(i)
        Dim p2 As PointF = points(i + 1)
        Dim retX As Double = 0
        Dim retY As Double = 0
        If GetPerp(retX, retY, p1, p2, New PointF(x, y)) Then
          If PointisBetween(p1, p2, New PointF(retX, retY)) Then
            tDist = GetDistance(New PointF(x, y), New PointF(retX, retY))
            '+ Test lower and upper bounds 
            If tDist < minDist Then
              minDist = tDist
            End If
          End If
        End If
      Next
      If minDist = 9999999999.0 Then
        minDist = 99999999
      End If
      ret = minDist
      Return ret
    Catch ex As Exception
    End Try
    Return -1
  End Function

  '++ Returns point mid way along the polyline whether between vertices or not 
  Public Function GetMidPointofPolyline(ByVal points() As PointF) As PointF
    Try
      ' Half the total planar length; the walk stops on the segment that passes it. Example:
      ' (0,0),(4,0),(4,2) totals 6 and half is 3, inside the first segment, giving (3,0). A single
      ' point returns itself.
      Dim TLen As Double = MeasureDistance(points)
      TLen /= 2
      Dim sofarD As Double = 0
      Dim dDist As Double
      Dim p1 As PointF, p2 As PointF
      Dim tLen2 As Double  '++ section length 
      Dim sdistance As Double = 0  '++ distance to add to point 
      Dim pntMid As New PointF
      For i As Integer = 0 To points.Length - 2
        dDist = GetDistance(points(i), points(i + 1))
        ' Strict > leaves the exact-vertex case to the next branch. For (0,0),(2,0),(2,2), the
        ' half length 2 is reached exactly at (2,0).
        If sofarD + dDist > TLen Then
          '++ our point is on this segment 
          p1 = points(i)
          p2 = points(i + 1)
          tLen2 = TLen - sofarD
          ' sdistance ends up as the X coordinate and ydistance as the Y coordinate.
          sdistance = (p2.X - p1.X) * (tLen2 / dDist)
          sdistance = p1.X + sdistance
          Dim ydistance As Double = (p2.Y - p1.Y) * (tLen2 / dDist)
          ydistance = p1.Y + ydistance
          pntMid = New PointF(sdistance, ydistance)
          Return pntMid
        ElseIf sofarD + dDist = TLen Then
          '++ lucky hit on vertex 
          p2 = points(i + 1)
          sdistance = p2.X
          Dim ydistance As Double = p2.Y
          pntMid = New PointF(sdistance, ydistance)
          Return pntMid
        Else
          sofarD += dDist
        End If
      Next
      Return points(0)  ' should never get here 
    Catch ex As Exception
      Return points(0)
    End Try
  End Function

  '+ as above but using PNT2D rather then PointF
  Public Function GetMidPointofPolyline2(ByVal points() As PNT2D) As PNT2D
    ' PNT2D version of GetMidPointofPolyline.
    Try
      Dim TLen As Double = MeasureDistance2(points)
      TLen /= 2
      Dim sofarD As Double = 0
      Dim dDist As Double
      Dim p1 As PNT2D, p2 As PNT2D
      Dim tLen2 As Double  '++ section length 
      Dim sdistance As Double = 0  '++ distance to add to point 
      Dim pntMid As New PNT2D
      For i As Integer = 0 To points.Length - 2
        dDist = GetDistance2(points(i), points(i + 1))
        If sofarD + dDist > TLen Then
          '++ our point is on this segment 
          p1 = points(i)
          p2 = points(i + 1)
          tLen2 = TLen - sofarD
          sdistance = (p2.X - p1.X) * (tLen2 / dDist)
          sdistance = p1.X + sdistance
          Dim ydistance As Double = (p2.Y - p1.Y) * (tLen2 / dDist)
          ydistance = p1.Y + ydistance
          pntMid.X = sdistance : pntMid.Y = ydistance
          Return pntMid
        ElseIf sofarD + dDist = TLen Then
          '++ lucky hit on vertex 
          p2 = points(i + 1)
          sdistance = p2.X
          Dim ydistance As Double = p2.Y
          pntMid.X = sdistance : pntMid.Y = ydistance
          Return pntMid
        Else
          sofarD += dDist
        End If
      Next
      Return points(0)  ' should never get here 
    Catch ex As Exception
      Return points(0)
    End Try
  End Function

  Public Function PointInPolygon2(ByVal points() As PNT2D, ByVal X As Double, ByVal Y As Double) As Boolean
    '+ uses fastest method to test if point is in polygon
    Dim i2 As Integer = points.Length - 1
    ' Sums the signed angle each edge turns through as seen from (X, Y), starting with the closing
    ' edge. Inside, the total is about ±2π (6.283); outside it is about 0, so the cutoff of 6
    ' leaves room for rounding. A ring that repeats its first point adds a zero angle.
    Dim Angle As Double = GetAngle(points(i2).X, points(i2).Y, X, Y, points(0).X, points(0).Y)
    For i As Integer = 0 To i2 - 1
      Angle += GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
    Next i
    ' Return True if the total angle is nonzero.
    Return (Math.Abs(Angle) > 6)
  End Function

  Public Function PointInPolygon(ByVal points() As PointF, ByVal X As Double, ByVal Y As Double) As Boolean
    ' Return True if the point is in the polygon.
    '+ uses fastest method to test if point is in polygon
    Dim i2 As Integer = points.Length - 1
    ' Same winding sum as PointInPolygon2, but any total above 0.000001 counts as inside. FormsEar
    ' calls this with a three-point triangle.
    Dim Angle As Double = GetAngle(points(i2).X, points(i2).Y, X, Y, points(0).X, points(0).Y)
    For i As Integer = 0 To i2 - 1
      Angle += GetAngle(points(i).X, points(i).Y, X, Y, points(i + 1).X, points(i + 1).Y)
    Next i
    ' Return True if the total angle is nonzero.
    Return (Math.Abs(Angle) > 0.000001)
  End Function

  ''' <summary>
  ''' Returns the index i of the segment (points i to i+1) whose perpendicular foot lies within it
  ''' and is nearest the pick. Returns -1 when no foot lands on any segment.
  ''' </summary>
  Friend Function FindClosestSegment(ByVal argPTS() As PointF, ByVal argPick As PointF) As Integer
    Try
      Dim iret As Integer = -1  '++ refers to line segment and can also be the first vertice
      Dim P1 As PointF, P2 As PointF
      Dim minDist As Double = 9999999999.0
      Dim ret As New PointF(0, 0)
      '++ find closest perp point
      For i As Integer = 0 To argPTS.Length - 2
        P1 = argPTS(i)
        P2 = argPTS(i + 1)
        GetPerp(ret.X, ret.Y, P1, P2, argPick)
        If PointisBetween(P1, P2, ret) Then
          '++ test to see if ret is closest point 
          If GetDistance(argPick, ret) < minDist Then
            minDist = GetDistance(argPick, ret)
            iret = i
          End If
        End If
      Next
      Return iret
    Catch ex As Exception
      Return -1
    End Try
  End Function

  '+ Measure the length of the passed sides.
  Friend Function MeasureDistanceLL2(ByVal argPntF() As PNT2D) As Double
    ' X is longitude and Y latitude. Sums great-circle legs in miles, then converts to feet. Fewer
    ' than two points returns 0.
    MeasureDistanceLL2 = 0.0#
    Dim i As Integer
    Dim Distance As Double = 0.0#
    For i = 0 To argPntF.Length - 2
      Dim P1 As PNT2D = argPntF(i)
      Dim P2 As PNT2D = argPntF(i + 1)
      Distance = GreatCircleDistance(P1.Y, P1.X, P2.Y, P2.X, True, True)
      MeasureDistanceLL2 += Distance
    Next i
    '+ added times 5280 to convert to feet
    MeasureDistanceLL2 *= 5280
  End Function

  '+ Measure the length of the passed sides.
  Friend Function MeasureDistanceLL(ByVal argPntF() As PointF) As Double
    MeasureDistanceLL = 0.0#
    Dim i As Integer
    Dim Distance As Double = 0.0#
    For i = 0 To argPntF.Length - 2
      Dim P1 As PointF = argPntF(i)
      Dim P2 As PointF = argPntF(i + 1)
      Distance = GreatCircleDistance(P1.Y, P1.X, P2.Y, P2.X, True, True)
      MeasureDistanceLL += Distance
    Next i
    '+ added times 5280 to convert to feet
    MeasureDistanceLL *= 5280
  End Function

  '+ Measure the length of the passed sides.
  Friend Function MeasureDistance2(ByVal argPntF() As PNT2D) As Double
    ' Planar polyline length in input units, with no closing edge. Fewer than two points gives 0.
    MeasureDistance2 = 0.0#
    Dim i As Integer
    Dim Distance As Double = 0.0#
    For i = 0 To argPntF.Length - 2
      Dim Point1 As PNT2D = argPntF(i)
      Dim Point2 As PNT2D = argPntF(i + 1)
      Distance = (((Point1.X - Point2.X) ^ 2 + (Point1.Y - Point2.Y) ^ 2) ^ 0.5)
      MeasureDistance2 += Distance
    Next i
  End Function

  '+ Measure the length of the passed sides.
  Friend Function MeasureDistance(ByVal argPntF() As PointF) As Double
    MeasureDistance = 0.0#
    Dim i As Integer
    Dim Distance As Double = 0.0#
    For i = 0 To argPntF.Length - 2
      Dim Point1 As PointF = argPntF(i)
      Dim Point2 As PointF = argPntF(i + 1)
      Distance = (((Point1.X - Point2.X) ^ 2 + (Point1.Y - Point2.Y) ^ 2) ^ 0.5)
      MeasureDistance += Distance
    Next i
  End Function

  Friend Function GetPNTSfromGeolist(ByVal argGeolist As String) As PNT2D()
    Dim geoIn As String = argGeolist
    Dim pntsReturn() As PNT2D = Nothing
    ' Case-insensitive prefix match on the geometry keyword. "multilinestring" and "multipolygon"
    ' do not start with "linestring" or "polygon", so the order of tests does not matter. Anything
    ' else, including "multipoint" or leading spaces, returns Nothing.
    If geoIn.ToLower.StartsWith("linestring") Then
      pntsReturn = GeoListtoPolyline(geoIn)
    ElseIf geoIn.ToLower.StartsWith("multilinestring") Then
      pntsReturn = GeoListtoPolygon(geoIn)
    ElseIf geoIn.ToLower.StartsWith("polygon") Then
      pntsReturn = GeoListtoPolygon(geoIn)
    ElseIf geoIn.ToLower.StartsWith("multipolygon") Then
      pntsReturn = GeoListtoMultipolygon(geoIn)
    ElseIf geoIn.ToLower.StartsWith("point") Then
      ReDim pntsReturn(0)
      pntsReturn(0) = GeoListtoPNT2d(geoIn)
    End If
    Return pntsReturn
  End Function

  Public Function PolygonIsOrientedClockwise(ByVal points() As PointF) As _
      Boolean
    Return SignedPolygonArea(points) < 0
  End Function

  Private Sub OrientPolygonClockwise(ByVal points() As PointF)
    ' Reverse the points if the polygon is oriented counterclockwise.
    If Not PolygonIsOrientedClockwise(points) Then Array.Reverse(points)
  End Sub

  Public Function PolygonArea(ByVal points() As PointF) As Double
    Dim area As Double = SignedPolygonArea(points)
    Return Math.Abs(area)
  End Function

  '+ The return value is positive if the polygon is oriented counterclockwise
  Private Function SignedPolygonArea(ByVal points() As PointF) As Double
    ' Make an array holding the first point at the beginning and end.
    ReDim Preserve points(points.Length)
    ' ReDim Preserve on a ByVal array allocates a new array for this call only. The caller's array
    ' is not lengthened, so OrientPolygonClockwise can still reverse the original. The copy
    ' repeats the first point at the end so the loop also covers the closing edge.
    points(points.Length - 1) = points(0)

    ' Sum the area.
    Dim area As Double = 0
    ' Each term is the trapezoid between an edge and the X axis. For (0,0),(1,0),(1,1),(0,1) the
    ' sum is -1. In screen coordinates, where Y grows downward, that order runs clockwise, and
    ' PolygonIsOrientedClockwise reports True for it.
    For i As Integer = 0 To points.Length - 2
      area += (points(i + 1).X - points(i).X) * _
          (points(i + 1).Y + points(i).Y) / 2
    Next i

    ' Return the result.
    Return area
  End Function

  '+ needs to be passed PNT2D and MUST remain as dynamic array for counts to work
  '+ this speed uses PNT2D structure
  '+ using DUCK_STR into NAD83
  Public Function GetArea2D(ByVal argPnts() As PNT2D) As Double
    ' Shoelace area. The last index wraps to 0, so an open ring works and a closed ring adds a
    ' zero term. Abs makes the orientation irrelevant. Square (0,0),(2,0),(2,2),(0,2) gives X = 8,
    ' Y = 0 and area 4. An empty array gives 0.
    Try
      '++ New Shoelace method for determining the area of a polygon
      Dim iUpperBound As Integer = argPnts.Length
      '++ X hold x1y2 and Y holds x2y1 so we can subtract and divide by 2 to get the area
      Dim X As Double, Y As Double
      '++ X = x1y2   so X = X + x1 * y2 where X becomes the next x1
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          X += argPnts(i).X * argPnts(i + 1).Y
        Else
          X += argPnts(i).X * argPnts(0).Y
        End If
      Next
      '++ Y = x2y1   so Y = Y + x2 * y1 where Y becomes the next x2
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          Y += argPnts(i + 1).X * argPnts(i).Y
        Else
          Y += argPnts(0).X * argPnts(i).Y
        End If
      Next
      GetArea2D = Math.Abs(X - Y) / 2
    Catch ex As Exception
      Return 0
    End Try
    '++ shoelace vanishes if it looses clockwise
  End Function

  Public Function GetArea2(ByVal argPnts() As PointF) As Double
    Try
      '++ New Shoelace method for determining the area of a polygon
      Dim iUpperBound As Integer = argPnts.Length
      '++ X hold x1y2 and Y holds x2y1 so we can subtract and divide by 2 to get the area
      Dim X As Double, Y As Double
      '++ X = x1y2   so X = X + x1 * y2 where X becomes the next x1
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          X += argPnts(i).X * argPnts(i + 1).Y
        Else
          X += argPnts(i).X * argPnts(0).Y
        End If
      Next
      '++ Y = x2y1   so Y = Y + x2 * y1 where Y becomes the next x2
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          Y += argPnts(i + 1).X * argPnts(i).Y
        Else
          Y += argPnts(0).X * argPnts(i).Y
        End If
      Next
      GetArea2 = Math.Abs(X - Y) / 2
    Catch ex As Exception
      Return 0
    End Try
    '++ shoelace vanishes if it looses clockwise
  End Function

  ''' <summary>
  ''' Clone copies the structures, so argPnts keeps its longitude/latitude values.
  ''' </summary>
  Public Function GetArea2LL2(ByVal argPnts() As PNT2D) As Single
    Try
      '++ MOVE LATITUDE LONGITUDES TO UTM FEET
      Dim baseOne() As PNT2D = argPnts.Clone
      For i As Integer = 0 To baseOne.Length - 1
        Dim xy As PNT2D = ProjectLLtoUTM2(baseOne(i), 9999)
        baseOne(i).X = xy.X
        baseOne(i).Y = xy.Y
      Next i
      '++ New Shoelace method for determining the area of a polygon
      Dim iUpperBound As Integer = baseOne.Length
      '++ X hold x1y2 and Y holds x2y1 so we can subtract and divide by 2 to get the area
      Dim X As Double, Y As Double
      '++ X = x1y2   so X = X + x1 * y2 where X becomes the next x1
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          X += baseOne(i).X * baseOne(i + 1).Y
        Else
          X += baseOne(i).X * baseOne(0).Y
        End If
      Next
      '++ Y = x2y1   so Y = Y + x2 * y1 where Y becomes the next x2
      For i As Integer = 0 To iUpperBound - 1
        If i < iUpperBound - 1 Then
          Y += baseOne(i + 1).X * baseOne(i).Y
        Else
          Y += baseOne(0).X * baseOne(i).Y
        End If
      Next
      ' 10.7639104 is square feet per square meter, so 1000 m² gives 10763.91 ft². The Single
      ' return keeps about seven significant digits.
      Return Math.Abs(X - Y) / 2 * 10.7639104
    Catch ex As Exception
      Return 0
    End Try
    '++ shoelace vanishes if it looses clockwise
  End Function

  ' Determine whether the polygon is convex.
  Public Function PolygonIsConvex(ByVal points() As PointF) As Boolean
    ' For each corner, see if this and the
    ' next two points make a left turn.
    Dim i1, i2 As Integer
    ' A zero cross product (collinear points) counts as neither turn, and any mix of signs means
    ' concave. Indexes wrap so the last two corners are checked too. Fewer than three points
    ' returns True.
    Dim has_left_turn As Boolean = False
    Dim has_right_turn As Boolean = False
    For i As Integer = 0 To points.Length - 1
      ' Get the indexes of the next two points.
      i1 = i + 1
      If i1 > points.Length - 1 Then i1 = 0
      i2 = i1 + 1
      If i2 > points.Length - 1 Then i2 = 0

      ' See if the cross product is less than zero.
      Dim cross_product As Single = CrossProductLength( _
          points(i).X, points(i).Y, _
          points(i1).X, points(i1).Y, _
          points(i2).X, points(i2).Y)
      If cross_product < 0 Then
        has_left_turn = True
      ElseIf cross_product > 0 Then
        has_right_turn = True
      End If

      If has_left_turn And has_right_turn Then Return False
    Next i

    ' If we get here, the polygon is convex.
    Return True
  End Function

  ' Return the cross product AB x AC
  Public Function CrossProductLength(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
    'Get the vectors' coordinates.
    Dim BAx As Double = Ax - Bx
    ' The vectors run from B to A and from B to C, so B is the corner. GetAngle passes this and
    ' DotProduct to Atan2, giving the signed angle at B in (-π, π]. Example: A=(1,0), B=(0,0),
    ' C=(0,1) gives cross 1 and dot 0, so the angle is π/2.
    Dim BAy As Double = Ay - By
    Dim BCx As Double = Cx - Bx
    Dim BCy As Double = Cy - By

    ' Calculate the Z coordinate of the cross product.
    Return (BAx * BCy - BAy * BCx)
  End Function

  ' Return the dot product AB dot AC
  Private Function DotProduct(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
    'Get the vectors' coordinates.
    Dim BAx As Double = Ax - Bx
    Dim BAy As Double = Ay - By
    Dim BCx As Double = Cx - Bx
    Dim BCy As Double = Cy - By
    ' Calculate the dot product. 
    Return (BAx * BCx + BAy * BCy)
  End Function

  ' Find the angle ABC in radians. 
  Public Function GetAngle(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
    ' Get the dot product.
    Dim dot_product As Double = DotProduct(Ax, Ay, Bx, By, Cx, Cy)

    ' Get the cross product.
    Dim cross_product As Double = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

    ' Calculate the angle.
    Return Math.Atan2(cross_product, dot_product)
  End Function

  ' Find an "ear" to remove. 
  Private Sub FindEar(ByRef points() As PointF, _
      ByRef A As Integer, ByRef B As Integer, ByRef C As Integer)
    ' num_points is the last index; B and C wrap to 0 past it.
    Dim num_points As Integer = points.Length - 1
    ' Look for an ear.
    For A = 0 To num_points
      B = A + 1
      If B > num_points Then B = 0
      C = B + 1
      If C > num_points Then C = 0
      If FormsEar(points, A, B, C) Then Exit Sub
    Next A
    ' We should have found an ear. Start
    ' debugging to find the problem.
    Stop
  End Sub

  ' Return True if these three points cut off
  ' part of the polygon.
  Private Function FormsEar( _
      ByVal points() As PointF, _
      ByVal A As Integer, ByVal B As Integer, ByVal C As Integer) _
      As Boolean

    ' If the angle is convex, this corner
    ' does not cut off part of the polygon.
    If GetAngle(points(A).X, points(A).Y, _
            points(B).X, points(B).Y, _
            points(C).X, points(C).Y) > 0 Then Return False

    ' The angle is concave. Make a triangle and see
    ' if any points are inside it.
    Dim tri_points() As PointF = { _
        points(A), points(B), points(C)}

    ' See if another point is inside the triangle.
    For i As Integer = 0 To points.Length - 1
      If (i <> A) And (i <> B) And (i <> C) Then
        If PointInPolygon(tri_points, points(i).X, points(i).Y) Then Return False
      End If
    Next i

    ' If we get to this point, this is a valid ear.
    Return True
  End Function

  ' Remove an "ear" from the polygon.
  Private Sub RemoveEar(ByRef points() As PointF, ByRef triangles() As Triangle)
    ' Create a triangle containing
    ' this ear and the points that border it.
    Dim A, B, C As Integer
    FindEar(points, A, B, C)

    ' Record the new triangle.
    ReDim Preserve triangles(triangles.Length)
    ' triangles grows by one per ear. ByRef lets the caller see the new array.
    triangles(triangles.Length - 1) = New Triangle(points(A), points(B), points(C))

    ' Remove the ear vertex from the points.
    RemovePointFromArray(points, B)
  End Sub

  Private Sub RemovePointFromArray(ByRef points() As PointF, ByVal target As Integer)
    ' Example: with 5 points and target 1, indices 2-4 move down to 1-3 and the array is trimmed
    ' to 4. ByRef is needed because ReDim Preserve replaces the array.
    Array.Copy(points, target + 1, points, target, points.Length - target - 1)
    ReDim Preserve points(points.Length - 2)
  End Sub

  ' Return this polygon's triangulation.
  Public Function Triangulate(ByVal points() As PointF) As Triangle()
    ' Examine a copy of the array.
    Dim pts() As PointF = New PointF(points.Length - 1) {}
    ' Works on a copy so the reversal by OrientPolygonClockwise does not reach the caller. n
    ' vertices give n - 2 triangles, and at least three points are needed.
    Array.Copy(points, pts, points.Length)

    ' Orient the polygon clockwise.
    OrientPolygonClockwise(pts)

    ' Make an array to hold triangles.
    Dim triangles() As Triangle = New Triangle() {}

    ' Remove triangles from the polygon until only 
    ' one triangle remains.
    Do While pts.Length > 3
      ' Each ear removal drops one vertex, so the loop ends when three remain.
      RemoveEar(pts, triangles)
    Loop

    ' Add the last triangle.
    ReDim Preserve triangles(triangles.Length)
    triangles(triangles.Length - 1) = _
        New Triangle(pts(0), pts(1), pts(2))

    ' Return the result.
    Return triangles
  End Function

  '++ different from above as uses doubles for input
  '++ gets perpendicular point on a line
  Private Function GetPerpLL(ByRef RetX As Double, ByRef RetY As Double, ByVal LinePt1 As PNT2D, ByVal LinePt2 As PNT2D, ByVal PickPt As PNT2D) As Boolean
    ' Finds the foot of the perpendicular from PickPt to the infinite line through both points.
    ' The foot can fall outside the segment, so callers check it with PointisBetween. Example: for
    ' line (0,0)-(2,2) and pick (2,0), slopes are 1 and -1 and intercepts 0 and 2, so the foot is
    ' (1,1).
    Try
      '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  if line is near vertical '''''''''''''''''''''''''''''''''''''
      If LinePt1.X = LinePt2.X Then
        ' Only exactly equal X values count as vertical, which avoids a division by zero in the
        ' slope.
        RetX = LinePt1.X
        RetY = PickPt.Y
        Return True
      End If
      '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  if line is horizontal '''''''''''''''''''''''''''''''''''''
      If LinePt1.Y = LinePt2.Y Then
        ' Only exactly equal Y values count as horizontal; any other pair leaves -1 / slope_line
        ' finite.
        RetX = PickPt.X
        RetY = LinePt1.Y
        Return True
      End If
      Dim slope_line As Double = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)
      Dim slope_perpendicular As Double = -1 / slope_line
      Dim intercept_line As Double = (LinePt1.Y) - slope_line * (LinePt1.X)
      Dim intercept_perpendicular As Double = (PickPt.Y) - slope_perpendicular * (PickPt.X)
      RetX = ((intercept_line - intercept_perpendicular) / (slope_perpendicular - slope_line))
      RetY = (slope_line * RetX) + intercept_line
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Function GetPerp(ByRef RetX As Double, ByRef RetY As Double, ByVal LinePt1 As PointF, ByVal LinePt2 As PointF, ByVal PickPt As PointF) As Boolean
    ' Same as GetPerpLL, for PointF.
    Try
      '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  if line is near vertical '''''''''''''''''''''''''''''''''''''
      If Math.Abs(LinePt1.X - LinePt2.X) < 0.01 Then
        RetX = LinePt1.X
        RetY = PickPt.Y
        Return True
      End If
      '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  if line is horizontal '''''''''''''''''''''''''''''''''''''
      If LinePt1.Y = LinePt2.Y Then
        RetX = PickPt.X
        RetY = LinePt1.Y
        Return True
      End If
      Dim slope_line As Double = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)
      Dim slope_perpendicular As Double = -1 / slope_line
      Dim intercept_line As Double = (LinePt1.Y) - slope_line * (LinePt1.X)
      Dim intercept_perpendicular As Double = (PickPt.Y) - slope_perpendicular * (PickPt.X)
      RetX = ((intercept_line - intercept_perpendicular) / (slope_perpendicular - slope_line))
      RetY = (slope_line * RetX) + intercept_line
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' True when the pick lies left of the direction from the start to the perpendicular foot, with Y
  ''' growing upward. The pick-to-foot offset is perpendicular to that direction, so the quadrant of
  ''' each vector decides the side. A pick on the line or at the foot returns False.
  ''' </summary>
  Private Function PickPointLeft(ByVal argPickPt As PointF, ByVal argStartPt As PointF, ByVal argPerpPt As PointF) As Boolean
    Try
      Dim x1 As Double = argPerpPt.X - argStartPt.X
      Dim y1 As Double = argPerpPt.Y - argStartPt.Y
      Dim x2 As Double = argPickPt.X - argPerpPt.X
      Dim y2 As Double = argPickPt.Y - argPerpPt.Y
      If x1 = 0 And y1 > 0 Then  '++ Checked  '++pt.y is above start pt
        If x2 < 0 Then
          Return True  '++ pt.x is left of start pt.x
        Else
          Return False
        End If
      ElseIf x1 = 0 And y1 < 0 Then ' pt is below start pt
        If x2 > 0 Then
          Return True  '++ pt.x is right of start pt.x
        Else
          Return False
        End If
      ElseIf y1 = 0 And x1 > 0 Then ' start pt is right of pt
        If y2 > 0 Then
          Return True  '++ pt.y is above start pt.y
        Else
          Return False
        End If
      ElseIf y1 = 0 And x1 < 0 Then ' start pt is left of pt
        If y2 < 0 Then
          Return True
        Else
          Return False
        End If

      ElseIf y1 > 0 And x1 > 0 Then ' S1 Q1
        If x2 < 0 And y2 > 0 Then  '   Q2
          Return True
        Else
          Return False
        End If
      ElseIf y1 < 0 And x1 > 0 Then ' S2 Q4
        If x2 > 0 And y2 > 0 Then
          Return True
        Else
          Return False
        End If
      ElseIf y1 > 0 And x1 < 0 Then ' S4 Q2
        If x2 < 0 And y2 < 0 Then
          Return True
        Else
          Return False
        End If
      ElseIf y1 < 0 And x1 < 0 Then ' S3 Q3
        If x2 > 0 And y2 < 0 Then
          Return True
        Else
          Return False
        End If
      End If
      Return False
    Catch ex As Exception
      Return False
    End Try
  End Function
#Region "   Convert Degree to DMS ( General )   "
  'returns DMS string froma Double that represents a decimal Degree ( 12.123 decimal degrees )
  '   Example:
  '            Texbox1.text = degtoDMs(12.113)
  '+change to return string not 9x9 integer 
  Friend Function DegtoDMS(ByVal dAngle As Double) As String
    ' Example: 12.113 gives 0.113 × 60 = 6.78 minutes and 0.78 × 60 = 46.8 seconds, so the result
    ' is 12°06'46.800". Chr(176) is the degree sign and Chr(34) the seconds mark.
    On Error Resume Next
    Dim bNegative As Boolean
    If dAngle < 0 Then
      bNegative = True
    End If
    dAngle = Math.Abs(dAngle)
    Dim pi As Double = 3.14159265358979
    Dim decdegrees As Double = Int(dAngle)
    Dim decMinutes As Double = (dAngle - decdegrees) * 60
    Dim decSeconds As Double = ((decMinutes - Int(decMinutes)) * 60)
    ' Seconds that round to 60.000 carry into the minutes, and minutes that reach 60 carry into
    ' the degrees. So 12.9999999 becomes 13°00'0.000" rather than 12°59'60.000".
    If Format(decSeconds, "0.000") = "60.000" Then
      decSeconds = 0
      decMinutes += 1
    End If
    decMinutes = Int(decMinutes)
    If Format(decMinutes, "0") = "60" Then
      decMinutes = 0
      decdegrees += 1
    End If
    If bNegative Then
      decdegrees *= -1
    End If

    ' The sign is carried on the degrees, with a leading minus when the degrees are zero.
    Dim idegrees As Integer = decdegrees
    Dim retStr As String = If(bNegative And idegrees = 0, "-", "") & idegrees.ToString & Chr(176)

    retStr &= Format(CInt(decMinutes), "00") & "'"
    retStr &= Format(decSeconds, "0.000") & Chr(34)

    Return retStr
  End Function
#End Region

#Region "   Convert Hours to hh:mm:ss   "
  'returns Hours string from a Double that represents a decimal Degree ( 12.123 decimal degrees )
  '   Example:
  '            Texbox1.text = degtoDMs(12.113)
  Friend Function HourstoHMS(ByVal dHours As Double) As String
    ' Same split applied to hours, so 1.5 becomes "01:30:00".
    On Error Resume Next
    Dim bNegative As Boolean
    If dHours < 0 Then
      bNegative = True
    End If
    dHours = Math.Abs(dHours)
    Dim pi As Double = 3.14159265358979
    Dim decdegrees As Double = Int(dHours)
    Dim decMinutes As Double = (dHours - decdegrees) * 60
    Dim decSeconds As Double = ((decMinutes - Int(decMinutes)) * 60)
    If Format(decSeconds, "00") = "60" Then
      decSeconds = 0
      decMinutes += 1
    End If
    decMinutes = Int(decMinutes)
    If Format(decMinutes, "0") = "60" Then
      decMinutes = 0
      decdegrees += 1
    End If
    If bNegative Then
      decdegrees *= -1
    End If

    Dim retStr As String = Format(CInt(decdegrees), "00") & ":"
    retStr &= Format(CInt(decMinutes), "00") & ":"
    retStr &= Format(decSeconds, "00")

    Return retStr
  End Function
#End Region

End Module
