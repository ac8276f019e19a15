' Returns a height-like value for a latitude and longitude by reading a whitespace-separated text
' grid from the user's Personal folder and interpolating among the four grid values around the
' point. Both functions follow the same steps: check the point against a lat/long box, read the
' whole file, turn the offsets from the grid origin into a row and column plus fractions, collect
' two adjacent values from each of two consecutive rows, and refine an average over two levels of
' subdivision. They differ only in the file, the western bound and column origin, and how many
' text lines make up one grid row. Each call rereads the file, and the timing properties are
' overwritten by whichever call ran last.
Imports System.IO
Imports System.Globalization
Imports System.Math
Imports MapSync.MapSyncGeoLib
Imports Newtonsoft

''' <summary>
''' Keeps no grid data between calls; its only state is the two timing fields, which both functions
''' write.
''' </summary>
Class clsGeoid12

    ''' <summary>
    ''' Total milliseconds of the latest call of either function, set just before it returns on both
    ''' the accepted and the rejected path.
    ''' </summary>
    Private m_ProcessTime As Integer = 0
    ''' <summary>
    ''' Milliseconds from the start of a call until the file is read; set only by calls that pass
    ''' the range and file checks, so a rejected call leaves an earlier load time in place.
    ''' </summary>
    Private m_LoadTime As Integer = 0
    Friend ReadOnly Property LoadTime As Integer
        Get
            Return m_LoadTime
        End Get
    End Property
    Friend ReadOnly Property ProcessTime As Integer
        Get
            Return m_ProcessTime
        End Get
    End Property

    ''' <summary>
    ''' Interpolates from gsgo_geoid_7.asc. Rows advance with latitude from 24° and columns with
    ''' longitude from 264 (the 0–360 form of 96°W), both in steps of 0.016666666 degrees.
    ''' </summary>
    Friend Function GetGeoidHt_7(argLat As Double, argLng As Double) As Double

        Dim iSW As New System.Diagnostics.Stopwatch
        iSW.Start()

        ' The path is built from the Personal special folder with "\" separators.
        Dim strGeoidPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex GO\Geoid\gsgo_geoid_7.asc"

        ' *****************************************************************
        ' Set Up Pseudo Geoid File Path and Lat Long Requirements
        ' *****************************************************************

        Dim bLatLngOK As Boolean = False

        ' Outside 96°W (column origin 264) to 60°W and 24°N to 58°N, or when the file is absent,
        ' the function returns 0. That cannot be told apart from a real height of 0.
        If argLng >= -96 And argLng <= -60 Then
            If argLat >= 24 And argLat <= 58 Then
                bLatLngOK = True
            End If
        End If

        ' And, unlike AndAlso, evaluates both operands, so File.Exists runs even for an
        ' out-of-range point; the outcome is the same.
        If bLatLngOK = True And File.Exists(strGeoidPath) = True Then

            ' *****************************************************************
            ' Load Pseudo Geoid File
            ' *****************************************************************

            Dim iGeoidData() As String = File.ReadAllLines(strGeoidPath)

            ' Timed from Start, so this covers the path build, the range check and the whole-file
            ' read.
            Me.m_LoadTime = CInt(iSW.ElapsedMilliseconds)

            Dim iCorner As Integer
            Dim dblRodDist, dblRodAngle, dblPoleDist, dblPoleAngle, dblGridIndex As Double

            Dim p2 As PNT2D
            p2.X = argLng
            p2.Y = argLat

            Dim dx, dy As Double

            ' Adding 360 puts the always-negative accepted longitudes into 0–360. For example,
            ' -80.25 becomes 279.75, giving dlgx 15.75, and latitude 30.51 gives dlgy 6.51. The
            ' range check keeps both offsets at zero or above: at most 36 for dlgx and 34 for
            ' dlgy.
            dx = p2.X
            dx += 360
            dy = p2.Y
            Dim dlgx As Double = dx - 264
            Dim dlgy As Double = dy - 24

            ' Only a default; the if-chain at the end of each pass always overwrites it, because
            ' its four conditions cover every pair of fractions.
            iCorner = 1

            Dim strSplit1() As String
            ' Four corner values as text: slots 0 and 1 come from the first row at columns c and
            ' c+1, and slots 2 and 3 come from the next row at the same columns.
            ReDim strSplit1(3)

            ' Each pass reads one grid row. Only iRod2 depends on iMatrix, so the fractions and
            ' iCorner come out the same on both passes.
            For iMatrix As Integer = 1 To 2

                ' After the subtraction below, dblRodDist holds the fraction within one row step,
                ' kept as dblRodAngle for the second-level choice. Example: 6.51 / 0.016666666666
                ' ≈ 390.6 gives iRod1 390 and a fraction of about 0.6.
                dblRodDist = (dlgy / 0.016666666666)
                ' The whole part is taken by cutting the text at the first "."; this truncates
                ' toward zero, and ToString uses the invariant culture so "." is the decimal separator.
                Dim strTF() As String = dblRodDist.ToString(CultureInfo.InvariantCulture).Split(".")
                ' Assigning the String straight to an Integer relies on implicit conversion
                ' (Option Strict Off).
                Dim iRod1 As Integer = ((strTF(0)))
                dblRodDist -= iRod1
                dblRodAngle = dblRodDist

                dblGridIndex = (dlgy / 0.016666666)
                strTF = dblGridIndex.ToString(CultureInfo.InvariantCulture).Split(".")
                ' One-based row number: the whole part plus 1 on the first pass and plus 2 on the
                ' second, so 391 and then 392 in the example.
                Dim iRod2 As Integer = CInt(((strTF(0)))) + iMatrix
                iRod2 = iRod2 + ((iRod2 - 1) * 142)

                ' Joins the row's lines into one token list and drops the empty pieces left by
                ' runs of spaces, so a column index counts values across the whole row no matter
                ' how the row wraps. A file too short for the row throws IndexOutOfRangeException.
                Dim strArrayList As New List(Of String)
                For i As Integer = 0 To 142
                    Dim strSplit2() As String = iGeoidData(iRod2 + i).Split(CChar(" "))
                    For Each sToken As String In strSplit2
                        If (Not sToken.Trim = "") Then
                            strArrayList.Add(sToken)
                        End If
                    Next
                Next

                ' Same split for longitude: 15.75 / 0.016666666 ≈ 945.00004 gives column 945 and a
                ' fraction of about 0.00004, kept as dblPoleAngle.
                dblPoleDist = (dlgx / 0.016666666)
                strTF = dblPoleDist.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iPoleTop1 As Integer = CInt(((strTF(0))))
                dblPoleDist -= iPoleTop1
                dblPoleAngle = dblPoleDist

                dblGridIndex = (dlgx / 0.016666666)
                strTF = dblGridIndex.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iPoleTop2 As Integer = CInt(((strTF(0))))

                ' Columns c and c+1 of the row stay as strings until Val parses them. A column
                ' past the end of the list throws ArgumentOutOfRangeException.
                Dim IPoleTop1StrPole1 As String = strArrayList.Item(iPoleTop2)
                Dim IPoleTop2StrPole2 As String = strArrayList.Item(iPoleTop2 + 1)

                ' The first pass fills the upper pair of slots and the second pass fills the lower
                ' pair, and later code depends on this layout.
                If iMatrix = 1 Then
                    strSplit1(0) = IPoleTop1StrPole1
                    strSplit1(1) = IPoleTop2StrPole2
                Else
                    strSplit1(2) = IPoleTop1StrPole1
                    strSplit1(3) = IPoleTop2StrPole2
                End If

                ' Picks the quadrant of the cell: 1 is nearest slot 0, 2 is nearest slot 2 (row
                ' fraction over half), 3 is nearest slot 1 (column fraction over half), and 4 is
                ' nearest slot 3. A fraction of exactly 0.5 counts as the lower half. In the
                ' example, a row fraction of 0.6 and a column fraction of 0.00004 give corner 2.
                If dblPoleDist <= 0.5 And dblRodDist <= 0.5 Then
                    iCorner = 1
                ElseIf dblPoleDist <= 0.5 And dblRodDist > 0.5 Then
                    iCorner = 2
                ElseIf dblPoleDist > 0.5 And dblRodDist > 0.5 Then
                    iCorner = 4
                ElseIf dblPoleDist > 0.5 And dblRodDist <= 0.5 Then
                    iCorner = 3
                End If
            Next

            Dim iLocation As Integer = 6

            ' Val reads "." as the decimal point in any culture and returns 0 for text that does
            ' not start with a number. The mean of the four values stands for the cell centre.
            Dim ValAverageSum As Double = 0
            For Each sVal As String In strSplit1
                ValAverageSum += Val(sVal)
            Next
            Dim ValAverage As Double = ValAverageSum / 4

            Dim RodAverageTop, RodAverageBottom, RodAverageLeft, RodAverageRight As Double
            Dim RodAverageMidLeft, RodAverageMidRight, RodAverageBottomEdge As Double
            Dim RodAverageCenter_3, RodAverageCenterTop_9, RodAverageCenterBottom_7, RodAverageCenterLeft_1, RodAverageCenterRight_5 As Double
            Dim RodAverageCenterTop_8, RodAverageCenterBottom_2, RodAverageCenterLeft_4, RodAverageCenterRight_6 As Double

            ' Edge midpoints: Center_3 joins slots 0 and 1 (same row), BottomEdge joins slots 2
            ' and 3, Left joins slots 0 and 2 (same column), and Right joins slots 1 and 3. The
            ' names treat the first row as the top and column c as the left.
            RodAverageCenter_3 = (Val(strSplit1(0)) + Val(strSplit1(1))) / 2
            RodAverageBottomEdge = (Val(strSplit1(2)) + Val(strSplit1(3))) / 2
            RodAverageLeft = (Val(strSplit1(0)) + Val(strSplit1(2))) / 2
            RodAverageRight = (Val(strSplit1(1)) + Val(strSplit1(3))) / 2

            ' Quarter points, each halfway between a corner and an edge midpoint: _8 and _4 lie
            ' next to slot 0, _2 on the bottom edge next to slot 2, and _6 on the right edge next
            ' to slot 1.
            RodAverageCenterTop_8 = (Val(strSplit1(0)) + RodAverageCenter_3) / 2
            RodAverageCenterLeft_4 = (Val(strSplit1(0)) + RodAverageLeft) / 2
            RodAverageCenterBottom_2 = (Val(strSplit1(2)) + RodAverageBottomEdge) / 2
            RodAverageCenterRight_6 = (Val(strSplit1(1)) + RodAverageRight) / 2

            ' The remaining quarter points: _9 on the top edge next to slot 1, _1 on the left edge
            ' next to slot 2, _7 on the bottom edge and _5 on the right edge, both next to slot 3.
            RodAverageCenterTop_9 = (Val(strSplit1(1)) + RodAverageCenter_3) / 2
            RodAverageCenterLeft_1 = (Val(strSplit1(2)) + RodAverageLeft) / 2
            RodAverageCenterBottom_7 = (Val(strSplit1(3)) + RodAverageBottomEdge) / 2
            RodAverageCenterRight_5 = (Val(strSplit1(3)) + RodAverageRight) / 2

            ' First level: the cell mean, the chosen corner value and two edge midpoints are
            ' averaged into the quadrant-centre value. Second level: the fractions, compared at
            ' 0.25 or 0.75, pick one quarter of that quadrant, and the result is the mean of four
            ' values that stand for its corners. Example with values 10, 14, 12, 16, corner 1 and
            ' both fractions at most 0.25: mean 13, quadrant value (13+10+12+11)/4 = 11.5, result
            ' (11.5+10+11+10.5)/4 = 10.75.
            Select Case iCorner
                Case 1
                    Dim RodAverage9 As Double
                    RodAverage9 = ValAverage
                    ' RodAverage9 holds the cell mean from before this overwrite, and the halfway
                    ' values below need it, so this order must stay.
                    ValAverage = (ValAverage + Val(strSplit1(0)) + RodAverageCenter_3 + RodAverageLeft) / 4

                    ' Each of these lies halfway between the cell centre and one edge midpoint;
                    ' each branch uses only some of them.
                    RodAverageTop = (RodAverageCenter_3 + RodAverage9) / 2
                    RodAverageBottom = (RodAverage9 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage9) / 2
                    RodAverageMidRight = (RodAverage9 + RodAverageRight) / 2

                    ' Quadrant 1 spans 0 to 0.5 in both fractions, so both are split at 0.25.
                    If dblRodAngle <= 0.25 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + Val(strSplit1(0)) + RodAverageCenterTop_8 + RodAverageCenterLeft_4) / 4

                    ElseIf dblRodAngle <= 0.25 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenter_3 + RodAverageCenterTop_8 + RodAverageTop) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageLeft + RodAverageMidLeft + RodAverageCenterLeft_4) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageMidLeft + RodAverage9 + RodAverageTop) / 4
                    End If

                Case 2
                    Dim RodAverage7 As Double
                    RodAverage7 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(2)) + RodAverageBottomEdge + RodAverageLeft) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage7) / 2
                    RodAverageBottom = (RodAverage7 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage7) / 2
                    RodAverageMidRight = (RodAverage7 + RodAverageRight) / 2

                    ' Quadrant 2 has a row fraction above 0.5, so rows split at 0.75 and columns
                    ' at 0.25. In the example, 0.6 and 0.00004 take the first branch.
                    If dblRodAngle <= 0.75 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageLeft + RodAverageMidLeft + RodAverageCenterLeft_1) / 4

                    ElseIf dblRodAngle <= 0.75 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverage7 + RodAverageBottom + RodAverageMidLeft) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenterLeft_1 + RodAverageCenterBottom_2 + Val(strSplit1(2))) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenterBottom_2 + RodAverageBottomEdge + RodAverageBottom) / 4
                    End If

                Case 3
                    Dim RodAverage1 As Double
                    RodAverage1 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(1)) + RodAverageCenter_3 + RodAverageRight) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage1) / 2
                    RodAverageBottom = (RodAverage1 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage1) / 2
                    RodAverageMidRight = (RodAverage1 + RodAverageRight) / 2

                    ' Quadrant 3 has a column fraction above 0.5, so columns split at 0.75 and
                    ' rows at 0.25.
                    If dblRodAngle <= 0.25 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenter_3 + RodAverageTop + RodAverageCenterTop_9) / 4
                    ElseIf dblRodAngle <= 0.25 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterTop_9 + RodAverageCenterRight_6 + Val(strSplit1(1))) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageTop + RodAverage1 + RodAverageMidRight) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageMidRight + RodAverageRight + RodAverageCenterRight_6) / 4
                    End If

                Case 4
                    Dim RodAverage3 As Double
                    RodAverage3 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(3)) + RodAverageBottomEdge + RodAverageRight) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage3) / 2
                    RodAverageBottom = (RodAverage3 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage3) / 2
                    RodAverageMidRight = (RodAverage3 + RodAverageRight) / 2

                    ' Quadrant 4 is above half in both directions, so both fractions split at
                    ' 0.75.
                    If dblRodAngle <= 0.75 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageBottom + RodAverage3 + RodAverageMidRight) / 4

                    ElseIf dblRodAngle <= 0.75 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterRight_5 + RodAverageRight + RodAverageMidRight) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageBottom + RodAverageBottomEdge + RodAverageCenterBottom_7) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterBottom_7 + RodAverageCenterRight_5 + Val(strSplit1(3))) / 4
                    End If

            End Select

            ' The stopwatch is never reset, so ProcessTime includes LoadTime.
            Me.m_ProcessTime = CInt(iSW.ElapsedMilliseconds)
            iSW.Stop()

            ' The result is in the same units as the values stored in the file.
            Return ValAverage
        Else

            ' On this rejected path only ProcessTime changes.
            Me.m_ProcessTime = CInt(iSW.ElapsedMilliseconds)
            iSW.Stop()

            Return 0
        End If

    End Function

    ''' <summary>
    ''' Same steps as GetGeoidHt_7, but reads gsgo_geoid_0.asc, accepts longitudes from 130°W with
    ''' column origin 230, and uses 526 text lines per grid row. It returns 0 outside 130°W–60°W and
    ''' 24°N–58°N, or when the file is absent.
    ''' </summary>
    Friend Function GetGeoidHt(argLat As Double, argLng As Double) As Double

        Dim iSW As New System.Diagnostics.Stopwatch
        iSW.Start()

        Dim strGeoidPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex GO\Geoid\gsgo_geoid_0.asc"

        ' *****************************************************************
        ' Set Up Pseudo Geoid File Path and Lat Long Requirements
        ' *****************************************************************

        Dim bLatLngOK As Boolean = False

        ' 230 is the 0–360 form of -130, so dlgx runs from 0 to 70 here.
        If argLng >= -130 And argLng <= -60 Then
            If argLat >= 24 And argLat <= 58 Then
                bLatLngOK = True
            End If
        End If

        If bLatLngOK = True And File.Exists(strGeoidPath) = True Then

            ' *****************************************************************
            ' Load Pseudo Geoid File
            ' *****************************************************************

            Dim iGeoidData() As String = File.ReadAllLines(strGeoidPath)

            ' Like LoadTime in GetGeoidHt_7, this covers everything up to the end of the file
            ' read.
            Me.m_LoadTime = CInt(iSW.ElapsedMilliseconds)

            Dim iCorner As Integer
            Dim dblRodDist, dblRodAngle, dblPoleDist, dblPoleAngle, dblGridIndex As Double

            Dim p2 As PNT2D
            p2.X = argLng
            p2.Y = argLat

            Dim dx, dy As Double

            dx = p2.X
            dx += 360
            dy = p2.Y
            ' Example: -80.25 becomes 279.75, so dlgx is 49.75; 49.75 / 0.016666666 ≈ 2985.0001
            ' gives column 2985.
            Dim dlgx As Double = dx - 230
            Dim dlgy As Double = dy - 24

            iCorner = 1

            Dim strSplit1() As String
            ReDim strSplit1(3)

            For iMatrix As Integer = 1 To 2

                dblRodDist = (dlgy / 0.016666666666)
                Dim strTF() As String = dblRodDist.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iRod1 As Integer = ((strTF(0)))
                dblRodDist -= iRod1
                dblRodAngle = dblRodDist

                dblGridIndex = (dlgy / 0.016666666)
                strTF = dblGridIndex.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iRod2 As Integer = CInt(((strTF(0)))) + iMatrix
                iRod2 = iRod2 + ((iRod2 - 1) * 525)

                Dim strArrayList As New List(Of String)
                ' Reads the 526 text lines of one grid row into the token list.
                For i As Integer = 0 To 525
                    Dim strSplit2() As String = iGeoidData(iRod2 + i).Split(CChar(" "))
                    For Each sToken As String In strSplit2
                        If (Not sToken.Trim = "") Then
                            strArrayList.Add(sToken)
                        End If
                    Next
                Next

                dblPoleDist = (dlgx / 0.016666666)
                strTF = dblPoleDist.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iPoleTop1 As Integer = CInt(((strTF(0))))
                dblPoleDist -= iPoleTop1
                dblPoleAngle = dblPoleDist

                dblGridIndex = (dlgx / 0.016666666)
                strTF = dblGridIndex.ToString(CultureInfo.InvariantCulture).Split(".")
                Dim iPoleTop2 As Integer = CInt(((strTF(0))))

                ' The same two adjacent columns are taken from each row, so a row with fewer
                ' tokens than c+2 throws.
                Dim IPoleTop1StrPole1 As String = strArrayList.Item(iPoleTop2)
                Dim IPoleTop2StrPole2 As String = strArrayList.Item(iPoleTop2 + 1)

                If iMatrix = 1 Then
                    strSplit1(0) = IPoleTop1StrPole1
                    strSplit1(1) = IPoleTop2StrPole2
                Else
                    strSplit1(2) = IPoleTop1StrPole1
                    strSplit1(3) = IPoleTop2StrPole2
                End If

                ' The quadrant choice matches GetGeoidHt_7: ties at 0.5 go to the lower half.
                If dblPoleDist <= 0.5 And dblRodDist <= 0.5 Then
                    iCorner = 1
                ElseIf dblPoleDist <= 0.5 And dblRodDist > 0.5 Then
                    iCorner = 2
                ElseIf dblPoleDist > 0.5 And dblRodDist > 0.5 Then
                    iCorner = 4
                ElseIf dblPoleDist > 0.5 And dblRodDist <= 0.5 Then
                    iCorner = 3
                End If
            Next

            Dim iLocation As Integer = 6

            Dim ValAverageSum As Double = 0
            For Each sVal As String In strSplit1
                ValAverageSum += Val(sVal)
            Next
            Dim ValAverage As Double = ValAverageSum / 4

            Dim RodAverageTop, RodAverageBottom, RodAverageLeft, RodAverageRight As Double
            Dim RodAverageMidLeft, RodAverageMidRight, RodAverageBottomEdge As Double
            Dim RodAverageCenter_3, RodAverageCenterTop_9, RodAverageCenterBottom_7, RodAverageCenterLeft_1, RodAverageCenterRight_5 As Double
            Dim RodAverageCenterTop_8, RodAverageCenterBottom_2, RodAverageCenterLeft_4, RodAverageCenterRight_6 As Double

            RodAverageCenter_3 = (Val(strSplit1(0)) + Val(strSplit1(1))) / 2
            RodAverageBottomEdge = (Val(strSplit1(2)) + Val(strSplit1(3))) / 2
            RodAverageLeft = (Val(strSplit1(0)) + Val(strSplit1(2))) / 2
            RodAverageRight = (Val(strSplit1(1)) + Val(strSplit1(3))) / 2

            RodAverageCenterTop_8 = (Val(strSplit1(0)) + RodAverageCenter_3) / 2
            RodAverageCenterLeft_4 = (Val(strSplit1(0)) + RodAverageLeft) / 2
            RodAverageCenterBottom_2 = (Val(strSplit1(2)) + RodAverageBottomEdge) / 2
            RodAverageCenterRight_6 = (Val(strSplit1(1)) + RodAverageRight) / 2

            RodAverageCenterTop_9 = (Val(strSplit1(1)) + RodAverageCenter_3) / 2
            RodAverageCenterLeft_1 = (Val(strSplit1(2)) + RodAverageLeft) / 2
            RodAverageCenterBottom_7 = (Val(strSplit1(3)) + RodAverageBottomEdge) / 2
            RodAverageCenterRight_5 = (Val(strSplit1(3)) + RodAverageRight) / 2

            ' The two-level refinement is the same as in GetGeoidHt_7, so a change to one copy has
            ' to be made in both to keep their results consistent.
            Select Case iCorner
                Case 1
                    Dim RodAverage9 As Double
                    RodAverage9 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(0)) + RodAverageCenter_3 + RodAverageLeft) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage9) / 2
                    RodAverageBottom = (RodAverage9 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage9) / 2
                    RodAverageMidRight = (RodAverage9 + RodAverageRight) / 2

                    If dblRodAngle <= 0.25 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + Val(strSplit1(0)) + RodAverageCenterTop_8 + RodAverageCenterLeft_4) / 4

                    ElseIf dblRodAngle <= 0.25 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenter_3 + RodAverageCenterTop_8 + RodAverageTop) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageLeft + RodAverageMidLeft + RodAverageCenterLeft_4) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageMidLeft + RodAverage9 + RodAverageTop) / 4
                    End If

                Case 2
                    Dim RodAverage7 As Double
                    RodAverage7 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(2)) + RodAverageBottomEdge + RodAverageLeft) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage7) / 2
                    RodAverageBottom = (RodAverage7 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage7) / 2
                    RodAverageMidRight = (RodAverage7 + RodAverageRight) / 2

                    If dblRodAngle <= 0.75 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageLeft + RodAverageMidLeft + RodAverageCenterLeft_1) / 4

                    ElseIf dblRodAngle <= 0.75 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverage7 + RodAverageBottom + RodAverageMidLeft) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle <= 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenterLeft_1 + RodAverageCenterBottom_2 + Val(strSplit1(2))) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle > 0.25 Then
                        ValAverage = (ValAverage + RodAverageCenterBottom_2 + RodAverageBottomEdge + RodAverageBottom) / 4
                    End If

                Case 3
                    Dim RodAverage1 As Double
                    RodAverage1 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(1)) + RodAverageCenter_3 + RodAverageRight) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage1) / 2
                    RodAverageBottom = (RodAverage1 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage1) / 2
                    RodAverageMidRight = (RodAverage1 + RodAverageRight) / 2

                    If dblRodAngle <= 0.25 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenter_3 + RodAverageTop + RodAverageCenterTop_9) / 4
                    ElseIf dblRodAngle <= 0.25 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterTop_9 + RodAverageCenterRight_6 + Val(strSplit1(1))) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageTop + RodAverage1 + RodAverageMidRight) / 4

                    ElseIf dblRodAngle > 0.25 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageMidRight + RodAverageRight + RodAverageCenterRight_6) / 4
                    End If

                Case 4
                    Dim RodAverage3 As Double
                    RodAverage3 = ValAverage
                    ValAverage = (ValAverage + Val(strSplit1(3)) + RodAverageBottomEdge + RodAverageRight) / 4

                    RodAverageTop = (RodAverageCenter_3 + RodAverage3) / 2
                    RodAverageBottom = (RodAverage3 + RodAverageBottomEdge) / 2
                    RodAverageMidLeft = (RodAverageLeft + RodAverage3) / 2
                    RodAverageMidRight = (RodAverage3 + RodAverageRight) / 2

                    If dblRodAngle <= 0.75 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageBottom + RodAverage3 + RodAverageMidRight) / 4

                    ElseIf dblRodAngle <= 0.75 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterRight_5 + RodAverageRight + RodAverageMidRight) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle <= 0.75 Then
                        ValAverage = (ValAverage + RodAverageBottom + RodAverageBottomEdge + RodAverageCenterBottom_7) / 4

                    ElseIf dblRodAngle > 0.75 And dblPoleAngle > 0.75 Then
                        ValAverage = (ValAverage + RodAverageCenterBottom_7 + RodAverageCenterRight_5 + Val(strSplit1(3))) / 4
                    End If

            End Select

            ' As in GetGeoidHt_7, this total includes the load time.
            Me.m_ProcessTime = CInt(iSW.ElapsedMilliseconds)
            iSW.Stop()

            Return ValAverage
        Else

            Me.m_ProcessTime = CInt(iSW.ElapsedMilliseconds)
            iSW.Stop()

            Return 0
        End If

    End Function

End Class
