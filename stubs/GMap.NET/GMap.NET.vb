' Stand-in for the GMap.NET map library (no package of it can be had here).
' This file: the geographic value types, the global settings object and the Web Mercator
' projection (spherical Mercator, 256-pixel tiles) that the map screens and the tile/index jobs
' of JaldeLix compute with, and the tile-fetch path (GMaps.GetImageFrom, GMapProvider.GetTileImage)
' that the tile-cache job goes through: the stand-in downloads no tiles, so a fetch always fails
' with an error naming the tile address. Only the members that JaldeLix calls are here.

Namespace GMap.NET

    ''' <summary>A point in degrees of latitude and longitude.</summary>
    Public Structure PointLatLng
        Private m_Lat As Double
        Private m_Lng As Double

        Public Sub New(lat As Double, lng As Double)
            m_Lat = lat
            m_Lng = lng
        End Sub

        Public Property Lat As Double
            Get
                Return m_Lat
            End Get
            Set(value As Double)
                m_Lat = value
            End Set
        End Property

        Public Property Lng As Double
            Get
                Return m_Lng
            End Get
            Set(value As Double)
                m_Lng = value
            End Set
        End Property

        Public Shared Operator =(a As PointLatLng, b As PointLatLng) As Boolean
            Return a.m_Lat = b.m_Lat AndAlso a.m_Lng = b.m_Lng
        End Operator

        Public Shared Operator <>(a As PointLatLng, b As PointLatLng) As Boolean
            Return Not (a = b)
        End Operator

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is PointLatLng AndAlso Me = CType(obj, PointLatLng)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_Lat.GetHashCode() Xor m_Lng.GetHashCode()
        End Function

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{{Lat={0}, Lng={1}}}", m_Lat, m_Lng)
        End Function
    End Structure

    ''' <summary>
    ''' A lat/lng rectangle given by its top-left corner (Lat is the north edge, Lng the west edge),
    ''' its width in degrees of longitude and its height in degrees of latitude.
    ''' </summary>
    Public Structure RectLatLng
        Private m_Lat As Double
        Private m_Lng As Double
        Private m_WidthLng As Double
        Private m_HeightLat As Double

        Public Sub New(lat As Double, lng As Double, widthLng As Double, heightLat As Double)
            m_Lat = lat
            m_Lng = lng
            m_WidthLng = widthLng
            m_HeightLat = heightLat
        End Sub

        Public ReadOnly Property Lat As Double
            Get
                Return m_Lat
            End Get
        End Property

        Public ReadOnly Property Lng As Double
            Get
                Return m_Lng
            End Get
        End Property

        Public ReadOnly Property WidthLng As Double
            Get
                Return m_WidthLng
            End Get
        End Property

        Public ReadOnly Property HeightLat As Double
            Get
                Return m_HeightLat
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return m_Lat = 0 AndAlso m_Lng = 0 AndAlso m_WidthLng = 0 AndAlso m_HeightLat = 0
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return m_Lng
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return m_Lat
            End Get
        End Property

        Public ReadOnly Property Right As Double
            Get
                Return m_Lng + m_WidthLng
            End Get
        End Property

        Public ReadOnly Property Bottom As Double
            Get
                Return m_Lat - m_HeightLat
            End Get
        End Property

        Public ReadOnly Property LocationTopLeft As PointLatLng
            Get
                Return New PointLatLng(m_Lat, m_Lng)
            End Get
        End Property

        Public ReadOnly Property LocationRightBottom As PointLatLng
            Get
                Return New PointLatLng(Bottom, Right)
            End Get
        End Property

        Public ReadOnly Property LocationMiddle As PointLatLng
            Get
                Return New PointLatLng(m_Lat - m_HeightLat / 2, m_Lng + m_WidthLng / 2)
            End Get
        End Property

        ''' <summary>True when the point lies inside the rectangle or on its edges.</summary>
        Public Function Contains(pnt As PointLatLng) As Boolean
            Return pnt.Lng >= Left AndAlso pnt.Lng <= Right AndAlso pnt.Lat <= Top AndAlso pnt.Lat >= Bottom
        End Function

        ''' <summary>The smallest rectangle holding all the points; Empty when there are none.</summary>
        Friend Shared Function FromPoints(points As IEnumerable(Of PointLatLng)) As RectLatLng
            Dim first As Boolean = True
            Dim north, south, west, east As Double
            For Each p As PointLatLng In points
                If first Then
                    north = p.Lat : south = p.Lat : west = p.Lng : east = p.Lng
                    first = False
                Else
                    north = Math.Max(north, p.Lat) : south = Math.Min(south, p.Lat)
                    west = Math.Min(west, p.Lng) : east = Math.Max(east, p.Lng)
                End If
            Next
            If first Then Return New RectLatLng()
            Return New RectLatLng(north, west, east - west, north - south)
        End Function
    End Structure

    ''' <summary>A point in whole pixels (or tile numbers).</summary>
    Public Structure GPoint
        Private m_X As Long
        Private m_Y As Long

        Public Sub New(x As Long, y As Long)
            m_X = x
            m_Y = y
        End Sub

        Public Property X As Long
            Get
                Return m_X
            End Get
            Set(value As Long)
                m_X = value
            End Set
        End Property

        Public Property Y As Long
            Get
                Return m_Y
            End Get
            Set(value As Long)
                m_Y = value
            End Set
        End Property
    End Structure

    ''' <summary>A size in whole pixels (or tiles).</summary>
    Public Structure GSize
        Public Width As Long
        Public Height As Long
    End Structure

    Public Enum AccessMode
        ServerOnly
        ServerAndCache
    End Enum

    Public Enum MouseWheelZoomType
        ''' <summary>The point under the mouse becomes the centre, then the zoom changes.</summary>
        MousePositionAndCenter
    End Enum

    ''' <summary>One shared instance of T.</summary>
    Public Class Singleton(Of T As New)
        Private Shared ReadOnly m_Instance As New T

        Public Shared ReadOnly Property Instance As T
            Get
                Return m_Instance
            End Get
        End Property
    End Class

    ''' <summary>The bytes of one map tile image.</summary>
    Public Class PureImage
        Public Property Data As IO.MemoryStream
    End Class

    ''' <summary>
    ''' The global map settings. The stand-in fetches no tiles, so Mode and UseMemoryCache are only
    ''' kept.
    ''' </summary>
    Public Class GMaps
        Public Property Mode As AccessMode = AccessMode.ServerAndCache
        Public Property UseMemoryCache As Boolean = True

        Public Shared ReadOnly Property Instance As GMaps
            Get
                Return Singleton(Of GMaps).Instance
            End Get
        End Property

        ''' <summary>
        ''' One tile (tile numbers pos at zoom) from the provider; Nothing, with the reason in result,
        ''' when it can't be had.
        ''' </summary>
        Public Function GetImageFrom(provider As MapProviders.GMapProvider, pos As GPoint, zoom As Integer, ByRef result As Exception) As PureImage
            result = Nothing
            Try
                Return provider.GetTileImage(pos, zoom)
            Catch ex As Exception
                result = ex
                Return Nothing
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Web Mercator on a sphere of radius 6378137 m: at zoom z the world is a square of
    ''' 256 * 2^z pixels, x growing east from 180 W and y growing south from 85.0511 N.
    ''' </summary>
    Public Class MercatorProjection
        Friend Const TileSize As Integer = 256
        Friend Const MinLatitude As Double = -85.05112878
        Friend Const MaxLatitude As Double = 85.05112878
        Friend Const EarthRadius As Double = 6378137

        ''' <summary>World size in pixels at a zoom that may be fractional.</summary>
        Friend Shared Function MapSize(zoom As Double) As Double
            Return TileSize * Math.Pow(2, zoom)
        End Function

        ''' <summary>Lat/lng to world pixels (not rounded) for a world of mapSize pixels.</summary>
        Friend Shared Sub ToWorld(lat As Double, lng As Double, mapSize As Double, ByRef x As Double, ByRef y As Double)
            lat = Math.Min(Math.Max(lat, MinLatitude), MaxLatitude)
            lng = Math.Min(Math.Max(lng, -180), 180)
            Dim sinLat As Double = Math.Sin(lat * Math.PI / 180)
            x = (lng + 180) / 360 * mapSize
            y = (0.5 - Math.Log((1 + sinLat) / (1 - sinLat)) / (4 * Math.PI)) * mapSize
        End Sub

        ''' <summary>World pixels to lat/lng for a world of mapSize pixels.</summary>
        Friend Shared Function FromWorld(x As Double, y As Double, mapSize As Double) As PointLatLng
            Dim lng As Double = x / mapSize * 360 - 180
            Dim lat As Double = 90 - 360 * Math.Atan(Math.Exp(-(0.5 - y / mapSize) * 2 * Math.PI)) / Math.PI
            Return New PointLatLng(lat, lng)
        End Function

        Public Function FromLatLngToPixel(p As PointLatLng, zoom As Integer) As GPoint
            Return FromLatLngToPixel(p.Lat, p.Lng, zoom)
        End Function

        ''' <summary>The pixel holding the point at a whole zoom level.</summary>
        Public Function FromLatLngToPixel(lat As Double, lng As Double, zoom As Integer) As GPoint
            Dim size As Double = MapSize(zoom)
            Dim x, y As Double
            ToWorld(lat, lng, size, x, y)
            Return New GPoint(CLng(Math.Min(Math.Max(Math.Floor(x), 0), size - 1)),
                              CLng(Math.Min(Math.Max(Math.Floor(y), 0), size - 1)))
        End Function

        ''' <summary>The tile holding a pixel.</summary>
        Public Function FromPixelToTileXY(p As GPoint) As GPoint
            Return New GPoint(p.X \ TileSize, p.Y \ TileSize)
        End Function

        ''' <summary>
        ''' The tiles that cover the rectangle at a whole zoom level, widened by padding tiles on
        ''' every side and kept inside the world; column by column, west to east.
        ''' </summary>
        Public Function GetAreaTileList(rect As RectLatLng, zoom As Integer, padding As Integer) As List(Of GPoint)
            Dim tiles As New List(Of GPoint)
            Dim topLeft As GPoint = FromPixelToTileXY(FromLatLngToPixel(rect.LocationTopLeft, zoom))
            Dim rightBottom As GPoint = FromPixelToTileXY(FromLatLngToPixel(rect.LocationRightBottom, zoom))
            Dim maxTile As Long = (1L << zoom) - 1
            For x As Long = Math.Max(topLeft.X - padding, 0) To Math.Min(rightBottom.X + padding, maxTile)
                For y As Long = Math.Max(topLeft.Y - padding, 0) To Math.Min(rightBottom.Y + padding, maxTile)
                    tiles.Add(New GPoint(x, y))
                Next
            Next
            Return tiles
        End Function

        ''' <summary>Metres on the ground per pixel at a zoom level and latitude.</summary>
        Public Function GetGroundResolution(zoom As Integer, latitude As Double) As Double
            Return Math.Cos(latitude * Math.PI / 180) * 2 * Math.PI * EarthRadius / MapSize(zoom)
        End Function
    End Class

End Namespace

Namespace GMap.NET.MapProviders

    ''' <summary>
    ''' A map source. The stand-in draws and downloads no tiles, so a provider carries its
    ''' projection and its copyright text, and a provider that names its tile addresses passes them
    ''' to GetTileImageUsingHttp, which refuses.
    ''' </summary>
    Public MustInherit Class GMapProvider
        Private Shared ReadOnly m_Projection As New MercatorProjection

        Public Property Copyright As String = ""

        Public ReadOnly Property Projection As MercatorProjection
            Get
                Return m_Projection
            End Get
        End Property

        ''' <summary>The tile at tile numbers pos and zoom; the stand-in has none to give.</summary>
        Public Overridable Function GetTileImage(pos As GPoint, zoom As Integer) As PureImage
            Throw New NotSupportedException("The GMap.NET stand-in downloads no map tiles.")
        End Function

        ''' <summary>Would fetch the tile at url; the stand-in downloads nothing and says so.</summary>
        Protected Function GetTileImageUsingHttp(url As String) As PureImage
            Throw New NotSupportedException("The GMap.NET stand-in downloads no map tiles: " & url)
        End Function
    End Class

    Public Class OpenStreetMapProvider
        Inherits GMapProvider

        Public Shared ReadOnly Instance As New OpenStreetMapProvider
    End Class

End Namespace
