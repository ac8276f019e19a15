''' <summary>
''' Geodetic and earth-centred (ECEF) conversions and the seven-parameter Helmert datum shift used
''' by WGS84toNAD83. Angles are in decimal degrees, heights and axes in metres, Helmert rotations in
''' arc-seconds and the scale in parts per million. a and b are the ellipsoid's semi-major and
''' semi-minor axes.
''' </summary>
Module modTransform

    Private Const DEG_TO_RAD As Double = Math.PI / 180.0#
    ' One arc-second in radians.
    Private Const SEC_TO_RAD As Double = Math.PI / (180.0# * 3600.0#)

    ''' <summary>
    ''' First eccentricity squared, e² = (a² − b²) / a².
    ''' </summary>
    Private Function EccentricitySquared(ByVal a As Double, ByVal b As Double) As Double
        Return ((a * a) - (b * b)) / (a * a)
    End Function

    ''' <summary>
    ''' Radius of curvature in the prime vertical at latitude phi (radians).
    ''' </summary>
    Private Function PrimeVerticalRadius(ByVal phi As Double, ByVal a As Double, ByVal e2 As Double) As Double
        Return a / Math.Sqrt(1.0# - e2 * Math.Sin(phi) * Math.Sin(phi))
    End Function

    Public Function Lat_Long_H_to_X(ByVal Lat As Double, ByVal Lon As Double, ByVal H As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim phi As Double = Lat * DEG_TO_RAD
        Dim lam As Double = Lon * DEG_TO_RAD
        Dim nu As Double = PrimeVerticalRadius(phi, a, EccentricitySquared(a, b))
        Return (nu + H) * Math.Cos(phi) * Math.Cos(lam)
    End Function

    Public Function Lat_Long_H_to_Y(ByVal Lat As Double, ByVal Lon As Double, ByVal H As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim phi As Double = Lat * DEG_TO_RAD
        Dim lam As Double = Lon * DEG_TO_RAD
        Dim nu As Double = PrimeVerticalRadius(phi, a, EccentricitySquared(a, b))
        Return (nu + H) * Math.Cos(phi) * Math.Sin(lam)
    End Function

    Public Function Lat_H_to_Z(ByVal Lat As Double, ByVal H As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim phi As Double = Lat * DEG_TO_RAD
        Dim e2 As Double = EccentricitySquared(a, b)
        Dim nu As Double = PrimeVerticalRadius(phi, a, e2)
        Return ((1.0# - e2) * nu + H) * Math.Sin(phi)
    End Function

    ''' <summary>
    ''' Latitude of an ECEF point, by iterating phi = atan(Z / (p (1 − e² ν / (ν + h)))) from the
    ''' spherical first guess until it moves by less than 1e-12 radians.
    ''' </summary>
    Public Function XYZ_to_Lat(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim e2 As Double = EccentricitySquared(a, b)
        Dim p As Double = Math.Sqrt(X * X + Y * Y)
        Dim phi As Double = Math.Atan2(Z, p * (1.0# - e2))
        Dim phiLast As Double
        Dim i As Integer = 0
        Do
            phiLast = phi
            Dim nu As Double = PrimeVerticalRadius(phi, a, e2)
            phi = Math.Atan2(Z + e2 * nu * Math.Sin(phi), p)
            i += 1
        Loop While Math.Abs(phi - phiLast) > 0.000000000001 And i < 100
        Return phi / DEG_TO_RAD
    End Function

    Public Function XYZ_to_Long(ByVal X As Double, ByVal Y As Double) As Double
        Return Math.Atan2(Y, X) / DEG_TO_RAD
    End Function

    ''' <summary>
    ''' Ellipsoid height of an ECEF point: p / cos(phi) − ν, or near the poles Z / sin(phi) −
    ''' ν (1 − e²).
    ''' </summary>
    Public Function XYZ_to_H(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim e2 As Double = EccentricitySquared(a, b)
        Dim p As Double = Math.Sqrt(X * X + Y * Y)
        Dim phi As Double = XYZ_to_Lat(X, Y, Z, a, b) * DEG_TO_RAD
        Dim nu As Double = PrimeVerticalRadius(phi, a, e2)
        If Math.Abs(Math.Cos(phi)) > 0.1 Then
            Return p / Math.Cos(phi) - nu
        End If
        Return Z / Math.Sin(phi) - nu * (1.0# - e2)
    End Function

    ''' <summary>
    ''' Helmert X' = X + X·s − Y·rz + Z·ry + tx, with s in ppm and the rotations in arc-seconds.
    ''' </summary>
    Public Function Helmert_X(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal DX As Double, ByVal Y_Rot As Double, ByVal Z_Rot As Double, ByVal s As Double) As Double
        Return X + (X * s * 0.000001) - (Y * Z_Rot * SEC_TO_RAD) + (Z * Y_Rot * SEC_TO_RAD) + DX
    End Function

    ''' <summary>
    ''' Helmert Y' = Y + X·rz + Y·s − Z·rx + ty.
    ''' </summary>
    Public Function Helmert_Y(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal DY As Double, ByVal X_Rot As Double, ByVal Z_Rot As Double, ByVal s As Double) As Double
        Return Y + (X * Z_Rot * SEC_TO_RAD) + (Y * s * 0.000001) - (Z * X_Rot * SEC_TO_RAD) + DY
    End Function

    ''' <summary>
    ''' Helmert Z' = Z − X·ry + Y·rx + Z·s + tz.
    ''' </summary>
    Public Function Helmert_Z(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal DZ As Double, ByVal X_Rot As Double, ByVal Y_Rot As Double, ByVal s As Double) As Double
        Return Z - (X * Y_Rot * SEC_TO_RAD) + (Y * X_Rot * SEC_TO_RAD) + (Z * s * 0.000001) + DZ
    End Function

End Module
