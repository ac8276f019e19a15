' Marks a location with a ring drawn in three passes on the same 20-pixel ellipse: a wide black
' stroke, then a narrower white one, then a thin yellow one. Each stroke is centred on the same
' outline, so the result is a yellow line inside white bands inside black edges.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D
Public Class GMapMarker_GeoSearch
    Inherits GMap.NET.WindowsForms.GMapMarker

    Private _image As Image
    Private _point As PointLatLng
    Public Sub New(ByVal iPoint As PointLatLng)
        MyBase.New(iPoint)
        _point = iPoint
    End Sub

    Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
        MyBase.OnRender(g)

        Dim pen = New Pen(System.Drawing.Color.Black)
        Dim br = New System.Drawing.SolidBrush(Color.White)
        Dim bl = New System.Drawing.SolidBrush(Color.Black)

        Dim lf As Font = New Font(FontFamily.GenericSansSerif, 11, FontStyle.Regular, GraphicsUnit.Pixel, 2)

        Dim graphics As System.Drawing.Graphics = g
        graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        Dim pnt As New Point
        ' The box starts 12 pixels up and left and then moves 2 back, so the 20-pixel ellipse
        ' spans 10 pixels either side of the point; an X of 100 gives 90 to 110.
        pnt.X = LocalPosition.X - 12
        pnt.Y = LocalPosition.Y - 12
        Dim rec As New Rectangle()

        rec.X = pnt.X + 2
        rec.Y = pnt.Y + 2
        rec.Width = 20
        rec.Height = 20

        pen.Color = Color.Black
        pen.Width = 8

        ' The widest pen goes first because a wider stroke drawn later would cover the narrower
        ' ones.
        graphics.DrawEllipse(pen, rec)
        pen.Color = Color.White
        pen.Width = 6
        graphics.DrawEllipse(pen, rec)

        pen.Color = Color.Yellow
        pen.Width = 3
        graphics.DrawEllipse(pen, rec)

        pen.Dispose()
        br.Dispose()
        bl.Dispose()
        lf.Dispose()
    End Sub

End Class
