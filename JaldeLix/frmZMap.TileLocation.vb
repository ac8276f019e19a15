Imports System.IO
Imports GMap.NET

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets m_TileCenter to the centre of a local XYZ tile folder (argFolder\zoom\x\y.png). The
    ''' lowest zoom level found is used, and the centre of its tile range is turned back into
    ''' latitude and longitude (Web Mercator). A missing or empty folder leaves m_TileCenter as it
    ''' is.
    ''' </summary>
    Private Sub FindTileLocation(ByVal argFolder As String)
        Try
            Dim strFolder As String = argFolder.Replace("/", "\")
            If Not Directory.Exists(strFolder) Then Exit Sub

            Dim iZoom As Integer = -1
            Dim strZoomFolder As String = ""
            For Each strDir As String In Directory.GetDirectories(strFolder)
                Dim z As Integer
                If Integer.TryParse(Path.GetFileName(strDir), z) Then
                    If iZoom = -1 Or z < iZoom Then
                        iZoom = z
                        strZoomFolder = strDir
                    End If
                End If
            Next
            If iZoom = -1 Then Exit Sub

            Dim minX As Integer = Integer.MaxValue, maxX As Integer = Integer.MinValue
            Dim minY As Integer = Integer.MaxValue, maxY As Integer = Integer.MinValue
            For Each strX As String In Directory.GetDirectories(strZoomFolder)
                Dim x As Integer
                If Not Integer.TryParse(Path.GetFileName(strX), x) Then Continue For
                For Each strY As String In Directory.GetFiles(strX)
                    Dim y As Integer
                    If Not Integer.TryParse(Path.GetFileNameWithoutExtension(strY), y) Then Continue For
                    If x < minX Then minX = x
                    If x > maxX Then maxX = x
                    If y < minY Then minY = y
                    If y > maxY Then maxY = y
                Next
            Next
            If minX = Integer.MaxValue Then Exit Sub

            ' The centre of the tile range, in tile units (the far edge of the last tile is +1).
            Dim n As Double = Math.Pow(2, iZoom)
            Dim cx As Double = (minX + maxX + 1) / 2.0
            Dim cy As Double = (minY + maxY + 1) / 2.0
            Dim lng As Double = cx / n * 360.0 - 180.0
            Dim lat As Double = Math.Atan(Math.Sinh(Math.PI * (1 - 2 * cy / n))) * 180.0 / Math.PI
            m_TileCenter = New PointLatLng(lat, lng)
        Catch ex As Exception
            AddGsGOErr("frmZMap", "FindTileLocation", ex.Message)
        End Try
    End Sub

End Class
