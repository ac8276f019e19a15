Option Compare Text
Imports System.Globalization
Imports System.IO

''' <summary>
''' Entry to the deed engine: a set of deeds and the .drn file reader and writer.
''' </summary>
Public Class DeedRunDLL
    Public ReadOnly Property Deeds As New Deeds
    Public ReadOnly Property DeedFileIO As New DeedFileIO
End Class

''' <summary>
''' Deeds, read from 1.
''' </summary>
Public Class Deeds
    Inherits DeedCollection(Of Deed)

    ''' <summary>
    ''' Adds a new, empty deed and returns it. Callers pass "" for the key; deeds are found by
    ''' position.
    ''' </summary>
    Public Overloads Function Add(ByVal Key As String) As Deed
        Return Add(New Deed)
    End Function
End Class

''' <summary>
''' Reads and writes .drn files: plain text, one "key:value" a line. A file holds one or more
''' deeds, each starting with a "Deed:n" line, then its record information, its POB and its calls
''' in order, for example
'''   Grantor:John Smith
'''   POB_X:1000
'''   Call:N 45-30-00 E|100
'''   Call:S 10-00-00 W|50|R|200|50.1   (a curve: chord bearing|chord|direction|radius|arc length)
''' Numbers are written invariant, so a deed reads back as it was saved.
''' </summary>
Public Class DeedFileIO

    ''' <summary>
    ''' Reads the first deed of the file into argDeed (replacing its calls) and computes it.
    ''' Returns False when the file cannot be read.
    ''' </summary>
    Public Function OpenDeedRunnerFile4A(ByVal argFile As String, ByRef argDeed As Deed) As Boolean
        Try
            Dim DeedCount As Integer = 0
            argDeed.DeedCalls.Clear()
            For Each strLine As String In File.ReadAllLines(argFile)
                Dim p As Integer = strLine.IndexOf(":")
                If p < 0 Then Continue For
                Dim Value As String = strLine.Substring(p + 1)
                Select Case strLine.Substring(0, p).Trim.ToLower
                    Case "deed"
                        DeedCount = DeedCount + 1
                        If DeedCount > 1 Then Exit For
                    Case "muid_g" : argDeed.DeedInfo.MUID_G = Value
                    Case "grantor" : argDeed.DeedInfo.Grantor = Value
                    Case "grantee" : argDeed.DeedInfo.Grantee = Value
                    Case "location" : argDeed.DeedInfo.Location = Value
                    Case "deeddate" : argDeed.DeedInfo.DeedDate = Value
                    Case "deedbook" : argDeed.DeedInfo.DeedBook = Value
                    Case "deedpage" : argDeed.DeedInfo.DeedPage = Value
                    Case "county" : argDeed.DeedInfo.County = Value
                    Case "state" : argDeed.DeedInfo.State = Value
                    Case "pob_x" : argDeed.POB.BegPnt.X = ToNumber(Value)
                    Case "pob_y" : argDeed.POB.BegPnt.Y = ToNumber(Value)
                    Case "rotation" : argDeed.POB.Rotation = ToNumber(Value)
                    Case "pob_desc" : argDeed.POB.Description = Value
                    Case "call"
                        Dim f() As String = Value.Split("|"c)
                        Dim dCall As New DeedCall
                        dCall.Bearing_Str = f(0).Trim
                        dCall.Dist = ToNumber(f(1))
                        If f.Length >= 5 Then
                            dCall.IsCurve = True
                            dCall.CurveDirection = f(2).Trim
                            dCall.CurveRadius = ToNumber(f(3))
                            dCall.CurveArcLength = ToNumber(f(4))
                        End If
                        argDeed.DeedCalls.Add(dCall)
                End Select
            Next
            UpdateDeed(argDeed)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Computes the deed again from its POB and calls: points, corners, statistics and extent.
    ''' </summary>
    Public Sub UpdateDeed(ByVal argDeed As Deed)
        argDeed.Compute()
    End Sub

    ''' <summary>
    ''' Writes every deed of argDeeds to the file, replacing it.
    ''' </summary>
    Public Sub SaveDeedRunnerFile(ByVal argFile As String, ByVal argDeeds As Deeds)
        Dim sb As New System.Text.StringBuilder
        Dim n As Integer = 0
        For Each aDeed As Deed In argDeeds
            n = n + 1
            sb.AppendLine("Deed:" & n)
            sb.AppendLine("MUID_G:" & aDeed.DeedInfo.MUID_G)
            sb.AppendLine("Grantor:" & aDeed.DeedInfo.Grantor)
            sb.AppendLine("Grantee:" & aDeed.DeedInfo.Grantee)
            sb.AppendLine("Location:" & aDeed.DeedInfo.Location)
            sb.AppendLine("DeedDate:" & aDeed.DeedInfo.DeedDate)
            sb.AppendLine("DeedBook:" & aDeed.DeedInfo.DeedBook)
            sb.AppendLine("DeedPage:" & aDeed.DeedInfo.DeedPage)
            sb.AppendLine("County:" & aDeed.DeedInfo.County)
            sb.AppendLine("State:" & aDeed.DeedInfo.State)
            sb.AppendLine("POB_X:" & ToText(aDeed.POB.BegPnt.X))
            sb.AppendLine("POB_Y:" & ToText(aDeed.POB.BegPnt.Y))
            sb.AppendLine("Rotation:" & ToText(aDeed.POB.Rotation))
            sb.AppendLine("POB_Desc:" & aDeed.POB.Description)
            For Each dCall As DeedCall In aDeed.DeedCalls
                Dim strCall As String = "Call:" & dCall.Bearing_Str & "|" & ToText(dCall.Dist)
                If dCall.IsCurve Then
                    strCall = strCall & "|" & dCall.CurveDirection & "|" & ToText(dCall.CurveRadius) & "|" & ToText(dCall.CurveArcLength)
                End If
                sb.AppendLine(strCall)
            Next
        Next
        File.WriteAllText(argFile, sb.ToString)
    End Sub

    Private Shared Function ToText(ByVal argValue As Double) As String
        Return argValue.ToString("R", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ToNumber(ByVal argText As String) As Double
        Return Double.Parse(argText.Trim, CultureInfo.InvariantCulture)
    End Function
End Class
