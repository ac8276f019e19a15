' Stand-in for the GPS library's UTM class (it can't be had here). It does the real WGS84 Universal
' Transverse Mercator maths itself (Krueger series, good to well under a millimetre within a zone):
' scale 0.9996 on the central meridian, false easting 500000 m; no false northing, so northings are
' negative south of the equator (as the program's "+proj=utm +zone=N" strings read them) and the
' inverse, given only a zone, keeps the hemisphere. Hands nothing on.
Namespace GPS

    Public Class UTM

        Private Const A As Double = 6378137.0
        Private Const F As Double = 1 / 298.257223563
        Private Const K0 As Double = 0.9996
        Private Const FalseEasting As Double = 500000.0

        Public ReadOnly Property Easting As Double
        Public ReadOnly Property Northing As Double
        Public ReadOnly Property Zone As Integer
        Public ReadOnly Property Latitude As Coordinate
        Public ReadOnly Property Longitude As Coordinate

        ''' <summary>Projects a point into the UTM zone it lies in.</summary>
        Public Sub New(ByVal latitude As Coordinate, ByVal longitude As Coordinate)
            Me.New(latitude, longitude, ZoneOf(CDbl(latitude.GetDecimalCoordinate), CDbl(longitude.GetDecimalCoordinate)))
        End Sub

        ''' <summary>Projects a point into the given zone, even one it does not lie in.</summary>
        Public Sub New(ByVal latitude As Coordinate, ByVal longitude As Coordinate, ByVal zone As Integer)
            Me.Latitude = latitude
            Me.Longitude = longitude
            Me.Zone = zone
            Dim lat As Double = CDbl(latitude.GetDecimalCoordinate) * Math.PI / 180
            Dim lam As Double = (CDbl(longitude.GetDecimalCoordinate) - CentralMeridian(zone)) * Math.PI / 180
            Dim n As Double = F / (2 - F)
            Dim c As Double = 2 * Math.Sqrt(n) / (1 + n)
            Dim t As Double = Math.Sinh(Atanh(Math.Sin(lat)) - c * Atanh(c * Math.Sin(lat)))
            Dim xi As Double = Math.Atan2(t, Math.Cos(lam))
            Dim eta As Double = Atanh(Math.Sin(lam) / Math.Sqrt(1 + t * t))
            Dim alpha() As Double = {n / 2 - 2 * n ^ 2 / 3 + 5 * n ^ 3 / 16, 13 * n ^ 2 / 48 - 3 * n ^ 3 / 5, 61 * n ^ 3 / 240}
            Dim e As Double = eta
            Dim nn As Double = xi
            For j As Integer = 1 To 3
                e += alpha(j - 1) * Math.Cos(2 * j * xi) * Math.Sinh(2 * j * eta)
                nn += alpha(j - 1) * Math.Sin(2 * j * xi) * Math.Cosh(2 * j * eta)
            Next
            Easting = FalseEasting + K0 * RectifyingRadius(n) * e
            Northing = K0 * RectifyingRadius(n) * nn
        End Sub

        ''' <summary>Back from a northing (negative south of the equator) and easting (metres) in the zone.</summary>
        Public Sub New(ByVal northing As Double, ByVal easting As Double, ByVal zone As Integer)
            Me.Northing = northing
            Me.Easting = easting
            Me.Zone = zone
            Dim n As Double = F / (2 - F)
            Dim xi As Double = northing / (K0 * RectifyingRadius(n))
            Dim eta As Double = (easting - FalseEasting) / (K0 * RectifyingRadius(n))
            Dim beta() As Double = {n / 2 - 2 * n ^ 2 / 3 + 37 * n ^ 3 / 96, n ^ 2 / 48 + n ^ 3 / 15, 17 * n ^ 3 / 480}
            Dim delta() As Double = {2 * n - 2 * n ^ 2 / 3 - 2 * n ^ 3, 7 * n ^ 2 / 3 - 8 * n ^ 3 / 5, 56 * n ^ 3 / 15}
            Dim xi1 As Double = xi
            Dim eta1 As Double = eta
            For j As Integer = 1 To 3
                xi1 -= beta(j - 1) * Math.Sin(2 * j * xi) * Math.Cosh(2 * j * eta)
                eta1 -= beta(j - 1) * Math.Cos(2 * j * xi) * Math.Sinh(2 * j * eta)
            Next
            Dim chi As Double = Math.Asin(Math.Sin(xi1) / Math.Cosh(eta1))
            Dim lat As Double = chi
            For j As Integer = 1 To 3
                lat += delta(j - 1) * Math.Sin(2 * j * chi)
            Next
            Dim lon As Double = CentralMeridian(zone) + Math.Atan2(Math.Sinh(eta1), Math.Cos(xi1)) * 180 / Math.PI
            Latitude = New Coordinate(CDec(lat * 180 / Math.PI), CoordinateType.Latitude)
            Longitude = New Coordinate(CDec(lon), CoordinateType.Longitude)
        End Sub

        ''' <summary>The UTM zone of a point, with the Norway and Svalbard exceptions.</summary>
        Private Shared Function ZoneOf(ByVal lat As Double, ByVal lon As Double) As Integer
            Dim z As Integer = CInt(Math.Floor((lon + 180) / 6)) Mod 60 + 1
            If lat >= 56 AndAlso lat < 64 AndAlso lon >= 3 AndAlso lon < 12 Then z = 32
            If lat >= 72 AndAlso lat < 84 AndAlso lon >= 0 AndAlso lon < 42 Then
                z = If(lon < 9, 31, If(lon < 21, 33, If(lon < 33, 35, 37)))
            End If
            Return z
        End Function

        Private Shared Function CentralMeridian(ByVal zone As Integer) As Double
            Return zone * 6 - 183
        End Function

        ''' <summary>A of the Krueger series: the meridian arc per radian.</summary>
        Private Shared Function RectifyingRadius(ByVal n As Double) As Double
            Return A / (1 + n) * (1 + n ^ 2 / 4 + n ^ 4 / 64)
        End Function

        Private Shared Function Atanh(ByVal x As Double) As Double
            Return 0.5 * Math.Log((1 + x) / (1 - x))
        End Function

    End Class

End Namespace
