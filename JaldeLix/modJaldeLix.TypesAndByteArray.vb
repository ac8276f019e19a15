' Converts between point arrays and several text and binary forms of geometry, and defines plain
' record types for the rest of the module. GeoListtoPolygon reads a coordinate list in
' well-known-text style back into PNT2D points. clsToByteArray writes the same points out as
' WKT-style strings, simple XML fragments or a compact binary block. It also moves byte arrays to
' and from files. PointstoList2 output can be read back by GeoListtoPolygon, and PointstoByteArray
' output can be read back by ByteArraytoPoints.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Math
Imports Newtonsoft.Json
Imports ZalraDor
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports System.Web
Imports System.Data.Services.Client
Partial Module modJaldeLix
    ''' <summary>
    ''' Text containing "empty" in any case returns Nothing. Otherwise only the last parenthesised
    ''' group is read: the text after the final "(" is cut at the first ")". For example, "POLYGON
    ''' ((1 2, 3 4))" gives "1 2, 3 4" and then the points (1,2) and (3,4). A ring written earlier
    ''' in the text is therefore dropped. A number that does not parse throws, because nothing here
    ''' catches it.
    ''' </summary>
    Friend Function GeoListtoPolygon(argGeoList As String) As PNT2D()
        If argGeoList.ToLower.Contains("empty") Then Return Nothing
        Dim sParts() As String = argGeoList.Split("("c)
        sParts = sParts(sParts.Length - 1).Split(")"c)
        sParts = sParts(0).Split(","c)
        Dim iCnt As Integer = 0
        ' The array is sized from the number of comma-separated parts, so each pair fills exactly
        ' one slot.
        Dim pp(sParts.Length - 1) As PNT2D
        For Each s As String In sParts
            ' Each pair must be separated by a comma, with X and Y split by exactly one space. Any
            ' third value is ignored, so Z stays 0. Both are read with the invariant culture.
            Dim ss() As String = s.Trim.Split(" "c)
            pp(iCnt).X = Double.Parse(ss(0), System.Globalization.CultureInfo.InvariantCulture)
            pp(iCnt).Y = Double.Parse(ss(1), System.Globalization.CultureInfo.InvariantCulture)
            iCnt += 1
        Next
        Return pp
    End Function

    ''' <summary>
    ''' Groups one location with its address fields, a few identifying strings and an optional
    ''' DataSet, so they can be passed around as a single object.
    ''' </summary>
    Friend Class LinkObject
        Private m_Latitude As Double = 0
        Private m_Longitude As Double = 0
        Private m_MuidG As String = ""
        Private m_LinkSource As String = ""
        Private m_Ds As DataSet = Nothing
        Private m_Address As String = ""
        Private m_State As String = ""
        Private m_City As String = ""
        Private m_Source As String = ""
        Private m_Country As String = ""
        Friend Property Country As String
            Get
                Return m_Country
            End Get
            Set(value As String)
                m_Country = value
            End Set
        End Property
        Friend Property Address As String
            Get
                Return m_Address
            End Get
            Set(value As String)
                m_Address = value
            End Set
        End Property
        Friend Property City As String
            Get
                Return m_City
            End Get
            Set(value As String)
                m_City = value
            End Set
        End Property
        Friend Property State As String
            Get
                Return m_State
            End Get
            Set(value As String)
                m_State = value
            End Set
        End Property
        Friend Property Source As String
            Get
                Return m_Source
            End Get
            Set(value As String)
                m_Source = value
            End Set
        End Property
        Friend Property DS As DataSet
            Get
                Return m_Ds
            End Get
            Set(value As DataSet)
                m_Ds = value
            End Set
        End Property
        ''' <summary>
        ''' Restores each of the ten fields to the value its declaration gives it, so one instance
        ''' can be reused. The DataSet is only unreferenced here, not disposed.
        ''' </summary>
        Friend Sub ResetLinkObject()
            m_Latitude = 0
            m_Longitude = 0
            m_MuidG = ""
            m_LinkSource = ""
            m_Address = ""
            m_City = ""
            m_Source = ""
            m_State = ""
            m_Country = ""
            m_Ds = Nothing
        End Sub
        Friend Property LinkSource As String
            Get
                Return m_LinkSource
            End Get
            Set(value As String)
                m_LinkSource = value
            End Set
        End Property
        Friend Property MUIDG As String
            Get
                Return m_MuidG
            End Get
            Set(value As String)
                m_MuidG = value
            End Set
        End Property
        Friend Property Latitude As Double
            Get
                Return m_Latitude
            End Get
            Set(value As Double)
                m_Latitude = value
            End Set
        End Property
        Friend Property Longitude As Double
            Get
                Return m_Longitude
            End Get
            Set(value As Double)
                m_Longitude = value
            End Set
        End Property

        Friend Sub ReadGPSXML()

        End Sub
    End Class
    Friend Structure GValve
        Dim ID As String
        Dim X As Double
        Dim y As Double
        Dim Type As String
        Dim Open As Boolean
        Dim Desc As String
        Dim Floor As String
        Dim Building As String
        Dim Campus As String
    End Structure
    Structure Road911
        Dim p0 As PNT2D
        Dim p1 As PNT2D
        Dim d As Double
        Dim sta As Double
        Dim nm As String
        Dim id As Integer
        Dim flg As Boolean
        Dim msaglow As Integer
        Dim msaghigh As Integer
        Dim order As Integer
        Dim com_l As String
        Dim com_r As String
    End Structure
    Friend Structure ChangeList
        Dim reportMUID_G As String
        Dim featureMUID_G As String
    End Structure
    Friend Structure GsGoErr
        Dim errDate As Date
        Dim errMod As String
        Dim errFunction As String
        Dim errMessage As String
    End Structure
    Structure USGSTiles
        Dim tilename As String
        Dim entityid As String
        Dim refsys As String
        Dim pntcnt As String
        Dim url As String
        Dim url2 As String
    End Structure
    Public Structure Campus_Default
        Dim campus As String
        Dim building As String
        Dim floor As String
    End Structure
    Public Structure GsRelate
        Dim Name As String
        Dim CS As String
        Dim table As String
        Dim XF As String
        Dim YF As String
        Dim odbcEdit As Integer
        Dim xmlEdit As Integer
        Dim MUIDG As String
        Dim LayerField As String
        Dim RelateField As String
        Dim PrintTemplate As String
        Dim DS As DataSet
        Dim isGIS As Boolean
    End Structure
    Friend Structure PCluster
        Dim muidg As String
        Dim pixel As PNT2D
        Dim ll As PNT2D
        Dim geometry As String
        Dim geotype As String
        Dim min As PNT2D
        Dim max As PNT2D
    End Structure
    Structure geo_json
        Dim type As String
        Dim properties As String
        Dim geometry As String


    End Structure
    Public Structure ODBCConnectionInfo
        Dim DSN As String
        Dim UID As String
        Dim PWD As String
        Dim Name As String
        Dim Desc As String
        Dim CS As String
    End Structure
    ''' <summary>
    ''' Only PointstoListZ writes Z. GeoListtoPolygon, GetMinXY and GetMaxXY leave Z at 0, and the
    ''' other writers ignore it.
    ''' </summary>
    Public Structure PNT2D
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure
    Public Structure DeedUTM
        Public pnt2d As PNT2D
        Public iZone As Integer
        Public desc As String
        Public iRow As Integer
    End Structure
End Module
''' <summary>
''' Holds no state of its own, so each method stands alone and the methods can be called in any
''' order.
''' </summary>
Public Class clsToByteArray
     Friend Function ReadFiletoByteArray(argFile As String) As Byte()   'converts a file to a byte array
        ' Any failure returns Nothing, including a missing file, denied access, or a length too
        ' large for CInt. An empty file instead gives an empty array, so callers can tell the two
        ' cases apart.
        Try
            Using fs As New System.IO.FileStream(argFile, IO.FileMode.Open, IO.FileAccess.Read)
                Using br As New System.IO.BinaryReader(fs)

                    Dim fb() As Byte = br.ReadBytes(CInt(fs.Length))
                    br.Close()
                    fs.Close()
                    fs.Dispose()

                    Return fb
                End Using
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Every exception is swallowed, so the call gives no sign of failure. WriteByteArraytoFile
    ''' therefore checks File.Exists afterwards instead of trusting this call.
    ''' </summary>
    Friend Sub DeleteFile(argFile As String)                        'deletes a file
        Try
            IO.File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unlike the read path, every exception here is rethrown to the caller. FileMode.Create
    ''' creates the file as soon as the stream opens, so a failure during the write can leave an
    ''' empty or partial file behind.
    ''' </summary>
    Friend Sub WriteByteArraytoFile(argFile As String, argBytes() As Byte) 'converts a byte array into a file
        Try
            DeleteFile(argFile)

            ' If the delete did not take effect, for example because the file is locked, nothing
            ' is written and an IOException is raised.
            If Not System.IO.File.Exists(argFile) Then
                Using fs As New System.IO.FileStream(argFile, IO.FileMode.Create)
                    Using bw As New System.IO.BinaryWriter(fs)
                        bw.Write(argBytes)
                        bw.Close()
                        fs.Close()
                        fs.Dispose()
                    End Using
                End Using
            Else
                Throw New System.IO.IOException("Could not replace " & argFile)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Any argType other than "polyline", in any case, produces POLYGON with a single parenthesis.
    ''' For example, the points (1,2) and (3,4) give "POLYGON (1 2, 3 4)". An empty array gives
    ''' "POLYGON ()", and a Nothing argument gives "".
    ''' </summary>
    Friend Function PointstoList(argPoints() As System.Drawing.PointF, argType As String) As String
        Try
            Dim s As String = ""
            If argType.ToLower = "polyline" Then
                s = "LINESTRING ("
            Else
                s = "POLYGON ("
            End If
            For Each pt As System.Drawing.PointF In argPoints
                ' Numbers are written with the invariant culture. The polygon ring is not closed,
                ' because the first point is not repeated.
                s += pt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            Next
            ' The trailing ", " is stripped, spaces first and then commas. For example, "…(1 2, 3
            ' 4, " becomes "…(1 2, 3 4" before the closing parenthesis is added.
            s = s.TrimEnd(" "c).TrimEnd(","c)
            s += ")"
            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Writes X Y Z triples, wrapping polygons in double parentheses and polylines in single ones.
    ''' For example, the point (1,2,3) as a polygon gives "POLYGON Z ((1 2 3))". GeoListtoPolygon
    ''' can read this back, but it keeps only X and Y.
    ''' </summary>
    Friend Function PointstoListZ(argPoints() As PNT2D, argType As String) As String
        Try
            Dim s As String = ""
            If argType.ToLower = "polyline" Then
                s = "LINESTRING Z ("
            Else
                s = "POLYGON Z (("
            End If
            For Each pt As PNT2D In argPoints
                s += pt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pt.Z.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            Next
            s = s.TrimEnd(" "c).TrimEnd(","c)
            ' The closing brackets must match the opening ones chosen above, so the type test is
            ' repeated here.
            If argType.ToLower = "polyline" Then
                s += ")"
            Else
                s += "))"
            End If

            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Has the same layout as PointstoListZ but without Z. For example, the points (1,2) and (3,4)
    ''' as a polygon give "POLYGON ((1 2, 3 4))", which GeoListtoPolygon turns back into the same
    ''' two points.
    ''' </summary>
    Friend Function PointstoList2(argPoints() As PNT2D, argType As String) As String
        Try
            Dim s As String = ""
            If argType.ToLower = "polyline" Then
                s = "LINESTRING ("
            Else
                s = "POLYGON (("
            End If
            For Each pt As PNT2D In argPoints
                s += pt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", "
            Next
            s = s.TrimEnd(" "c).TrimEnd(","c)
            If argType.ToLower = "polyline" Then
                s += ")"
            Else
                s += "))"
            End If

            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Each point is written as an X element followed by a Y element, with no wrapper per point, so
    ''' only their order pairs them. Unlike the list writers, ToString uses the current culture
    ''' here, so in a culture that uses a decimal comma 1.5 is written as "1,5". Any argType other
    ''' than POLYGON or POLYLINE returns an empty string.
    ''' </summary>
    Friend Function PointstoXML(argPoints() As System.Drawing.PointF, argType As String) As String
        Try
            Dim s As String = ""
            Dim sb As New System.Text.StringBuilder
            Select Case argType.ToUpper
                Case "POLYGON"
                    s = "<Polygon>"
                    sb.Append(s)
                    For Each pt As System.Drawing.PointF In argPoints
                        sb.Append("<X>" & pt.X.ToString & "</X>")
                        sb.Append("<Y>" & pt.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polygon>")
                Case "POLYLINE"
                    s = "<Polyline>"
                    sb.Append(s)
                    For Each pt As System.Drawing.PointF In argPoints
                        sb.Append("<X>" & pt.X.ToString & "</X>")
                        sb.Append("<Y>" & pt.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polyline>")
            End Select

            Return sb.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Uses the same element layout and current-culture number format as PointstoXML, but takes
    ''' PNT2D input, and Z is not written.
    ''' </summary>
    Friend Function PointstoXML2(argPoints() As PNT2D, argType As String) As String
        Try
            Dim s As String = ""
            Dim sb As New System.Text.StringBuilder
            Select Case argType.ToUpper
                Case "POLYGON"
                    s = "<Polygon>"
                    sb.Append(s)
                    For Each pt As PNT2D In argPoints
                        sb.Append("<X>" & pt.X.ToString & "</X>")
                        sb.Append("<Y>" & pt.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polygon>")
                Case "POLYLINE"
                    s = "<Polyline>"
                    sb.Append(s)
                    For Each pt As PNT2D In argPoints
                        sb.Append("<X>" & pt.X.ToString & "</X>")
                        sb.Append("<Y>" & pt.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polyline>")
            End Select

            Return sb.ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' X and Y start at the sentinel 99999999999 and are lowered separately. The two minima can
    ''' therefore come from different points: (3,5) and (1,7) give (1,5). An empty array returns the
    ''' sentinel in both X and Y. Z of the result is always 0.
    ''' </summary>
    Friend Function GetMinXY(argPTS() As PNT2D) As PNT2D     'returns the smallest x and y in pts array
        Dim minXY As PNT2D
        Dim minX As Double = 99999999999
        Dim minY As Double = 99999999999
        For Each pt As PNT2D In argPTS
            If pt.X < minX Then minX = pt.X
            If pt.Y < minY Then minY = pt.Y
        Next
        minXY.X = minX
        minXY.Y = minY
        Return minXY
    End Function
    ''' <summary>
    ''' Mirrors GetMinXY, starting from -99999999999. Used together, the two give opposite corners
    ''' of the bounding box, and an empty array returns the negative sentinel.
    ''' </summary>
    Friend Function GetMaxXY(argPTS() As PNT2D) As PNT2D    ' returns the largest x and y in a pnt2d array
        Dim maxXY As PNT2D
        Dim maxX As Double = -99999999999
        Dim maxY As Double = -99999999999
        For Each pt As PNT2D In argPTS
            If pt.X > maxX Then maxX = pt.X
            If pt.Y > maxY Then maxY = pt.Y
        Next
        maxXY.X = maxX
        maxXY.Y = maxY
        Return maxXY
    End Function
    ''' <summary>
    ''' Reads the layout written by PointstoByteArray. That layout is an Int32 count, then each
    ''' point's X and Y as 8-byte doubles, and each double is narrowed here to Single. A count of 0
    ''' gives an empty array. Truncated data or a negative count raises an exception that is caught,
    ''' and Nothing is returned.
    ''' </summary>
    Friend Function ByteArraytoPoints(argBytes() As Byte) As System.Drawing.PointF()    'converts a byte array into a points array
        Try
            Dim iCnt, i As Integer
            Dim pt As New System.Drawing.PointF
            Dim ptF() As System.Drawing.PointF
            Dim ms As New System.IO.MemoryStream(argBytes)
            Dim br As New System.IO.BinaryReader(ms)
            iCnt = br.ReadInt32
            ReDim ptF(iCnt - 1)
            For i = 0 To iCnt - 1
                pt = New Drawing.PointF
                pt.X = CSng(br.ReadDouble)
                pt.Y = CSng(br.ReadDouble)
                ptF(i) = pt
            Next
            Return ptF
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Each Single is widened to Double before writing, so ByteArraytoPoints recovers the same
    ''' Single values. A Nothing argument returns Nothing.
    ''' </summary>
    Friend Function PointstoByteArray(argPoints() As System.Drawing.PointF) As Byte()   'converts a points array into a byte array
        Try
            Dim iCnt, iLen As Integer
            Dim bb() As Byte
            Dim dbl As Double
            iCnt = argPoints.Length
            ' Each point takes two 8-byte doubles, and the count adds a 4-byte Int32. For example,
            ' 3 points need 3 × 16 + 4 = 52 bytes.
            iCnt = iCnt * (2 * 8) + 4
            ReDim bb(iCnt - 1)
            ' The MemoryStream writes straight into bb, and bb is sized exactly to fit. Returning
            ' bb therefore yields the filled buffer without copying it out of the stream.
            Dim ms As New System.IO.MemoryStream(bb)
            Dim bw As New System.IO.BinaryWriter(ms)
            iLen = argPoints.Length
            bw.Write(iLen)
            For Each p As System.Drawing.PointF In argPoints
                dbl = p.X
                bw.Write(dbl)
                dbl = p.Y
                bw.Write(dbl)
            Next
            Return bb
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
