' Stand-in for DotSpatial.Topology (the library can't be had here): Geometry, Point, LineString,
' LinearRing and Polygon with the members the program calls (Buffer, Intersects, ToText). Each wraps a
' NetTopologySuite 2.6.0 geometry (NuGet), which does the geometry work.
Imports Nts = NetTopologySuite.Geometries

Namespace DotSpatial.Topology

    Public Class Geometry

        Friend Shared ReadOnly Factory As Nts.GeometryFactory = NetTopologySuite.NtsGeometryServices.Instance.CreateGeometryFactory()

        ''' <summary>The NetTopologySuite geometry that does the work.</summary>
        Friend ReadOnly NtsGeometry As Nts.Geometry

        Friend Sub New(ByVal geometry As Nts.Geometry)
            NtsGeometry = geometry
        End Sub

        ''' <summary>The area within distance of this geometry (round ends and joins).</summary>
        Public Function Buffer(ByVal distance As Double) As Geometry
            Return New Geometry(NtsGeometry.Buffer(distance))
        End Function

        Public Function Intersects(ByVal geom As Geometry) As Boolean
            Return NtsGeometry.Intersects(geom.NtsGeometry)
        End Function

        ''' <summary>Well-known text, e.g. "POLYGON ((x y, x y, ...))".</summary>
        Public Function ToText() As String
            Return NtsGeometry.ToText()
        End Function

        Friend Shared Function ToCoordinates(ByVal points As IEnumerable(Of Point)) As Nts.Coordinate()
            Return points.Select(Function(p) p.NtsGeometry.Coordinate.Copy()).ToArray()
        End Function

    End Class

    Public Class Point
        Inherits Geometry

        Public Sub New(ByVal x As Double, ByVal y As Double)
            MyBase.New(Factory.CreatePoint(New Nts.Coordinate(x, y)))
        End Sub

    End Class

    Public Class LineString
        Inherits Geometry

        Public Sub New(ByVal points As IEnumerable(Of Point))
            MyBase.New(Factory.CreateLineString(ToCoordinates(points)))
        End Sub

        Friend Sub New(ByVal geometry As Nts.Geometry)
            MyBase.New(geometry)
        End Sub

    End Class

    ''' <summary>A closed line string: the first point must be repeated at the end.</summary>
    Public Class LinearRing
        Inherits LineString

        Public Sub New(ByVal points As IEnumerable(Of Point))
            MyBase.New(Factory.CreateLinearRing(ToCoordinates(points)))
        End Sub

    End Class

    Public Class Polygon
        Inherits Geometry

        Public Sub New(ByVal shell As LinearRing)
            MyBase.New(Factory.CreatePolygon(CType(shell.NtsGeometry, Nts.LinearRing)))
        End Sub

    End Class

End Namespace
