' Stand-in for the GMap.NET map control (no package of it can be had here).
' GMapControl is what the JaldeLix map screens (frmZMap, frmQMAP, frmNetMap, frmProfile,
' frmBuildGrids) are built on. This stand-in downloads and draws no map tiles: it paints a plain
' background and draws its overlays' polygons, routes and markers at their Web Mercator screen
' places for Position and Zoom, drags with DragButton, zooms with the mouse wheel, selects an
' area with Shift + right-drag, and raises its events for drag, zoom, position and marker
' clicks. Only the members that JaldeLix calls are here; Bearing is kept but not drawn.

Imports GMap.NET.MapProviders

Namespace GMap.NET.WindowsForms

    Public Class GMapControl
        Inherits UserControl

        Public Event OnMapDrag()
        Public Event OnMapZoomChanged()
        Public Event OnPositionChanged(point As PointLatLng)
        Public Event OnMarkerClick(item As GMapMarker, e As MouseEventArgs)
        ' No tiles are loaded, so these two are never raised.
        Public Event OnTileLoadStart()
        Public Event OnTileLoadComplete(ElapsedMilliseconds As Long)

        Private m_Position As PointLatLng
        Private m_Zoom As Double
        Private m_SelectedArea As RectLatLng

        Private m_DragArmed As Boolean
        Private m_Dragged As Boolean
        Private m_DownAt As Point
        Private m_DownCenterX, m_DownCenterY As Double
        Private m_Selecting As Boolean
        Private m_SelectStart As PointLatLng

        ''' <summary>The marker the mouse is over, whose OnMouseOver tooltip is shown.</summary>
        Friend MarkerUnderMouse As GMapMarker

        ' Designer and setup settings that only matter for tiles or rotation; kept, not used.
        Public Property Bearing As Single
        Public Property GrayScaleMode As Boolean
        Public Property NegativeMode As Boolean
        Public Property LevelsKeepInMemmory As Integer
        Public Property RetryLoadTile As Integer
        Public Property ShowTileGridLines As Boolean
        Public Property CacheLocation As String
        Public Property EmptyTileText As String
        Public Property EmptytileBrush As Brush
        Public Property EmptyTileBorders As Pen

        Public Property CanDragMap As Boolean = True
        Public Property DragButton As MouseButtons = MouseButtons.Left
        Public Property MarkersEnabled As Boolean = True
        Public Property RoutesEnabled As Boolean = True
        Public Property PolygonsEnabled As Boolean = True
        Public Property MouseWheelZoomType As MouseWheelZoomType = MouseWheelZoomType.MousePositionAndCenter
        Public Property MinZoom As Integer = 2
        Public Property MaxZoom As Integer = 17
        Public Property MapProvider As GMapProvider = OpenStreetMapProvider.Instance
        Public ReadOnly Property Overlays As New List(Of GMapOverlay)

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        ''' <summary>Colour painted over the background where a map tile would be.</summary>
        Public Property EmptyMapBackground As Color
            Get
                Return m_EmptyMapBackground
            End Get
            Set(value As Color)
                m_EmptyMapBackground = value
                Invalidate()
            End Set
        End Property
        Private m_EmptyMapBackground As Color = Color.WhiteSmoke

        ''' <summary>The lat/lng at the centre of the control.</summary>
        Public Property Position As PointLatLng
            Get
                Return m_Position
            End Get
            Set(value As PointLatLng)
                If value = m_Position Then Exit Property
                m_Position = value
                Invalidate()
                ' Events wait for the window, so setup code in constructors raises none.
                If IsHandleCreated Then RaiseEvent OnPositionChanged(value)
            End Set
        End Property

        ''' <summary>The zoom level, kept between MinZoom and MaxZoom; may be fractional.</summary>
        Public Property Zoom As Double
            Get
                Return m_Zoom
            End Get
            Set(value As Double)
                If value > MaxZoom Then value = MaxZoom
                If value < MinZoom Then value = MinZoom
                If value = m_Zoom Then Exit Property
                m_Zoom = value
                Invalidate()
                If IsHandleCreated Then RaiseEvent OnMapZoomChanged()
            End Set
        End Property

        ''' <summary>The area chosen with Shift + right-drag (Empty when none).</summary>
        Public Property SelectedArea As RectLatLng
            Get
                Return m_SelectedArea
            End Get
            Set(value As RectLatLng)
                m_SelectedArea = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The lat/lng rectangle the control shows.</summary>
        Public ReadOnly Property CurrentViewArea As RectLatLng
            Get
                Dim topLeft As PointLatLng = FromLocalToLatLng(0, 0)
                Dim rightBottom As PointLatLng = FromLocalToLatLng(Width, Height)
                Return New RectLatLng(topLeft.Lat, topLeft.Lng, rightBottom.Lng - topLeft.Lng, topLeft.Lat - rightBottom.Lat)
            End Get
        End Property

        Private Function MapSize() As Double
            Return MercatorProjection.MapSize(m_Zoom)
        End Function

        ''' <summary>World pixel of the control's top-left corner at the current zoom.</summary>
        Private Sub TopLeftWorld(ByRef x As Double, ByRef y As Double)
            MercatorProjection.ToWorld(m_Position.Lat, m_Position.Lng, MapSize(), x, y)
            x -= Width / 2
            y -= Height / 2
        End Sub

        ''' <summary>The lat/lng under a control pixel.</summary>
        Public Function FromLocalToLatLng(x As Integer, y As Integer) As PointLatLng
            Dim left, top As Double
            TopLeftWorld(left, top)
            Return MercatorProjection.FromWorld(left + x, top + y, MapSize())
        End Function

        ''' <summary>The control pixel of a lat/lng.</summary>
        Friend Function FromLatLngToLocal(p As PointLatLng) As Point
            Dim left, top, x, y As Double
            TopLeftWorld(left, top)
            MercatorProjection.ToWorld(p.Lat, p.Lng, MapSize(), x, y)
            Return New Point(ToPixel(x - left), ToPixel(y - top))
        End Function

        Private Shared Function ToPixel(v As Double) As Integer
            Return CInt(Math.Min(Math.Max(Math.Round(v), -1000000000.0), 1000000000.0))
        End Function

        ''' <summary>
        ''' Centres the points and sets the largest whole zoom (at most MaxZoom) that shows them all;
        ''' False when there are no points.
        ''' </summary>
        Private Function ZoomAndCenterPoints(points As IEnumerable(Of PointLatLng)) As Boolean
            If Not points.Any() Then Return False
            Dim rect As RectLatLng = RectLatLng.FromPoints(points)
            Dim z As Integer = MaxZoom
            Do While z > MinZoom
                Dim size As Double = MercatorProjection.MapSize(z)
                Dim x1, y1, x2, y2 As Double
                MercatorProjection.ToWorld(rect.Top, rect.Left, size, x1, y1)
                MercatorProjection.ToWorld(rect.Bottom, rect.Right, size, x2, y2)
                If x2 - x1 <= Width AndAlso y2 - y1 <= Height Then Exit Do
                z -= 1
            Loop
            Dim tlx, tly, brx, bry As Double
            MercatorProjection.ToWorld(rect.Top, rect.Left, MercatorProjection.MapSize(z), tlx, tly)
            MercatorProjection.ToWorld(rect.Bottom, rect.Right, MercatorProjection.MapSize(z), brx, bry)
            Position = MercatorProjection.FromWorld((tlx + brx) / 2, (tly + bry) / 2, MercatorProjection.MapSize(z))
            Zoom = z
            Return True
        End Function

        Private Function OverlaysById(overlayId As String) As IEnumerable(Of GMapOverlay)
            Return Overlays.Where(Function(o) overlayId Is Nothing OrElse o.Id = overlayId)
        End Function

        ''' <summary>Fits the visible markers of the overlay with this Id (all overlays if Nothing).</summary>
        Public Function ZoomAndCenterMarkers(overlayId As String) As Boolean
            Return ZoomAndCenterPoints(OverlaysById(overlayId).SelectMany(Function(o) o.Markers).Where(Function(m) m.IsVisible).Select(Function(m) m.Position).ToList())
        End Function

        ''' <summary>Fits the visible routes of the overlay with this Id (all overlays if Nothing).</summary>
        Public Function ZoomAndCenterRoutes(overlayId As String) As Boolean
            Return ZoomAndCenterPoints(OverlaysById(overlayId).SelectMany(Function(o) o.Routes).Where(Function(r) r.IsVisible).SelectMany(Function(r) r.Points).ToList())
        End Function

        Public Function ZoomAndCenterRoute(route As GMapRoute) As Boolean
            Return ZoomAndCenterPoints(route.Points)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using back As New SolidBrush(m_EmptyMapBackground)
                e.Graphics.FillRectangle(back, ClientRectangle)
            End Using
            For Each o As GMapOverlay In Overlays
                If o.IsVisibile Then o.Render(e.Graphics)
            Next
            If Not m_SelectedArea.IsEmpty Then
                Dim tl As Point = FromLatLngToLocal(m_SelectedArea.LocationTopLeft)
                Dim br As Point = FromLatLngToLocal(m_SelectedArea.LocationRightBottom)
                Dim box As New Rectangle(tl.X, tl.Y, br.X - tl.X, br.Y - tl.Y)
                Using fill As New SolidBrush(Color.FromArgb(33, Color.RoyalBlue)), edge As New Pen(Color.RoyalBlue)
                    e.Graphics.FillRectangle(fill, box)
                    e.Graphics.DrawRectangle(edge, box)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>The topmost visible marker whose click area holds the control pixel.</summary>
        Private Function MarkerAt(pnt As Point) As GMapMarker
            If Not MarkersEnabled Then Return Nothing
            For i As Integer = Overlays.Count - 1 To 0 Step -1
                If Overlays(i).IsVisibile Then
                    For j As Integer = Overlays(i).Markers.Count - 1 To 0 Step -1
                        Dim m As GMapMarker = Overlays(i).Markers(j)
                        If m.IsVisible Then
                            m.LocalPosition = FromLatLngToLocal(m.Position)
                            If m.LocalArea().Contains(pnt) Then Return m
                        End If
                    Next
                End If
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            m_Dragged = False
            If e.Button = MouseButtons.Right AndAlso (ModifierKeys And Keys.Shift) = Keys.Shift Then
                m_Selecting = True
                m_SelectStart = FromLocalToLatLng(e.X, e.Y)
                SelectedArea = New RectLatLng()
            ElseIf e.Button = DragButton AndAlso CanDragMap Then
                m_DragArmed = True
                m_DownAt = e.Location
                MercatorProjection.ToWorld(m_Position.Lat, m_Position.Lng, MapSize(), m_DownCenterX, m_DownCenterY)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If m_DragArmed Then
                Dim dx As Integer = e.X - m_DownAt.X
                Dim dy As Integer = e.Y - m_DownAt.Y
                If m_Dragged OrElse Math.Abs(dx) >= SystemInformation.DragSize.Width OrElse Math.Abs(dy) >= SystemInformation.DragSize.Height Then
                    m_Dragged = True
                    ' The point grabbed at the mouse-down stays under the mouse.
                    Position = MercatorProjection.FromWorld(m_DownCenterX - dx, m_DownCenterY - dy, MapSize())
                    RaiseEvent OnMapDrag()
                End If
            ElseIf m_Selecting Then
                Dim p As PointLatLng = FromLocalToLatLng(e.X, e.Y)
                SelectedArea = New RectLatLng(Math.Max(p.Lat, m_SelectStart.Lat), Math.Min(p.Lng, m_SelectStart.Lng),
                                              Math.Abs(p.Lng - m_SelectStart.Lng), Math.Abs(p.Lat - m_SelectStart.Lat))
            Else
                Dim m As GMapMarker = MarkerAt(e.Location)
                If m IsNot MarkerUnderMouse Then
                    MarkerUnderMouse = m
                    Invalidate()
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_DragArmed = False
            m_Selecting = False
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            If Not m_Dragged Then
                Dim m As GMapMarker = MarkerAt(e.Location)
                If m IsNot Nothing Then RaiseEvent OnMarkerClick(m, e)
            End If
            MyBase.OnMouseClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If MouseWheelZoomType = MouseWheelZoomType.MousePositionAndCenter Then
                Position = FromLocalToLatLng(e.X, e.Y)
            End If
            Zoom += If(e.Delta > 0, 1, -1)
            MyBase.OnMouseWheel(e)
        End Sub

        ''' <summary>The wheel goes to the focused control, so the map takes focus under the mouse.</summary>
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            Focus()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            If MarkerUnderMouse IsNot Nothing Then
                MarkerUnderMouse = Nothing
                Invalidate()
            End If
            MyBase.OnMouseLeave(e)
        End Sub
    End Class

End Namespace
