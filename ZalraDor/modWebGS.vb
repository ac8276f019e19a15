''' <summary>
''' Shared helpers: a password field set through SetPassword, a line-based key/value file reader, a
''' whole-file reader, a parity test and two plane-geometry routines. GetPerp finds where a
''' perpendicular dropped from a pick point meets a line through two points. PickPointLeft works
''' from the direction start→second point and the offset second point→pick. GetPerp's result fits as
''' that second point. File errors come back as empty strings, and geometry failures come back as
''' False.
''' </summary>
Module modWebGS

    Public g_LastErrorMsg As String = "None"

    ' === Globals ====================================================
    Private mvarPassword As String = ""
    Public g_Rootpath As String = ""

    Friend Sub SetPassword(ByVal argString)
        mvarPassword = argString
    End Sub

    ''' <summary>
    ''' The file holds a key on one line and its value on the next line. Keys match
    ''' case-insensitively and the first match wins. For example, the lines "[Port]" and "8080" make
    ''' ReadINI(f, "[port]") return "8080". A missing file, a failed open or an absent key all
    ''' return "".
    ''' </summary>
    Friend Function ReadINI(ByVal argFile As String, ByVal argKey As String) As String
        On Error Resume Next
        Dim tmpstr As String
        If Dir(argFile) <> "" Then
            ' FileClose with no argument closes every file opened through FileOpen, not just file
            ' number 1, so this call also closes other files the program holds open that way.
            FileClose()
            FileOpen(1, argFile, OpenMode.Input)
            If Err.Number <> 0 Then
                ReadINI = ""
                Exit Function
            End If
            ReadINI = ""
            Do While Not EOF(1)
                tmpstr = LineInput(1)
                If UCase(tmpstr) = UCase(argKey) Then
                    tmpstr = LineInput(1)
                    ReadINI = tmpstr
                    FileClose()
                    Exit Function
                End If
            Loop
            FileClose()
            Exit Function
        Else
            ReadINI = ""
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Any exception returns "", so an empty file and an unreadable one look the same to callers.
    ''' </summary>
    Friend Function ReadTextFile(path As String) As String
        Try
            Dim sr As New System.IO.StreamReader(path)
            Dim strText As String = sr.ReadToEnd()
            sr.Close()
            Return strText
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function IsOdd(ByVal n As Integer) As Boolean
        ' n / 2 is a floating division and Int floors it. For 7, that gives 3.5→3, and 6≠7 gives
        ' True. For -3, that gives -1.5→-2, and -4≠-3 gives True.
        If Int(n / 2) * 2 <> n Then
            Return True
        Else
            Return False
        End If
    End Function

    Friend Function GetPerp(ByRef RetX As Double, ByRef RetY As Double, ByVal LinePt1 As PointF, ByVal LinePt2 As PointF, ByVal PickPt As PointF) As Boolean

        ' Return the point on the given line where the
        ' perpendicular from the picked point intersects
        Try
            ' Only exactly vertical or horizontal lines are taken apart, which avoids a division by zero in the slope.
            If LinePt1.X = LinePt2.X Then

                ' For a vertical line, the foot keeps the line's X and the pick's Y.
                RetX = LinePt1.X
                RetY = PickPt.Y

                Return True
            ElseIf LinePt1.Y = LinePt2.Y Then

                RetX = PickPt.X
                RetY = LinePt1.Y

                Return True
            Else

                'find the slope of this line
                Dim line1_m As Double
                ' For the line (0,0)-(2,2) and the pick (2,0), the slopes are m=1 and m2=-1, and
                ' the intercepts are b1=0 and b2=2. That gives RetX=(0-2)/(-1-1)=1 and RetY=1.
                line1_m = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)

                'find the slope of perpendicular line
                Dim line2_m As Double
                line2_m = (-1.0 / line1_m)

                'find intercept of the line 1
                Dim line1_b As Double
                line1_b = LinePt1.Y - line1_m * LinePt1.X

                'find intercept of the line 2
                Dim line2_b As Double
                line2_b = PickPt.Y - line2_m * PickPt.X

                'find the point of the intersect of two line s
                RetX = (line1_b - line2_b) / (line2_m - line1_m)
                RetY = (line1_m * RetX) + line1_b

                Return True
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the pick lies to the left of the direction start→perp, in axes where Y
    ''' grows upward. Only signs are tested. For the direction (1,1), left means spx&lt;0 and
    ''' spy&gt;0. A pick exactly on the line gives False.
    ''' </summary>
    Friend Function PickPointLeft(ByVal argPickPt As PointF, ByVal argStartPt As PointF, ByVal argPerpPt As PointF) As Boolean
        Dim slx As Double
        Dim sly As Double
        Dim spx As Double
        Dim spy As Double

        Try
            'find direction of XpY
            slx = argPerpPt.X - argStartPt.X
            sly = argPerpPt.Y - argStartPt.Y

            spx = argPickPt.X - argPerpPt.X
            spy = argPickPt.Y - argPerpPt.Y

            ' Axis-aligned directions are tested first because one component is zero. Only the
            ' perpendicular offset component decides the side in those cases.
            If slx = 0 And sly > 0 Then
                If spx < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf slx = 0 And sly < 0 Then
                If spx > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly = 0 And slx > 0 Then
                If spy > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly = 0 And slx < 0 Then
                If spy < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly > 0 And slx > 0 Then
                If spx < 0 And spy > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly < 0 And slx > 0 Then
                If spx > 0 And spy > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly > 0 And slx < 0 Then
                If spx < 0 And spy < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf sly < 0 And slx < 0 Then
                If spx > 0 And spy < 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' This is reached when the start and perp points coincide, so no direction exists.
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
