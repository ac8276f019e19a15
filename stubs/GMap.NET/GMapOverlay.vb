' Stand-in for the GMap.NET map library (no package of it can be had here).
' This file: the layers that GMapControl draws - overlays holding markers, routes and polygons,
' the pin and cross markers, and marker tooltips - so the JaldeLix map screens show their
' features at the right screen places. Only the members that JaldeLix calls are here.

Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports GMap.NET.WindowsForms.ToolTips

Namespace GMap.NET.WindowsForms

    Public Enum MarkerTooltipMode
        OnMouseOver
        Never
        Always
    End Enum

    ''' <summary>A layer of markers, routes and polygons drawn by one GMapControl.</summary>
    Public Class GMapOverlay
        Private m_IsVisibile As Boolean = True

        Friend ReadOnly Control As GMapControl

        Public Property Id As String
        Public ReadOnly Property Markers As New ObservableCollection(Of GMapMarker)
        Public ReadOnly Property Routes As New ObservableCollection(Of GMapRoute)
        Public ReadOnly Property Polygons As New ObservableCollection(Of GMapPolygon)

        Public Sub New(control As GMapControl, id As String)
            Me.Control = control
            Me.Id = id
            AddHandler Markers.CollectionChanged, AddressOf MarkersChanged
            AddHandler Routes.CollectionChanged, AddressOf ItemsChanged
            AddHandler Polygons.CollectionChanged, AddressOf ItemsChanged
        End Sub

        Public Property IsVisibile As Boolean
            Get
                Return m_IsVisibile
            End Get
            Set(value As Boolean)
                m_IsVisibile = value
                Redraw()
            End Set
        End Property

        Private Sub MarkersChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            If e.NewItems IsNot Nothing Then
                For Each m As GMapMarker In e.NewItems
                    m.Overlay = Me
                Next
            End If
            Redraw()
        End Sub

        Private Sub ItemsChanged(sender As Object, e As NotifyCollectionChangedEventArgs)
            Redraw()
        End Sub

        Friend Sub Redraw()
            If Control IsNot Nothing Then Control.Invalidate()
        End Sub

        ''' <summary>
        ''' Draws the overlay's polygons, then routes, then markers, then the tooltips to show, at
        ''' the control's current Position and Zoom.
        ''' </summary>
        Public Overridable Sub Render(g As Graphics)
            If Control Is Nothing Then Exit Sub

            If Control.PolygonsEnabled Then
                For Each poly As GMapPolygon In Polygons
                    poly.LocalPoints.Clear()
                    For Each p As PointLatLng In poly.Points
                        Dim lp As Point = Control.FromLatLngToLocal(p)
                        poly.LocalPoints.Add(New GPoint(lp.X, lp.Y))
                    Next
                    If poly.IsVisible Then
                        Dim pts As Point() = poly.LocalPoints.Select(Function(lp) New Point(CInt(lp.X), CInt(lp.Y))).ToArray()
                        If pts.Length >= 3 Then
                            If poly.Fill IsNot Nothing Then g.FillPolygon(poly.Fill, pts)
                            g.DrawPolygon(poly.Stroke, pts)
                        ElseIf pts.Length = 2 Then
                            g.DrawLines(poly.Stroke, pts)
                        End If
                    End If
                Next
            End If

            If Control.RoutesEnabled Then
                For Each route As GMapRoute In Routes
                    If route.IsVisible AndAlso route.Points.Count >= 2 Then
                        g.DrawLines(route.Stroke, route.Points.Select(Function(p) Control.FromLatLngToLocal(p)).ToArray())
                    End If
                Next
            End If

            If Control.MarkersEnabled Then
                For Each m As GMapMarker In Markers
                    m.LocalPosition = Control.FromLatLngToLocal(m.Position)
                    If m.IsVisible Then m.OnRender(g)
                Next
                For Each m As GMapMarker In Markers
                    If m.IsVisible AndAlso Not String.IsNullOrEmpty(m.ToolTipText) AndAlso
                       (m.ToolTipMode = MarkerTooltipMode.Always OrElse
                        (m.ToolTipMode = MarkerTooltipMode.OnMouseOver AndAlso m Is Control.MarkerUnderMouse)) Then
                        m.ToolTip.OnRender(g)
                    End If
                Next
            End If
        End Sub
    End Class

    ''' <summary>A point feature; subclasses draw themselves in OnRender around LocalPosition.</summary>
    Public MustInherit Class GMapMarker
        Private m_Position As PointLatLng
        Private m_IsVisible As Boolean = True
        Private m_ToolTipText As String
        Private m_ToolTipMode As MarkerTooltipMode = MarkerTooltipMode.OnMouseOver

        Public Property Tag As Object
        Public ReadOnly Property ToolTip As GMapToolTip

        ''' <summary>The overlay holding the marker (set when it is added to one).</summary>
        Public Property Overlay As GMapOverlay
            Get
                Return m_Overlay
            End Get
            Friend Set(value As GMapOverlay)
                m_Overlay = value
            End Set
        End Property
        Private m_Overlay As GMapOverlay

        ''' <summary>The control pixel of Position, as of the last drawing.</summary>
        Public Property LocalPosition As Point
            Get
                Return m_LocalPosition
            End Get
            Friend Set(value As Point)
                m_LocalPosition = value
            End Set
        End Property
        Private m_LocalPosition As Point

        Public Sub New(pos As PointLatLng)
            m_Position = pos
            ToolTip = New GMapToolTip(Me)
        End Sub

        Public Property Position As PointLatLng
            Get
                Return m_Position
            End Get
            Set(value As PointLatLng)
                m_Position = value
                If m_Overlay IsNot Nothing Then
                    If m_Overlay.Control IsNot Nothing Then m_LocalPosition = m_Overlay.Control.FromLatLngToLocal(value)
                    m_Overlay.Redraw()
                End If
            End Set
        End Property

        Public Property IsVisible As Boolean
            Get
                Return m_IsVisible
            End Get
            Set(value As Boolean)
                m_IsVisible = value
                If m_Overlay IsNot Nothing Then m_Overlay.Redraw()
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return m_ToolTipText
            End Get
            Set(value As String)
                m_ToolTipText = value
                If m_Overlay IsNot Nothing Then m_Overlay.Redraw()
            End Set
        End Property

        Public Property ToolTipMode As MarkerTooltipMode
            Get
                Return m_ToolTipMode
            End Get
            Set(value As MarkerTooltipMode)
                m_ToolTipMode = value
                If m_Overlay IsNot Nothing Then m_Overlay.Redraw()
            End Set
        End Property

        ''' <summary>The control pixels that take a click on this marker.</summary>
        Friend Overridable Function LocalArea() As Rectangle
            Return New Rectangle(LocalPosition.X - 10, LocalPosition.Y - 10, 20, 20)
        End Function

        Public Overridable Sub OnRender(g As Graphics)
        End Sub
    End Class

    ''' <summary>A line through lat/lng points.</summary>
    Public Class GMapRoute
        Public ReadOnly Property Points As New List(Of PointLatLng)
        Public Property Name As String
        Public Property Stroke As New Pen(Color.FromArgb(144, Color.MidnightBlue), 5)
        Public Property IsVisible As Boolean = True

        Public Sub New(points As List(Of PointLatLng), name As String)
            Me.Points.AddRange(points)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>A closed area through lat/lng points; LocalPoints are its control pixels as last drawn.</summary>
    Public Class GMapPolygon
        Public ReadOnly Property Points As New List(Of PointLatLng)
        Public ReadOnly Property LocalPoints As New List(Of GPoint)
        Public Property Name As String
        Public Property Stroke As New Pen(Color.FromArgb(155, Color.MidnightBlue), 5)
        Public Property Fill As Brush = New SolidBrush(Color.FromArgb(155, Color.AliceBlue))
        Public Property IsVisible As Boolean = True

        Public Sub New(points As List(Of PointLatLng), name As String)
            Me.Points.AddRange(points)
            Me.Name = name
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.Markers

    ''' <summary>Drawing and click area of a map pin whose tip is on the marker position.</summary>
    Friend Module Pin
        Friend Function Area(m As GMapMarker) As Rectangle
            Return New Rectangle(m.LocalPosition.X - 8, m.LocalPosition.Y - 28, 17, 29)
        End Function

        Friend Sub Draw(g As Graphics, m As GMapMarker, pinColor As Color)
            Dim x As Integer = m.LocalPosition.X
            Dim y As Integer = m.LocalPosition.Y
            Using fill As New SolidBrush(pinColor), outline As New Pen(Color.FromArgb(64, 64, 64))
                Dim tail As Point() = {New Point(x - 6, y - 16), New Point(x + 6, y - 16), New Point(x, y)}
                g.FillPolygon(fill, tail)
                g.DrawLines(outline, {tail(0), tail(2), tail(1)})
                g.FillEllipse(fill, x - 8, y - 28, 16, 16)
                g.DrawEllipse(outline, x - 8, y - 28, 16, 16)
                g.FillEllipse(Brushes.White, x - 3, y - 23, 6, 6)
            End Using
        End Sub
    End Module

    Public Class GMapMarkerGoogleGreen
        Inherits GMapMarker

        Public Sub New(p As PointLatLng)
            MyBase.New(p)
        End Sub

        Friend Overrides Function LocalArea() As Rectangle
            Return Pin.Area(Me)
        End Function

        Public Overrides Sub OnRender(g As Graphics)
            Pin.Draw(g, Me, Color.LimeGreen)
        End Sub
    End Class

    Public Class GMapMarkerGoogleRed
        Inherits GMapMarker

        Public Sub New(p As PointLatLng)
            MyBase.New(p)
        End Sub

        Friend Overrides Function LocalArea() As Rectangle
            Return Pin.Area(Me)
        End Function

        Public Overrides Sub OnRender(g As Graphics)
            Pin.Draw(g, Me, Color.Red)
        End Sub
    End Class

    ''' <summary>A small cross centred on the position, drawn with Pen; it takes no clicks.</summary>
    Public Class GMapMarkerCross
        Inherits GMapMarker

        Public Property Pen As Pen = Pens.Red

        Public Sub New(p As PointLatLng)
            MyBase.New(p)
        End Sub

        Friend Overrides Function LocalArea() As Rectangle
            Return Rectangle.Empty
        End Function

        Public Overrides Sub OnRender(g As Graphics)
            g.DrawLine(Pen, LocalPosition.X - 5, LocalPosition.Y, LocalPosition.X + 5, LocalPosition.Y)
            g.DrawLine(Pen, LocalPosition.X, LocalPosition.Y - 5, LocalPosition.X, LocalPosition.Y + 5)
        End Sub
    End Class

End Namespace

Namespace GMap.NET.WindowsForms.ToolTips

    ''' <summary>A marker's text box, drawn to the lower right of the marker.</summary>
    Public Class GMapToolTip
        Private ReadOnly m_Marker As GMapMarker

        Public Property Fill As Brush = New SolidBrush(Color.FromArgb(222, Color.AliceBlue))
        Public Property Font As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)

        Friend Sub New(marker As GMapMarker)
            m_Marker = marker
        End Sub

        Friend Sub OnRender(g As Graphics)
            Dim size As SizeF = g.MeasureString(m_Marker.ToolTipText, Font)
            Dim box As New Rectangle(m_Marker.LocalPosition.X + 8, m_Marker.LocalPosition.Y + 8,
                                     CInt(size.Width) + 8, CInt(size.Height) + 6)
            g.FillRectangle(Fill, box)
            g.DrawRectangle(Pens.DimGray, box)
            g.DrawString(m_Marker.ToolTipText, Font, Brushes.Black, box.X + 4, box.Y + 3)
        End Sub
    End Class

End Namespace
