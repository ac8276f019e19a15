' Converts whole files, point arrays and XML text to and from byte arrays. PointstoByteArray and
' ByteArraytoPoints share one binary layout: an Int32 point count, then each point as two Doubles,
' X before Y, so the bytes one writes are read back by the other. Most methods return Nothing or
' an empty string on failure, while WriteByteArraytoFile passes its errors on to the caller.
Imports System.IO
Imports System.Text

#Region "MeasureClass"
Public Class clsToByteArray
    '********************************************************************************************************
    '********************************************************************************************************
    '-------------------------------------------- BEGIN === READ/WRITE FILE FUNCTIONS --------------------------
    Friend Function ReadFiletoByteArray(ByVal argFile As String) As Byte()
        Try
            ' FileShare.ReadWrite allows the file to be read while another process holds it open
            ' for writing. The whole length is read in a single call.
            Dim fs As New FileStream(argFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim r As New BinaryReader(fs)
            Dim bytes() As Byte = r.ReadBytes(CInt(fs.Length))
            r.Close()
            fs.Close()
            fs.Dispose()
            Return bytes
        Catch ex As Exception
            ' Any failure, such as a missing file or denied access, gives Nothing, so callers must
            ' test for it.
            Return Nothing
        End Try
    End Function
    Friend Sub DeleteFile(ByVal argFile As String)
        ' Every error from the delete is ignored here; the caller checks afterwards whether the
        ' file is gone.
        Try
            File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub
    Friend Sub WriteByteArraytoFile(ByVal argFile As String, ByVal argBytes As Byte())
        Try
            DeleteFile(argFile)
            ' A failed delete is swallowed; if the file still exists, nothing is written and an
            ' IOException is raised.
            If Not File.Exists(argFile) Then
                Dim fs As New FileStream(argFile, FileMode.Create)
                Dim w As New BinaryWriter(fs)
                w.Write(argBytes)
                w.Close()
                fs.Close()
                fs.Dispose()
            Else
                Throw New IOException("Could not replace " & argFile)
            End If
        Catch ex As Exception
            ' The bare Throw rethrows the exception with its original stack trace.
            Throw
        End Try
    End Sub
    '----------- POINTS/ARRAYS/XML -------------------------------------------------------------------
    'Point and Array Functions
    Friend Function PointstoXML(ByVal argPoints() As PointF, ByVal argType As String) As String
        Try
            Dim pt As PointF
            Dim sXML As String = ""
            Dim sb As New StringBuilder
            ' The type is matched without regard to case, and any other type returns an empty
            ' string. For example, the point (1,2) as "polygon" gives
            ' <Polygon><X>1</X><Y>2</Y></Polygon>, with numbers formatted in the current culture.
            Select Case argType.ToUpper
                Case "POLYGON"
                    sXML = "<Polygon>"
                    sb.Append(sXML)
                    For Each pt In argPoints
                        sb.Append("<X>" & pt.X.ToString & "</X>")
                        sb.Append("<Y>" & pt.Y.ToString & "</Y>")
                    Next
                    sb.Append("</Polygon>")
                Case "POLYLINE"
                    sXML = "<Polyline>"
                    sb.Append(sXML)
                    For Each pt In argPoints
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


    Friend Function ByteArraytoPoints(ByVal argBytes() As Byte) As PointF()
        Try
            Dim pts() As PointF
            Dim pt As PointF
            Dim cntr As Integer
            'Create Just a Stream From the Passed Byte Array
            Dim bytes() As Byte = argBytes
            Dim ms As New MemoryStream(bytes)
            Dim br As BinaryReader = New BinaryReader(ms)
            'Get the Number of Points in the Stream First
            Dim ntotal As Integer = br.ReadInt32
            ' A count of 0 gives ReDim pts(-1), which is an empty array. A stream that ends early
            ' throws, so the method returns Nothing.
            ReDim pts(ntotal - 1)
            For cntr = 0 To ntotal - 1
                pt = New PointF
                ' Each Double is narrowed back to Single, which undoes the widening in
                ' PointstoByteArray.
                pt.X = CSng(br.ReadDouble)
                pt.Y = CSng(br.ReadDouble)
                pts(cntr) = pt
            Next
            Return pts
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Friend Function PointstoByteArray(ByVal argPoints() As PointF) As Byte()
        Try
            Dim dval As Double
            Dim pt As PointF
            'Allocate the Array of Bytes to Store
            Dim nBytes As Integer = argPoints.Length
            ' Four bytes hold the count and sixteen bytes hold each point, so 3 points need 3*16+4
            ' = 52 bytes.
            nBytes = (nBytes * 16) + 4
            Dim b(nBytes - 1) As Byte
            Dim ms As New MemoryStream(b)
            Dim br As BinaryWriter = New BinaryWriter(ms)
            'Write the Number Of Points First Then the Points as Doubles
            br.Write(argPoints.Length)
            For Each pt In argPoints
                dval = pt.X
                br.Write(dval)
                dval = pt.Y
                br.Write(dval)
            Next
            ' The writer fills b in place through the fixed-size MemoryStream, so b can be
            ' returned directly.
            Return b
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
#End Region
