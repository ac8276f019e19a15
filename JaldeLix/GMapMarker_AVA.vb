Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D

''' <summary>
''' Marks a point with a symbol given as "Name;Size;Color" (for example "Circlecnt;30;green"), or,
''' when that is empty, with the layer's LayerMarker, LayerWidth and LayerFillColor. "Circlecnt" is
''' a filled circle with the label centred in it, "Square" a filled square, any other name a filled
''' circle; on those the label shows to the right while g_MapLabelsOn is set.
''' </summary>
Public Class GMapMarker_AVA
    Inherits GMap.NET.WindowsForms.GMapMarker

    Private _point As PointLatLng
    Private _layer As clsLayer
    Private _label As String
    Private _symbol As String
    Private _index As Integer

    Public Sub New(ByVal iPoint As PointLatLng, ByVal iLayer As clsLayer, ByVal sLabel As String, ByVal sSymbol As String, ByVal iIndex As Integer)
        MyBase.New(iPoint)
        _point = iPoint
        _layer = iLayer
        _label = sLabel
        _symbol = sSymbol
        _index = iIndex
    End Sub

    Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
        MyBase.OnRender(g)

        Dim sName As String = _layer.LayerMarker
        Dim iSize As Integer = _layer.LayerWidth
        Dim sColor As String = _layer.LayerFillColor
        Dim ar() As String = _symbol.Split(";"c)
        If ar.Length = 3 Then
            sName = ar(0)
            iSize = CInt(Val(ar(1)))
            sColor = ar(2)
        End If

        Dim pen = New Pen(System.Drawing.Color.Black)
        Dim br = New System.Drawing.SolidBrush(Color.FromName(sColor))
        Dim lf As Font = New Font(FontFamily.GenericSansSerif, 11, FontStyle.Bold, GraphicsUnit.Pixel, 2)

        Dim graphics As System.Drawing.Graphics = g
        graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        ' Subtracting half the size centres the symbol, so a 30-pixel circle at (100, 50) fills a
        ' box from (85, 35) to (115, 65).
        Dim rec As New Rectangle(LocalPosition.X - iSize \ 2, LocalPosition.Y - iSize \ 2, iSize, iSize)

        pen.Width = 1
        Select Case sName.ToLower
            Case "circlecnt"
                graphics.FillEllipse(br, rec)
                graphics.DrawEllipse(pen, rec)
                Dim sf As New StringFormat
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                graphics.DrawString(_label, lf, System.Drawing.Brushes.White, rec, sf)
                sf.Dispose()
                pen.Dispose()
                br.Dispose()
                lf.Dispose()
                Return
            Case "square"
                graphics.FillRectangle(br, rec)
                graphics.DrawRectangle(pen, rec)
            Case Else
                graphics.FillEllipse(br, rec)
                graphics.DrawEllipse(pen, rec)
        End Select

        If modJaldeLix.g_MapLabelsOn = True And _label <> "" Then
            Dim size As SizeF = graphics.MeasureString(_label, lf)
            Dim r2 As New RectangleF(rec.Right + 4, LocalPosition.Y - size.Height / 2, size.Width, size.Height)
            graphics.FillRectangle(System.Drawing.Brushes.White, r2)
            graphics.DrawString(_label, lf, System.Drawing.Brushes.Black, r2.X, r2.Y)
        End If

        pen.Dispose()
        br.Dispose()
        lf.Dispose()

    End Sub

End Class
