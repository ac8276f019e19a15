' Draws a map marker as a small cyan circle centred on its geographic point. GMap.NET supplies the
' already projected pixel position through LocalPosition, and OnRender runs the base drawing
' before painting on top of it.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D

Public Class GMapMarker_Dups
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
        ' Subtracting half the 12-pixel size centres the circle on the point, so a LocalPosition
        ' of (100, 50) gives a box from (94, 44) to (106, 56).
        pnt.X = LocalPosition.X - 6
        pnt.Y = LocalPosition.Y - 6
        Dim rec As New Rectangle()

        rec.X = pnt.X
        rec.Y = pnt.Y
        rec.Width = 12
        rec.Height = 12

        pen.Color = Color.Black
        pen.Width = 1

        graphics.DrawEllipse(pen, rec)
        graphics.FillEllipse(System.Drawing.Brushes.Cyan, rec)

        ' Pen, brushes and font are created on every render and released here before returning.
        pen.Dispose()
        br.Dispose()
        bl.Dispose()
        lf.Dispose()

    End Sub

End Class
