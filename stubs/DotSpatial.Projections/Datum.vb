' Stand-in for DotSpatial.Projections.Datum, Spheroid, DatumType and Proj4Ellipsoid (the library can't
' be had here). The program only fills a datum's settings (Form1.AccountAndImport Button4); nothing reads them back,
' so they are plain holders and hand nothing on.
Namespace DotSpatial.Projections

    Public Enum DatumType
        Param7
    End Enum

    Public Enum Proj4Ellipsoid
        GRS_1980
    End Enum

    Public Class Spheroid
        Public Property KnownEllipsoid As Proj4Ellipsoid
    End Class

    Public Class Datum
        Public Property DatumType As DatumType
        Public Property Spheroid As Spheroid
        ''' <summary>Three shifts, three rotations and the scale, in PROJ.4 towgs84 order.</summary>
        Public Property ToWGS84 As Double()
    End Class

End Namespace
