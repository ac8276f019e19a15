' Stand-in for the Windows Forms chart control (System.Windows.Forms.DataVisualization): Mono's
' is not implemented (creating a Chart throws), so frmProfile and frmChart could not be built.
' The Chart is a plain Control that keeps its series, points, areas, legends and titles as the
' JaldeLix forms set them, and draws them plainly: the first title at the top, one plot area with
' its axes scaled to the points (or to an axis Minimum that is set), grid lines at
' MajorGrid.Interval, lines, points (marker crosses or dots) and columns, and point values where
' IsValueShownAsLabel is set. Legends are kept but not drawn. Only the members JaldeLix uses.

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        Point
        Line
        Column
        Bar
    End Enum

    Public Enum MarkerStyle
        None
        Cross
    End Enum

    Public Enum ChartDashStyle
        Solid
        Dash
    End Enum

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Private m_Initializing As Boolean

        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property ChartAreas As New ChartAreaCollection
        Public ReadOnly Property Legends As New Collection(Of Legend)
        Public ReadOnly Property Titles As New TitleCollection
        ''' <summary>Kept from the designer; the plain drawing raises nothing to suppress.</summary>
        Public Property SuppressExceptions As Boolean

        Public Sub New()
            Series = New SeriesCollection(Me)
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_Initializing = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_Initializing Then Exit Sub
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)

            Dim top As Integer = 10
            If Titles.Count > 0 Then
                Dim titleSize As SizeF = g.MeasureString(Titles(0).Text, Font)
                g.DrawString(Titles(0).Text, Font, Brushes.Black, (Width - titleSize.Width) / 2, 4)
                top += CInt(titleSize.Height)
            End If
            Dim plot As New Rectangle(60, top, Width - 75, Height - top - 30)
            If plot.Width < 10 Or plot.Height < 10 Then Exit Sub

            ' The axes span the points, from an axis Minimum where one is set; bars start at 0.
            Dim xMin As Double = Double.MaxValue, xMax As Double = Double.MinValue
            Dim yMin As Double = Double.MaxValue, yMax As Double = Double.MinValue
            Dim hasBars As Boolean = False
            For Each s As Series In Series
                If s.ChartType = SeriesChartType.Column Or s.ChartType = SeriesChartType.Bar Then hasBars = s.Points.Count > 0 Or hasBars
                For Each p As DataPoint In s.Points
                    xMin = Math.Min(xMin, p.XValue) : xMax = Math.Max(xMax, p.XValue)
                    yMin = Math.Min(yMin, p.YValues(0)) : yMax = Math.Max(yMax, p.YValues(0))
                Next
            Next
            If xMin > xMax Then
                xMin = 0 : xMax = 1 : yMin = 0 : yMax = 1
            End If
            If hasBars Then
                xMin -= 0.5 : xMax += 0.5
                yMin = Math.Min(yMin, 0) : yMax = Math.Max(yMax, 0)
            End If
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            If Not Double.IsNaN(area.AxisX.Minimum) Then xMin = area.AxisX.Minimum
            If Not Double.IsNaN(area.AxisY.Minimum) Then yMin = area.AxisY.Minimum
            If xMax <= xMin Then xMax = xMin + 1
            If yMax <= yMin Then yMax = yMin + 1

            Dim toX = Function(x As Double) CSng(plot.Left + (x - xMin) / (xMax - xMin) * plot.Width)
            Dim toY = Function(y As Double) CSng(plot.Bottom - (y - yMin) / (yMax - yMin) * plot.Height)

            ' Grid lines and their values, at MajorGrid.Interval or a fifth of the span.
            Dim xStep As Double = area.AxisX.MajorGrid.Interval
            If xStep <= 0 Or (xMax - xMin) / xStep > 100 Then xStep = (xMax - xMin) / 5
            Dim yStep As Double = area.AxisY.MajorGrid.Interval
            If yStep <= 0 Or (yMax - yMin) / yStep > 100 Then yStep = (yMax - yMin) / 5
            Dim v As Double = xMin
            Do While v <= xMax + xStep / 1000
                g.DrawLine(Pens.LightGray, toX(v), plot.Top, toX(v), plot.Bottom)
                If Not hasBars Then g.DrawString(Math.Round(v, 2).ToString, Font, Brushes.Black, toX(v) - 10, plot.Bottom + 4)
                v += xStep
            Loop
            v = yMin
            Do While v <= yMax + yStep / 1000
                g.DrawLine(Pens.LightGray, plot.Left, toY(v), plot.Right, toY(v))
                Dim label As String = Math.Round(v, 2).ToString
                g.DrawString(label, Font, Brushes.Black, plot.Left - g.MeasureString(label, Font).Width - 2, toY(v) - 7)
                v += yStep
            Loop
            g.DrawRectangle(Pens.Black, plot)

            Dim palette() As Color = {Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple}
            Dim index As Integer = 0
            For Each s As Series In Series
                Dim lineColor As Color = If(s.Color.IsEmpty, palette(index Mod palette.Length), s.Color)
                index += 1
                If s.Points.Count = 0 Then Continue For
                Dim pts(s.Points.Count - 1) As PointF
                For i As Integer = 0 To s.Points.Count - 1
                    pts(i) = New PointF(toX(s.Points(i).XValue), toY(s.Points(i).YValues(0)))
                Next
                Select Case s.ChartType
                    Case SeriesChartType.Line
                        If pts.Length > 1 Then
                            Using pen As New Pen(lineColor, s.BorderWidth)
                                If s.BorderDashStyle = ChartDashStyle.Dash Then pen.DashStyle = DashStyle.Dash
                                g.DrawLines(pen, pts)
                            End Using
                        End If
                    Case SeriesChartType.Column, SeriesChartType.Bar
                        Dim barWidth As Single = CSng(plot.Width / (xMax - xMin) * 0.6)
                        Using brush As New SolidBrush(lineColor)
                            For i As Integer = 0 To pts.Length - 1
                                Dim baseY As Single = toY(Math.Max(yMin, 0))
                                g.FillRectangle(brush, pts(i).X - barWidth / 2, Math.Min(pts(i).Y, baseY), barWidth, Math.Abs(baseY - pts(i).Y))
                                Dim label As String = s.Points(i).AxisLabel
                                If label <> "" Then g.DrawString(label, Font, Brushes.Black, pts(i).X - g.MeasureString(label, Font).Width / 2, plot.Bottom + 4)
                            Next
                        End Using
                End Select
                ' Markers: a point series always shows its points, any series its marker style.
                If s.MarkerStyle <> MarkerStyle.None Or s.ChartType = SeriesChartType.Point Then
                    Dim markerColor As Color = If(s.MarkerColor.IsEmpty, lineColor, s.MarkerColor)
                    Dim r As Single = s.MarkerSize / 2.0F
                    Using pen As New Pen(markerColor), brush As New SolidBrush(markerColor)
                        For Each p As PointF In pts
                            If s.MarkerStyle = MarkerStyle.Cross Then
                                g.DrawLine(pen, p.X - r, p.Y, p.X + r, p.Y)
                                g.DrawLine(pen, p.X, p.Y - r, p.X, p.Y + r)
                            Else
                                g.FillEllipse(brush, p.X - r, p.Y - r, 2 * r, 2 * r)
                            End If
                        Next
                    End Using
                End If
                If s.IsValueShownAsLabel Then
                    For i As Integer = 0 To pts.Length - 1
                        g.DrawString(s.Points(i).YValues(0).ToString, Font, Brushes.Black, pts(i).X + 2, pts(i).Y - 16)
                    Next
                End If
            Next
        End Sub

    End Class

    Public Class SeriesCollection
        Inherits Collection(Of Series)

        Private ReadOnly m_Chart As Chart

        Friend Sub New(chart As Chart)
            m_Chart = chart
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            MyBase.InsertItem(index, item)
            m_Chart.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            m_Chart.Invalidate()
        End Sub

    End Class

    Public Class Series
        Public Property Name As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        ''' <summary>Name of the chart area; the plain chart draws every series in its first area.</summary>
        Public Property ChartArea As String = ""
        ''' <summary>Name of the legend (kept, not drawn).</summary>
        Public Property Legend As String = ""
        Public ReadOnly Property Points As New DataPointCollection
        Public Property Color As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public Property MarkerSize As Integer = 5
        Public Property MarkerColor As Color = Color.Empty
        Public Property IsValueShownAsLabel As Boolean
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        ''' <summary>
        ''' Adds a point. The Y value is read as a number (text such as "812.4" too). An X value that is
        ''' not a number becomes the point's axis label and the point takes the next place (1, 2, 3...).
        ''' </summary>
        Public Function AddXY(xValue As Object, yValue As Object) As Integer
            Dim point As New DataPoint
            If IsNumeric(xValue) Then
                point.XValue = CDbl(xValue)
            Else
                point.AxisLabel = CStr(xValue)
                point.XValue = Count + 1
            End If
            point.YValues = {CDbl(yValue)}
            Add(point)
            Return Count - 1
        End Function

    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0.0}
        Public Property AxisLabel As String = ""
    End Class

    Public Class ChartAreaCollection
        Inherits Collection(Of ChartArea)
    End Class

    Public Class ChartArea
        Public Property Name As String = ""
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Axis
        ''' <summary>The axis start; NaN (the default) starts it at the smallest value charted.</summary>
        Public Property Minimum As Double = Double.NaN
        Public ReadOnly Property MajorGrid As New Grid
    End Class

    Public Class Grid
        ''' <summary>Distance between grid lines; 0 (the default) draws five spans.</summary>
        Public Property Interval As Double
    End Class

    Public Class Legend
        Public Property Name As String = ""
    End Class

    Public Class TitleCollection
        Inherits Collection(Of Title)

        Public Overloads Function Add(text As String) As Title
            Dim title As New Title With {.Text = text}
            Add(title)
            Return title
        End Function

    End Class

    Public Class Title
        Public Property Text As String = ""
    End Class

End Namespace
