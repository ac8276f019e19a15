' Draws a hotspot marker whose shape and label depend on a type code fixed at construction and on
' display flags read from modJaldeLix at each render. Type 0 draws a red square, types -1 and 1 a
' red circle, and type 2 a white square, each only while its matching flag is set; any other type
' draws no shape. When labels are on, the text goes in a filled box to the right of the marker.
' That box is gated by the no-image flag for type 2, by the pano flag for type 1 and by the photo
' flag for every other type.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D

Public Class GMapMarker_Hotspot
    Inherits GMap.NET.WindowsForms.GMapMarker

    Private _image As Image
    Private _point As PointLatLng
    Private _label As String
    ''' <summary>
    ''' True only when the type is 1.
    ''' </summary>
    Private _360 As Boolean
    Private _hstype As Integer

    ''' <summary>
    ''' With both optional arguments left out, the marker is type 0 with an empty label.
    ''' </summary>
    Public Sub New(ByVal iPoint As PointLatLng, Optional ByVal sLabel As String = "", Optional ByVal hsType As Integer = 0)
        MyBase.New(iPoint)
        _point = iPoint
        _label = sLabel
        If hsType = 1 Then
            _360 = True
        Else
            _360 = False
        End If
        _hstype = hsType
    End Sub

    Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
        MyBase.OnRender(g)

        Dim pen = New Pen(System.Drawing.Color.Black)
        Dim br = New System.Drawing.SolidBrush(Color.Red)
        Dim bl = New System.Drawing.SolidBrush(Color.Black)

        Dim lf As Font = New Font("Arial", 8)

        Dim graphics As System.Drawing.Graphics = g
        graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        Dim pnt As New Point
        ' This centres an 8-pixel box, so a LocalPosition of (100, 50) spans 96 to 104 across and
        ' 46 to 54 down.
        pnt.X = LocalPosition.X - 4
        pnt.Y = LocalPosition.Y - 4
        Dim rec As New Rectangle()

        rec.X = pnt.X
        rec.Y = pnt.Y
        rec.Width = 8
        rec.Height = 8

        pen.Color = Color.Black
        pen.Width = 2

        Select Case _hstype
            Case 0
                If modJaldeLix.g_MapPhoto = True Then
                    graphics.DrawRectangle(pen, rec)
                    graphics.FillRectangle(br, rec)
                End If
            ' Types -1 and 1 share the circle and the pano flag here, but only type 1 takes the
            ' pano branch for its label.
            Case -1, 1
                If modJaldeLix.g_MapPano = True Then
                    graphics.DrawEllipse(pen, rec)
                    graphics.FillEllipse(br, rec)
                End If
            Case 2
                If modJaldeLix.g_MapNoImage = True Then
                    graphics.DrawRectangle(pen, rec)
                    graphics.FillRectangle(System.Drawing.Brushes.White, rec)
                End If
        End Select


        If modJaldeLix.g_MapLabelsOn = True Then
            If _hstype = 2 Then
                If modJaldeLix.g_MapNoImage = True Then
                    ' Type 2 labels use 10-point Arial on yellow, where the others use 8-point on
                    ' white.
                    Dim nf As Font = New Font("Arial", 10)
                    Dim size As SizeF = graphics.MeasureString(_label, nf)
                    Dim r2 As Rectangle = New Rectangle
                    ' For a LocalPosition of (100, 50), the box starts at (106, 42), 2 pixels past
                    ' the marker's right edge.
                    r2.X = pnt.X + 10
                    r2.Y = pnt.Y - 4
                    ' Width and Height are whole pixels, so the measured text size is converted
                    ' when it is assigned.
                    r2.Width = size.Width
                    r2.Height = size.Height

                    graphics.DrawRectangle(pen, r2)
                    graphics.FillRectangle(System.Drawing.Brushes.Yellow, r2)

                    ' bl is swapped for a new black brush, and the Dispose at the end releases
                    ' whichever brush it then holds.
                    bl.Dispose()
                    bl = New System.Drawing.SolidBrush(Color.Black)
                    graphics.DrawString(_label, nf, bl, r2.X, r2.Y)
                    nf.Dispose()
                End If

            Else
                If _hstype = 1 Then
                    If modJaldeLix.g_MapPano = True Then
                        Dim size As SizeF = graphics.MeasureString(_label, lf)
                        Dim r2 As Rectangle = New Rectangle
                        r2.X = pnt.X + 10
                        r2.Y = pnt.Y - 4
                        r2.Width = size.Width
                        r2.Height = size.Height

                        graphics.DrawRectangle(pen, r2)
                        graphics.FillRectangle(System.Drawing.Brushes.White, r2)

                        bl.Dispose()
                        bl = New System.Drawing.SolidBrush(Color.Black)
                        graphics.DrawString(_label, lf, bl, r2.X, r2.Y)
                    End If
                ElseIf g_MapPhoto = True Then
                    Dim size As SizeF = graphics.MeasureString(_label, lf)
                    Dim r2 As Rectangle = New Rectangle
                    r2.X = pnt.X + 10
                    r2.Y = pnt.Y - 4
                    r2.Width = size.Width
                    r2.Height = size.Height

                    graphics.DrawRectangle(pen, r2)
                    graphics.FillRectangle(System.Drawing.Brushes.White, r2)

                    bl.Dispose()
                    bl = New System.Drawing.SolidBrush(Color.Black)
                    graphics.DrawString(_label, lf, bl, r2.X, r2.Y)
                End If
            End If


        End If



        ' All drawing objects are made per render and released here.
        pen.Dispose()
        br.Dispose()
        bl.Dispose()
        lf.Dispose()

    End Sub

End Class
