''' <summary>
''' Plane geometry helpers: a segment's length, and a point placed at a given distance and turning
''' angle from a segment's start. Both public methods copy coordinates into the shared fields m_P0
''' and m_P1, compute, then reset them to Nothing. For that reason one instance shouldn't serve
''' overlapping calls. Angles are in radians.
''' </summary>
Friend Class cGeometry
    Private Const m_PI As Double = 3.1415926536
    Private m_Length As Double
    Private m_P0, m_P1 As PNT2D

    Friend Sub MSLineLength(ByRef dLength As Double, ByRef dP0X As Double, ByRef dP0Y As Double, ByRef dP1X As Double, ByRef dP1Y As Double)
        m_P0.X = dP0X
        m_P0.Y = dP0Y
        m_P1.X = dP1X
        m_P1.Y = dP1Y
        ' Euclidean distance, returned through dLength; (0,0) to (3,4) gives 5.
        dLength = ((m_P1.X - m_P0.X) ^ 2 + (m_P1.Y - m_P0.Y) ^ 2) ^ 0.5
        m_P0 = Nothing
        m_P1 = Nothing

    End Sub

    ''' <summary>
    ''' Returns the direction from dP0 to dP1 in radians, clockwise from the positive Y axis, in the
    ''' range 0 to 2π. For example, DX 1 and DY -1 give π - π/4 = 3π/4, and coincident points give
    ''' π.
    ''' </summary>
    Private Function BackAzimuth(ByRef dP0 As PNT2D, ByRef dP1 As PNT2D) As Double
        Dim DX As Double
        Dim DY As Double
        Dim SecondAzimuth As Double
        Dim BackAz As Double

        DX = dP1.X - dP0.X
        DY = dP1.Y - dP0.Y
        If DY <> 0 Then
            SecondAzimuth = Math.Atan(DX / DY)
        End If
        If DY = 0 And DX < 0 Then
            BackAz = 4.7123889804
        End If
        If DY = 0 And DX > 0 Then
            BackAz = 1.5707963268
        End If
        If DY = 0 And DX = 0 Then
            BackAz = m_PI
        End If
        If DY > 0 And DX >= 0 Then
            BackAz = SecondAzimuth
        End If
        If DY > 0 And DX < 0 Then
            BackAz = 2 * m_PI - Math.Abs(SecondAzimuth)
        End If
        If DY < 0 And DX >= 0 Then
            BackAz = m_PI - Math.Abs(SecondAzimuth)
        End If
        If DY < 0 And DX < 0 Then
            BackAz = m_PI + Math.Abs(SecondAzimuth)
        End If
        Return BackAz
    End Function

    Friend Sub MSLinePointCompute(ByRef dPRX As Double, _
                                  ByRef dPRY As Double, _
                                  ByRef dLength As Double, _
                                  ByRef dAngle As Double, _
                                  ByRef dP0X As Double, _
                                  ByRef dP0Y As Double, _
                                  ByRef dP1X As Double, _
                                  ByRef dP1Y As Double)

        Dim aBAZ As Double
        Dim aM_DX As Double
        Dim aM_DY As Double
        Dim Location As PNT2D

        Dim TotAngle As Double

        m_P0.X = dP0X
        m_P0.Y = dP0Y
        m_P1.X = dP1X
        m_P1.Y = dP1Y
        aBAZ = Me.BackAzimuth(m_P0, m_P1)
        ' Adds the offset to the segment direction and wraps once past 2π. Sine drives X and
        ' cosine drives Y, so P0 (0,0), P1 (0,1), angle π/2 and length 2 give (2,0).
        TotAngle = aBAZ + dAngle
        If TotAngle > m_PI * 2 Then TotAngle = TotAngle - m_PI * 2
        aM_DX = Math.Sin(TotAngle) * dLength
        aM_DY = Math.Cos(TotAngle) * dLength
        Location.X = m_P0.X + aM_DX
        Location.Y = m_P0.Y + aM_DY
        dPRX = Location.X
        dPRY = Location.Y

        m_P0 = Nothing
        m_P1 = Nothing

    End Sub


End Class
