Option Compare Text
''' <summary>
''' One deed described by metes and bounds: its record information, the point of beginning and
''' the calls run from it. UpdateDeed fills DeedPoints, Corners, DeedStats and Extent from these.
''' </summary>
Public Class Deed
    Public ReadOnly Property DeedInfo As New DeedInfo
    Public ReadOnly Property POB As New POB
    Public ReadOnly Property DeedStats As New DeedStats
    Public ReadOnly Property DeedCalls As New DeedCollection(Of DeedCall)
    ''' <summary>
    ''' The boundary as run: the POB, then the end of each call (curves add points along the arc).
    ''' A closed deed ends on the POB again.
    ''' </summary>
    Public ReadOnly Property DeedPoints As New DeedCollection(Of Point2d)
    ''' <summary>
    ''' The start of each call, numbered from 1; corner 1 is the POB.
    ''' </summary>
    Public ReadOnly Property Corners As New DeedCollection(Of Corner)
    ''' <summary>
    ''' Nothing until the deed has been computed.
    ''' </summary>
    Public Property Extent As Rectangle

    ''' <summary>
    ''' Runs the calls from the POB, turned by POB.Rotation, and works out the points, corners,
    ''' area, perimeter and closure error.
    ''' </summary>
    Friend Sub Compute()
        DeedPoints.Clear()
        Corners.Clear()

        Dim cur As New Point2d(POB.BegPnt.X, POB.BegPnt.Y)
        Dim Ext As New Rectangle(cur)
        DeedPoints.Add(New Point2d(cur.X, cur.Y))

        Dim Perimeter As Double = 0
        Dim TwiceArea As Double = 0
        Dim ArcArea As Double = 0
        Dim Num As Integer = 0

        For Each dCall As DeedCall In DeedCalls
            Num = Num + 1
            dCall.Call_ID = Num
            Corners.Add(New Corner(Num, New Point2d(cur.X, cur.Y)))

            Dim Az As Double = (BearingToAzimuth(dCall.Bearing_Str) + POB.Rotation) * Math.PI / 180
            Dim Chord As Double = dCall.Dist
            Dim Delta As Double = 0
            If dCall.IsCurve Then
                ' The central angle comes from the arc length, else from the chord.
                If dCall.CurveArcLength > 0 Then
                    Delta = dCall.CurveArcLength / dCall.CurveRadius
                Else
                    Delta = 2 * Math.Asin(Chord / (2 * dCall.CurveRadius))
                End If
                If Chord = 0 Then Chord = 2 * dCall.CurveRadius * Math.Sin(Delta / 2)
            End If

            ' Rounded so that due north, east, south and west run exactly (Cos(90°) is 6E-17).
            Dim SinAz As Double = Math.Round(Math.Sin(Az), 15)
            Dim CosAz As Double = Math.Round(Math.Cos(Az), 15)
            Dim EndPt As New Point2d(cur.X + Chord * SinAz, cur.Y + Chord * CosAz)
            dCall.BegPnt = New Point2d(cur.X, cur.Y)
            dCall.endPnt = EndPt
            dCall.Extent = New Rectangle(dCall.BegPnt)
            dCall.Extent.Include(EndPt)

            If dCall.IsCurve Then
                ' A curve to the right turns clockwise, its centre right of the chord.
                Dim Side As Integer = If(dCall.CurveDirection.Trim.ToUpper.StartsWith("L"), -1, 1)
                Dim h As Double = dCall.CurveRadius * Math.Cos(Delta / 2)
                Dim cX As Double = (cur.X + EndPt.X) / 2 + Side * h * CosAz
                Dim cY As Double = (cur.Y + EndPt.Y) / 2 - Side * h * SinAz
                Dim A0 As Double = Math.Atan2(cur.Y - cY, cur.X - cX)
                Dim Steps As Integer = Math.Max(2, CInt(Math.Ceiling(Delta * 180 / Math.PI / 5)))
                For k As Integer = 1 To Steps - 1
                    Dim a As Double = A0 - Side * Delta * k / Steps
                    Dim ArcPt As New Point2d(cX + dCall.CurveRadius * Math.Cos(a), cY + dCall.CurveRadius * Math.Sin(a))
                    DeedPoints.Add(ArcPt)
                    dCall.Extent.Include(ArcPt)
                Next
                Perimeter = Perimeter + dCall.CurveRadius * Delta
                ' The segment between arc and chord lies left of the chord for a right curve.
                ArcArea = ArcArea - Side * dCall.CurveRadius ^ 2 / 2 * (Delta - Math.Sin(Delta))
            Else
                Perimeter = Perimeter + Chord
            End If

            DeedPoints.Add(EndPt)
            Ext.Include(dCall.Extent)
            ' Taken from the POB, so large grid coordinates keep their precision.
            TwiceArea = TwiceArea + (cur.X - POB.BegPnt.X) * (EndPt.Y - POB.BegPnt.Y) - (EndPt.X - POB.BegPnt.X) * (cur.Y - POB.BegPnt.Y)
            cur = EndPt
        Next

        ' The area closes the ring back to the POB; the gap left is the closure error.
        Dim ErrX As Double = cur.X - POB.BegPnt.X
        Dim ErrY As Double = cur.Y - POB.BegPnt.Y

        DeedStats.Area = Math.Abs(TwiceArea / 2 + ArcArea)
        DeedStats.Acres = DeedStats.Area / 43560
        DeedStats.Perimeter = Perimeter
        DeedStats.DeedError = New Point2d(ErrX, ErrY)
        DeedStats.Closure = Math.Sqrt(ErrX ^ 2 + ErrY ^ 2)
        DeedStats.ErrorBearing = AzimuthToBearing(Math.Atan2(ErrX, ErrY) * 180 / Math.PI)
        Extent = Ext
    End Sub

    ''' <summary>
    ''' Reads a quadrant bearing such as "N 45-30-00 E" (degrees-minutes-seconds; °, ' and " are
    ''' taken as separators too) and returns the azimuth in degrees clockwise from north.
    ''' </summary>
    Friend Shared Function BearingToAzimuth(ByVal argBearing As String) As Double
        Dim s As String = argBearing.Trim.ToUpper
        If s.Length < 2 OrElse Not (s.StartsWith("N") Or s.StartsWith("S")) OrElse Not (s.EndsWith("E") Or s.EndsWith("W")) Then
            Return Val(s)
        End If
        Dim Parts() As String = s.Substring(1, s.Length - 2).Replace("-", " ").Replace("°", " ").Replace("'", " ").Replace("""", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim Angle As Double = 0
        For i As Integer = 0 To Math.Min(Parts.Length, 3) - 1
            Angle = Angle + Val(Parts(i)) / 60 ^ i
        Next
        If s.StartsWith("N") Then
            Return If(s.EndsWith("E"), Angle, 360 - Angle)
        Else
            Return If(s.EndsWith("E"), 180 - Angle, 180 + Angle)
        End If
    End Function

    ''' <summary>
    ''' Writes an azimuth in degrees as a quadrant bearing such as "N 45-30-00 E".
    ''' </summary>
    Friend Shared Function AzimuthToBearing(ByVal argAzimuth As Double) As String
        Dim Az As Double = ((Math.Round(argAzimuth * 3600) / 3600 Mod 360) + 360) Mod 360
        Dim NS As String = If(Az <= 90 Or Az >= 270, "N", "S")
        Dim EW As String = If(Az < 180, "E", "W")
        Dim Angle As Double
        If Az <= 90 Then
            Angle = Az
        ElseIf Az < 270 Then
            Angle = Math.Abs(180 - Az)
        Else
            Angle = 360 - Az
        End If
        Dim Secs As Long = CLng(Math.Round(Angle * 3600))
        Return NS & " " & Format(Secs \ 3600, "00") & "-" & Format((Secs \ 60) Mod 60, "00") & "-" & Format(Secs Mod 60, "00") & " " & EW
    End Function
End Class

''' <summary>
''' Record information of a deed.
''' </summary>
Public Class DeedInfo
    Public Property MUID_G As String = ""
    Public Property Grantor As String = ""
    Public Property Grantee As String = ""
    Public Property Location As String = ""
    Public Property DeedDate As String = ""
    Public Property DeedBook As String = ""
    Public Property DeedPage As String = ""
    Public Property County As String = ""
    Public Property State As String = ""
End Class

''' <summary>
''' Point of beginning. Rotation, in degrees clockwise, turns every bearing of the deed.
''' </summary>
Public Class POB
    Public Property BegPnt As New Point2d
    Public Property Rotation As Double = 0
    Public Property Description As String = ""
End Class

''' <summary>
''' Results of computing a deed. DeedError is the gap from the end of the last call back to the
''' POB (X easting, Y northing), Closure its length and ErrorBearing its direction.
''' </summary>
Public Class DeedStats
    Public Property Area As Double
    Public Property Acres As Double
    Public Property Perimeter As Double
    Public Property Closure As Double
    Public Property ErrorBearing As String = ""
    Public Property DeedError As Point2d
End Class

''' <summary>
''' One call: a bearing and distance. For a curve, Bearing_Str and Dist give the chord, and
''' CurveDirection ("R" or "L"), CurveRadius and CurveArcLength the arc.
''' </summary>
Public Class DeedCall
    Public Property Call_ID As Integer
    Public Property Bearing_Str As String = ""
    Public Property Dist As Double
    Public Property IsCurve As Boolean
    Public Property CurveArcLength As Double
    Public Property CurveDirection As String = ""
    Public Property CurveRadius As Double
    Public Property BegPnt As Point2d
    Public Property endPnt As Point2d
    Public Property Extent As Rectangle
End Class

Public Class Corner
    Public Property CornerNumber As Integer
    Public Property Point As Point2d

    Public Sub New(ByVal argNumber As Integer, ByVal argPoint As Point2d)
        CornerNumber = argNumber
        Point = argPoint
    End Sub
End Class

Public Class Point2d
    Public Property X As Double
    Public Property Y As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal argX As Double, ByVal argY As Double)
        X = argX
        Y = argY
    End Sub
End Class

''' <summary>
''' Bounding box of a deed or a call, rectTop being the largest Y.
''' </summary>
Public Class Rectangle
    Public Property rectLeft As Double
    Public Property rectRight As Double
    Public Property rectTop As Double
    Public Property rectBottom As Double

    Friend Sub New(ByVal argPoint As Point2d)
        rectLeft = argPoint.X
        rectRight = argPoint.X
        rectTop = argPoint.Y
        rectBottom = argPoint.Y
    End Sub

    Friend Sub Include(ByVal argPoint As Point2d)
        rectLeft = Math.Min(rectLeft, argPoint.X)
        rectRight = Math.Max(rectRight, argPoint.X)
        rectTop = Math.Max(rectTop, argPoint.Y)
        rectBottom = Math.Min(rectBottom, argPoint.Y)
    End Sub

    Friend Sub Include(ByVal argRect As Rectangle)
        Include(New Point2d(argRect.rectLeft, argRect.rectBottom))
        Include(New Point2d(argRect.rectRight, argRect.rectTop))
    End Sub
End Class

''' <summary>
''' A point as two Doubles, the 16 bytes a shapefile stores for it.
''' </summary>
Friend Structure PNT2D
    Dim X As Double
    Dim Y As Double
End Structure

''' <summary>
''' A list read from 1, as the deed collections are.
''' </summary>
Public Class DeedCollection(Of T)
    Implements IEnumerable(Of T)

    Private m_Items As New List(Of T)

    Public ReadOnly Property Count As Integer
        Get
            Return m_Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            Return m_Items(Index - 1)
        End Get
    End Property

    Public Function Add(ByVal argItem As T) As T
        m_Items.Add(argItem)
        Return argItem
    End Function

    Friend Sub Clear()
        m_Items.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return m_Items.GetEnumerator
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Items.GetEnumerator
    End Function
End Class
