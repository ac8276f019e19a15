' Stand-in for DotSpatial.Projections.ProjectionInfo (the library can't be had here).
' It reads a PROJ.4 string and builds the matching coordinate system of ProjNET (NuGet ProjNET 2.0.0),
' which does all the projection maths. Projections read: longlat, lcc, tmerc, utm, merc.
Imports System.Globalization
Imports ProjNet.CoordinateSystems

Namespace DotSpatial.Projections

    Public Class ProjectionInfo

        Private Shared ReadOnly m_Factory As New CoordinateSystemFactory

        ''' <summary>The ProjNET coordinate system that Reproject hands the points to.</summary>
        Friend Property CoordinateSystem As CoordinateSystem

        ''' <summary>
        ''' True when the string names a datum (+datum or +towgs84, and no +nadgrids=@null). As in
        ''' PROJ.4, a datum shift is made only between two systems that both have one.
        ''' </summary>
        Friend Property HasDatum As Boolean

        ''' <summary>
        ''' Builds a projection from a PROJ.4 string such as
        ''' "+proj=lcc +lat_1=37.08 +lat_2=38.67 +lat_0=36.33 +lon_0=-85.75 +x_0=1500000 +y_0=1000000 +ellps=GRS80 +units=us-ft".
        ''' As in PROJ.4, x_0 and y_0 are in metres whatever the units.
        ''' </summary>
        Public Shared Function FromProj4String(ByVal proj4String As String) As ProjectionInfo
            Dim p As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each token As String In proj4String.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                token = token.TrimStart("+"c)
                Dim eq As Integer = token.IndexOf("="c)
                If eq < 0 Then
                    p(token) = ""
                Else
                    p(token.Substring(0, eq)) = token.Substring(eq + 1)
                End If
            Next

            ' The ellipsoid: a/b, a/rf, ellps or datum; PROJ.4 takes WGS84 when none is given.
            Dim a As Double = 6378137.0
            Dim rf As Double = 298.257223563
            Dim ellName As String = "WGS84"
            Dim datumName As String = "WGS84"
            If p.ContainsKey("datum") Then
                datumName = p("datum")
                Select Case datumName.ToUpperInvariant
                    Case "NAD83" : ellName = "GRS80"
                    Case "NAD27" : ellName = "clrk66"
                    Case "WGS84" : ellName = "WGS84"
                End Select
            End If
            If p.ContainsKey("ellps") Then ellName = p("ellps")
            Select Case ellName.ToUpperInvariant
                Case "GRS80" : a = 6378137.0 : rf = 298.257222101
                Case "WGS84" : a = 6378137.0 : rf = 298.257223563
                Case "CLRK66" : a = 6378206.4 : rf = 294.978698213898
                Case Else : Throw New ArgumentException("Unknown ellipsoid: " & ellName)
            End Select
            Dim ellipsoid As Ellipsoid
            If p.ContainsKey("a") Then
                a = Num(p, "a", a)
                If p.ContainsKey("rf") Then
                    rf = Num(p, "rf", rf)
                    ellipsoid = m_Factory.CreateFlattenedSphere(ellName, a, rf, LinearUnit.Metre)
                Else
                    ellipsoid = m_Factory.CreateEllipsoid(ellName, a, Num(p, "b", a), LinearUnit.Metre)
                End If
            Else
                ellipsoid = m_Factory.CreateFlattenedSphere(ellName, a, rf, LinearUnit.Metre)
            End If

            Dim toWgs As New Wgs84ConversionInfo
            If p.ContainsKey("towgs84") Then
                Dim v() As Double = Array.ConvertAll(p("towgs84").Split(","c), Function(s As String) Double.Parse(s, CultureInfo.InvariantCulture))
                If v.Length = 3 Then toWgs = New Wgs84ConversionInfo(v(0), v(1), v(2), 0, 0, 0, 0)
                If v.Length = 7 Then toWgs = New Wgs84ConversionInfo(v(0), v(1), v(2), v(3), v(4), v(5), v(6))
            End If
            Dim datum As HorizontalDatum = m_Factory.CreateHorizontalDatum(datumName, ProjNet.CoordinateSystems.DatumType.HD_Geocentric, ellipsoid, toWgs)
            Dim geographic As GeographicCoordinateSystem = m_Factory.CreateGeographicCoordinateSystem(datumName, AngularUnit.Degrees, datum,
                PrimeMeridian.Greenwich, New AxisInfo("Lon", AxisOrientationEnum.East), New AxisInfo("Lat", AxisOrientationEnum.North))

            Dim result As New ProjectionInfo
            result.HasDatum = (p.ContainsKey("datum") OrElse p.ContainsKey("towgs84")) AndAlso Not (p.ContainsKey("nadgrids") AndAlso p("nadgrids") = "@null")
            Dim projName As String = ""
            If p.ContainsKey("proj") Then projName = p("proj").ToLowerInvariant
            If projName = "longlat" OrElse projName = "latlong" OrElse projName = "lonlat" OrElse projName = "latlon" Then
                result.CoordinateSystem = geographic
                Return result
            End If

            ' Linear unit of the projected system: to_meter wins over units.
            Dim unit As LinearUnit = LinearUnit.Metre
            If p.ContainsKey("units") Then
                Select Case p("units").ToLowerInvariant
                    Case "m"
                    Case "us-ft" : unit = LinearUnit.USSurveyFoot
                    Case "ft" : unit = LinearUnit.Foot
                    Case Else : Throw New ArgumentException("Unknown units: " & p("units"))
                End Select
            End If
            If p.ContainsKey("to_meter") Then
                Dim toMeter As Double = Num(p, "to_meter", 1)
                unit = New LinearUnit(toMeter, "unit", "", 0, "", "", "")
            End If

            ' False easting and northing go to ProjNET in the units of the projected system.
            Dim fe As Double = Num(p, "x_0", 0) / unit.MetersPerUnit
            Dim fn As Double = Num(p, "y_0", 0) / unit.MetersPerUnit
            Dim prms As New List(Of ProjectionParameter)
            Dim className As String
            Select Case projName
                Case "lcc"
                    className = "lambert_conformal_conic_2sp"
                    Dim lat1 As Double = Num(p, "lat_1", 0)
                    prms.Add(New ProjectionParameter("latitude_of_origin", Num(p, "lat_0", 0)))
                    prms.Add(New ProjectionParameter("central_meridian", Num(p, "lon_0", 0)))
                    prms.Add(New ProjectionParameter("standard_parallel_1", lat1))
                    prms.Add(New ProjectionParameter("standard_parallel_2", Num(p, "lat_2", lat1)))
                Case "tmerc", "utm"
                    className = "transverse_mercator"
                    If projName = "utm" Then
                        Dim zone As Integer = CInt(Num(p, "zone", 0))
                        If zone < 1 OrElse zone > 60 Then Throw New ArgumentException("utm needs +zone=1..60")
                        prms.Add(New ProjectionParameter("latitude_of_origin", 0))
                        prms.Add(New ProjectionParameter("central_meridian", zone * 6 - 183))
                        prms.Add(New ProjectionParameter("scale_factor", 0.9996))
                        fe = 500000 / unit.MetersPerUnit
                        fn = If(p.ContainsKey("south"), 10000000 / unit.MetersPerUnit, 0)
                    Else
                        prms.Add(New ProjectionParameter("latitude_of_origin", Num(p, "lat_0", 0)))
                        prms.Add(New ProjectionParameter("central_meridian", Num(p, "lon_0", 0)))
                        prms.Add(New ProjectionParameter("scale_factor", Num(p, "k_0", Num(p, "k", 1))))
                    End If
                Case "merc"
                    className = "mercator_1sp"
                    Dim k As Double = Num(p, "k_0", Num(p, "k", 1))
                    If p.ContainsKey("lat_ts") Then
                        ' The scale on the true-scale latitude, as PROJ.4 takes it.
                        Dim phi As Double = Num(p, "lat_ts", 0) * Math.PI / 180
                        Dim e2 As Double = 1 - (ellipsoid.SemiMinorAxis / ellipsoid.SemiMajorAxis) ^ 2
                        k = Math.Cos(phi) / Math.Sqrt(1 - e2 * Math.Sin(phi) ^ 2)
                    End If
                    prms.Add(New ProjectionParameter("latitude_of_origin", 0))
                    prms.Add(New ProjectionParameter("central_meridian", Num(p, "lon_0", 0)))
                    prms.Add(New ProjectionParameter("scale_factor", k))
                Case Else
                    Throw New ArgumentException("Projection not handled: " & projName)
            End Select
            prms.Add(New ProjectionParameter("false_easting", fe))
            prms.Add(New ProjectionParameter("false_northing", fn))

            Dim projection As IProjection = m_Factory.CreateProjection(projName, className, prms)
            result.CoordinateSystem = m_Factory.CreateProjectedCoordinateSystem(projName, geographic, projection, unit,
                New AxisInfo("East", AxisOrientationEnum.East), New AxisInfo("North", AxisOrientationEnum.North))
            Return result
        End Function

        Private Shared Function Num(ByVal p As Dictionary(Of String, String), ByVal key As String, ByVal defaultValue As Double) As Double
            If Not p.ContainsKey(key) Then Return defaultValue
            Return Double.Parse(p(key), CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
