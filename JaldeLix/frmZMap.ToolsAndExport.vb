' Builds the map form's tools for listing shape vertices, turning checked vertices into a measured
' polygon, opening the current view in external web viewers, downloading imagery, and loading
' reference layers from XML. It also handles marker clicks, writes DXF point files, captures the
' map control as a bitmap, and computes tile indices. Button3_Click fills ListView1 with vertices,
' and Button4_Click reads back only the checked rows. Button4_Click tags its centroid marker with
' a "line_" id, which MainMap_OnMarkerClick recognises to open the notes editor. m_GsOverlay holds
' the drawn shapes, m_RefOverlay holds the background layer, and m_PickPnt is the shared pick
' marker.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Net
Imports System.Net.Mail
Imports System.IO

Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the vertices of the first polygon on m_GsOverlay, or of the first route when no
    ''' polygon exists, as rows of index, latitude, longitude and elevation. The index is 1-based.
    ''' Every row starts checked, so Button4_Click uses all vertices unless the user unchecks some.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim i As Integer
        Dim llitem As ListViewItem
        ListView1.Items.Clear()

        ' Polygons take priority: when both exist, the routes are ignored. With neither, the list
        ' is just left empty.
        If m_GsOverlay.Polygons.Count > 0 Then

            Dim route = m_GsOverlay.Polygons(0)

            i = 0
            For Each ll In route.Points
                i = i + 1
                llitem = ListView1.Items.Add(i.ToString)
                llitem.SubItems.Add(ll.Lat.ToString)
                llitem.SubItems.Add(ll.Lng.ToString)
                Dim demval As String = "NoData"
                ' Elevation is sampled only when the DEM checkbox is on and a DEM is loaded;
                ' otherwise the column reads "NoData". The point is reprojected into the DEM's own
                ' Proj4 system, passing longitude before latitude.
                If chkDemActive.Checked And m_UserDem IsNot Nothing Then
                    Dim myPNT As PNT2D = JaldeLix.NAD83toPROJ4(ll.Lng, ll.Lat, m_UserDem.Proj4)
                    demval = m_UserDem.GetDemValue(myPNT.X, myPNT.Y)
                End If
                llitem.SubItems.Add(demval)
                llitem.Checked = True
            Next
        ElseIf m_GsOverlay.Routes.Count > 0 Then
            Dim route = m_GsOverlay.Routes(0)

            i = 0
            For Each ll In route.Points
                i = i + 1
                llitem = ListView1.Items.Add(i.ToString)
                llitem.SubItems.Add(ll.Lat.ToString)
                llitem.SubItems.Add(ll.Lng.ToString)
                Dim demval As String = "NoData"
                If chkDemActive.Checked And m_UserDem IsNot Nothing Then
                    Dim myPNT As PNT2D = JaldeLix.NAD83toPROJ4(ll.Lng, ll.Lat, m_UserDem.Proj4)
                    demval = m_UserDem.GetDemValue(myPNT.X, myPNT.Y)
                End If
                llitem.SubItems.Add(demval)
                llitem.Checked = True
            Next

        End If

    End Sub

    ''' <summary>
    ''' Opens the pick point at the map's current zoom in the default browser. With UseShellExecute,
    ''' the URL is handed to the shell rather than run as a program.
    ''' </summary>
    Private Sub linkGoogleMaps_Click(sender As Object, e As EventArgs) Handles linkGoogleMaps.Click


        Dim strLat As String = Me.m_PickPnt.Position.Lat.ToString
        Dim strLon As String = Me.m_PickPnt.Position.Lng.ToString



        Dim browserStr As String = "http://maps.google.com/maps?z=" + Me.MainMap.Zoom.ToString + "&t=m&q=loc:" + strLat + "+" + strLon

        Dim p As New Process()

        p.StartInfo.FileName = browserStr
        p.StartInfo.UseShellExecute = True
        p.Start()

        p.Dispose()
        p = Nothing
    End Sub


    ''' <summary>
    ''' Opens the national map viewer on the visible extent. The bbox is ordered left longitude,
    ''' bottom latitude, right longitude, top latitude; the Double corners become strings by
    ''' implicit conversion.
    ''' </summary>
    Private Sub linkNationalMap_Click(sender As Object, e As EventArgs) Handles linkNationalMap.Click

        Dim viewBottomLat As String = Me.MainMap.CurrentViewArea.LocationRightBottom.Lat
        Dim viewTopLat As String = Me.MainMap.CurrentViewArea.LocationTopLeft.Lat
        Dim viewRightLon As String = Me.MainMap.CurrentViewArea.LocationRightBottom.Lng
        Dim viewLeftLon As String = Me.MainMap.CurrentViewArea.LocationTopLeft.Lng

        Dim browserStr As String = "https://viewer.nationalmap.gov/basic/?basemap=b1&category=naip,ned,nedsrc&q=&zoom=" + Me.MainMap.Zoom.ToString + "&bbox=" + viewLeftLon + "," + viewBottomLat + "," + viewRightLon + "," + viewTopLat + "&preview=&avail=&refpoly="

        Dim p As New Process()
        ' Uses the bundled viewer executable when it exists under the map folder, passing the URL
        ' as its argument. Otherwise the URL is shell-executed in the default browser.
        If File.Exists(g_ZTMapFolder & "\gsviewer\gsviewer.exe") Then
            p.StartInfo.FileName = g_ZTMapFolder & "\gsviewer\gsviewer.exe"
            p.StartInfo.WorkingDirectory = g_ZTMapFolder & "\gsviewer"
            p.StartInfo.Arguments = browserStr
        Else
            p.StartInfo.FileName = browserStr
            p.StartInfo.UseShellExecute = True
        End If
        p.Start()
        p.Dispose()
        p = Nothing

    End Sub

    ''' <summary>
    ''' Needs at least two checked rows. It replaces every route, polygon and line marker on
    ''' m_GsOverlay with one green outline polygon. A cross marker at its centroid carries length
    ''' and area in its tooltip.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click 'Save Poly from Route
        If ListView1.CheckedItems.Count < 2 Then Exit Sub

        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()

        ClearLineMarkers(m_GsOverlay, "")

        Dim centerLat As GPS.Coordinate = New GPS.Coordinate(Me.MainMap.Position.Lat, GPS.CoordinateType.Latitude)
        Dim centerLng As GPS.Coordinate = New GPS.Coordinate(Me.MainMap.Position.Lng, GPS.CoordinateType.Longitude)

        Dim myUtm As GPS.UTM = New GPS.UTM(centerLat, centerLng)
        ' The UTM zone comes from the map centre, not from the polygon's points.
        m_UTMZone = myUtm.Zone

        Dim MyPolyPnts(ListView1.CheckedItems.Count - 1) As PNT2D
        Dim MyPolyPntsLL(ListView1.CheckedItems.Count - 1) As PNT2D

        Dim myLstLL As New List(Of GMap.NET.PointLatLng)
        Dim cnt As Integer = 0
        For Each xitem As ListViewItem In ListView1.CheckedItems
            MyPolyPntsLL(cnt) = JaldeLix.ConvertPointLatLngToPNT2D(New GMap.NET.PointLatLng(CDbl(xitem.SubItems(1).Text), CDbl(xitem.SubItems(2).Text)))
            myLstLL.Add(New GMap.NET.PointLatLng(CDbl(xitem.SubItems(1).Text), CDbl(xitem.SubItems(2).Text)))
            cnt = cnt + 1
        Next

        ' Repeats the first vertex to close the ring, so the centroid, length and area all receive
        ' the closing point. With two checked rows, for instance, the list holds three points.
        myLstLL.Add(New GMap.NET.PointLatLng(myLstLL(0).Lat, myLstLL(0).Lng))

        ' The "line_" prefix is what lets MainMap_OnMarkerClick treat this marker as an editable
        ' note. The marker's Tag is set to the same id.
        Dim polyID As String = "line_" & System.Guid.NewGuid.ToString
        Dim myPoly As New GMap.NET.WindowsForms.GMapPolygon(myLstLL, polyID)

        myPoly.Stroke.Color = System.Drawing.Color.Green
        myPoly.Stroke.Width = 2
        myPoly.Fill = Brushes.Transparent
        m_GsOverlay.Polygons.Add(myPoly)

        Dim lstPNT = ConvertPointLLtoPNT2D(myLstLL)
        Dim lstPNTUTM = ConvertPointLLtoPNTUTM(myLstLL)

        Dim ctr2D As PNT2D = FindCentroid2(lstPNT.ToArray)

        ' The centroid's Y is used as latitude and its X as longitude.
        Dim myCenter As New PointLatLng(ctr2D.Y, ctr2D.X)
        Dim myMarker As New GMap.NET.WindowsForms.Markers.GMapMarkerCross(myCenter)
        myMarker.Tag = polyID
        myMarker.ToolTipMode = MarkerTooltipMode.Never
        myMarker.ToolTipText = "Length (FT): " & Format(MeasureDistance2(lstPNTUTM.ToArray), "0.00")
        myMarker.ToolTip.Font = New Drawing.Font("Arial", 9)
        Dim myArea = GetArea2D(lstPNTUTM.ToArray)
        myMarker.ToolTipText &= ControlChars.NewLine & "Area (SF): " & Format(myArea, "0.00")

        myMarker.Pen = System.Drawing.Pens.Green

        m_GsOverlay.Markers.Add(myMarker)


        Button7.Text = "Save Poly"
        chkAutoDraw.Checked = False
    End Sub

    ''' <summary>
    ''' Requests a 2000 by 2000 TIFF of the selected area from the imagery export service and saves
    ''' it to a fixed local path. bboxSR=4326 means the box is given in longitude/latitude degrees.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        Dim URLNAIP As String = "https://gis.apfo.usda.gov/arcgis/rest/services/NAIP/Kentucky_2016_60cm/ImageServer/exportImage?"
        Dim strParams As String = "f=image&bbox=<XMIN>,<YMIN>,<XMAX>,<YMAX>&imageSR=<OUTPRJ>&bboxSR=4326&size=<WIDTH>,<HEIGHT>&format=TIFF"
        ''Load GMapArea and export map image
        Dim gmapBb As GMap.NET.RectLatLng = Me.MainMap.SelectedArea

        strParams = strParams.Replace("<XMIN>", CStr(gmapBb.Lng))
        strParams = strParams.Replace("<XMAX>", CStr(gmapBb.Lng + gmapBb.WidthLng))
        strParams = strParams.Replace("<YMAX>", CStr(gmapBb.Lat))
        ' RectLatLng's Lat is the top edge and its height extends downward. So for Lat 38.2 and
        ' HeightLat 0.1, YMAX is 38.2 and YMIN is 38.1.
        strParams = strParams.Replace("<YMIN>", CStr(gmapBb.Lat - gmapBb.HeightLat))

        strParams = strParams.Replace("<OUTPRJ>", "900913")
        strParams = strParams.Replace("<WIDTH>", CStr(2000))
        strParams = strParams.Replace("<HEIGHT>", CStr(2000))

        URLNAIP &= strParams

        Dim localFIle As String = "c:\gsgo3d\output.tif"
        Using wcDEM As New WebClient
            ' This sets the protocol for the whole process, and it must happen before the download
            ' starts.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Try
                wcDEM.DownloadFile(URLNAIP, localFIle)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using

        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()

    End Sub

    Private Sub linkOpenXML_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Reloads the reference overlay from an XML DataSet. argXML is used when that file exists;
    ''' otherwise the file named under [REFLAYER] in defaults.ini is used. If neither file exists,
    ''' the overlay is left cleared, and markers on it are never touched.
    ''' </summary>
    Private Sub AddBackgroundLayer(Optional argXML As String = "")

        m_RefOverlay.Routes.Clear()
        m_RefOverlay.Polygons.Clear()

        Dim rXML As String = ""

        ' A failing INI read is swallowed, leaving rXML empty, so only an existing argXML can
        ' still load.
        Try
            Dim defXML As String = ReadINI(g_ZTMapFolder & "\defaults.ini", "[REFLAYER]")
            rXML = g_ZTMapFolder & "\xml\" & defXML
        Catch ex As Exception

        End Try


        If File.Exists(argXML) Then rXML = argXML

        If Not File.Exists(rXML) Then
            Exit Sub
        End If

        Dim filesArray() As String = Me.OpenFileDialog1.FileNames
        Dim ds As DataSet = New DataSet()


        ds.ReadXml(rXML, XmlReadMode.ReadSchema)

        ' Table 1's first row gives the geometry type for the whole file. Table 0 holds one
        ' "geometry" string per feature, parsed into points with X as longitude and Y as latitude.
        ' A type other than polygon or polyline draws nothing.
        If ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" Then

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim geoSTR = dr("geometry")
                Dim myPNTs = GetPNTF(geoSTR)

                Dim myLine As New List(Of GMap.NET.PointLatLng)
                For i As Integer = 0 To myPNTs.Length - 1
                    myLine.Add(New PointLatLng(myPNTs(i).Y, myPNTs(i).X))
                Next
                ' Polygons are drawn as routes closed by repeating the first point, so they appear
                ' as magenta outlines without fill.
                myLine.Add(New PointLatLng(myPNTs(0).Y, myPNTs(0).X))

                Dim myLineF As New GMap.NET.WindowsForms.GMapRoute(myLine, "pline")
                myLineF.Stroke.Color = System.Drawing.Color.Magenta
                myLineF.Stroke.Width = 2
                m_RefOverlay.Routes.Add(myLineF)

            Next

        End If

        If ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim geoSTR = dr("geometry")
                Dim myPNTs = GetPNTF(geoSTR)

                Dim myLine As New List(Of GMap.NET.PointLatLng)
                For i As Integer = 0 To myPNTs.Length - 1
                    myLine.Add(New PointLatLng(myPNTs(i).Y, myPNTs(i).X))
                Next

                Dim myLineF As New GMap.NET.WindowsForms.GMapRoute(myLine, "pline")
                myLineF.Stroke.Color = System.Drawing.Color.Magenta
                myLineF.Stroke.Width = 2
                m_RefOverlay.Routes.Add(myLineF)

            Next

        End If

        Exit Sub

    End Sub

    Private Sub MainMap_Load(sender As Object, e As EventArgs) Handles MainMap.Load

        Exit Sub

    End Sub

    ''' <summary>
    ''' Markers with no Tag are ignored. Markers tagged with a "line_" id open the notes dialog. A
    ''' USGSTiles tag moves the pick marker onto the clicked marker and shows the tile name.
    ''' </summary>
    Private Sub MainMap_OnMarkerClick(item As GMapMarker, e As MouseEventArgs) Handles MainMap.OnMarkerClick

        If item.Tag Is Nothing Then
            Exit Sub
        ElseIf Not TypeOf item.Tag Is USGSTiles Then

            If item.Tag.ToString.StartsWith("line_") Then

                Dim myNotesFrm As New frmEditNotes()
                myNotesFrm.StartPosition = FormStartPosition.CenterParent

                ' CheckBox1 mirrors whether the tooltip is always shown. CheckBox2 is enabled only
                ' while the pick point is visible.
                If item.ToolTipMode = MarkerTooltipMode.Always Then
                    myNotesFrm.CheckBox1.Checked = True
                Else
                    myNotesFrm.CheckBox1.Checked = False
                End If

                If m_PickPnt.IsVisible Then
                    myNotesFrm.CheckBox2.Enabled = True
                Else
                    myNotesFrm.CheckBox2.Enabled = False
                End If

                myNotesFrm.TextBox1.Text = item.ToolTipText

                myNotesFrm.ShowDialog()
                ' The edited text is copied back however the dialog was closed. Unchecking only
                ' turns Always into Never, leaving any other mode unchanged.
                item.ToolTipText = myNotesFrm.TextBox1.Text
                If myNotesFrm.CheckBox1.Checked Then
                    item.ToolTipMode = MarkerTooltipMode.Always
                ElseIf item.ToolTipMode = MarkerTooltipMode.Always Then
                    item.ToolTipMode = MarkerTooltipMode.Never
                End If
                myNotesFrm.Dispose()
                myNotesFrm = Nothing

            ElseIf item.Overlay.Id = "reference" Then

            End If
            Exit Sub
        End If


        Dim usgsTile As USGSTiles = CType(item.Tag, USGSTiles)

        m_PickPnt.Position = item.Position

        m_PickPnt.IsVisible = True
        m_PickPnt.ToolTipText = usgsTile.tilename
        m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
        m_PickPnt.ToolTip.Fill = Brushes.LightBlue

        Exit Sub

    End Sub

    ''' <summary>
    ''' x is longitude and y is latitude. The point goes to pixel coordinates at the given zoom,
    ''' then to a tile index, using the current provider's projection.
    ''' </summary>
    Private Function GetGoogleTile(x As Double, y As Double, zoom As Integer) As GPoint
        Dim tileXY As GPoint
        With MainMap
            Dim pixelXY As GPoint = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(y, x), zoom)
            tileXY = .MapProvider.Projection.FromPixelToTileXY(pixelXY)
        End With
        Return tileXY
    End Function

    ''' <summary>
    ''' Writes one DXF POINT entity per row of table 0, taking the "x" and "y" columns and a z of 0,
    ''' all on layer "0". Because it uses the fixed file number 3, it cannot run while something
    ''' else has file 3 open.
    ''' </summary>
    Friend Sub SaveDXFFile(ByRef dxfFileName As String, argDS As DataSet)
        ' Errors reach the caller; once the file is open, FileClose(3) runs in Finally.
        FileOpen(3, dxfFileName, OpenMode.Output)
        Try
        Dim handleNo As Integer
        Dim dr As DataRow
        PrintLine(3, "0")
        PrintLine(3, "SECTION")
        PrintLine(3, "2")
        PrintLine(3, "ENTITIES")
        ' Handles are written under group code 5 and count up from 20001, one per row.
        handleNo = 20001
        For Each dr In argDS.Tables(0).Rows
            PrintLine(3, 0)
            PrintLine(3, "POINT")
            PrintLine(3, 5)
            PrintLine(3, handleNo.ToString)
            handleNo = handleNo + 1
            PrintLine(3, 8)
            PrintLine(3, "0")
            PrintLine(3, 100)
            PrintLine(3, "AcDbEntity")
            PrintLine(3, 100)
            PrintLine(3, "AcDbPoint")
            PrintLine(3, 1)
            PrintLine(3, handleNo.ToString)
            PrintLine(3, 10)
            PrintLine(3, dr("x"))
            PrintLine(3, 20)
            PrintLine(3, dr("y"))
            PrintLine(3, 30)
            PrintLine(3, 0)
            ' Group 1001 registers the extended-data application name. Codes 1000 are strings,
            ' codes 1002 open and close nested brace groups, and 1071 is a long integer.
            PrintLine(3, 1001)
            PrintLine(3, "IXTAVIK")
            PrintLine(3, 1000)
            PrintLine(3, "https://www.ixtavik.com")
            PrintLine(3, 1002)
            PrintLine(3, "{")
            PrintLine(3, 1000)
            PrintLine(3, "https://www.ixtavik.com")
            PrintLine(3, 1002)
            PrintLine(3, "{")
            PrintLine(3, 1071)
            PrintLine(3, 1)
            PrintLine(3, 1002)
            PrintLine(3, "}")
            PrintLine(3, 1002)
            PrintLine(3, "}")
        Next
        PrintLine(3, 0)
        PrintLine(3, "SEQEND")
        PrintLine(3, "0")
        PrintLine(3, "ENDSEC")
        PrintLine(3, "0")
        PrintLine(3, "EOF")
        Finally
            FileClose(3)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the device context obtained from GetWindowDC in GetBitMap.
    ''' </summary>
    Private Declare Function ReleaseWindowDC Lib "user32" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' Copies the map control's window contents into a new bitmap. It stores the result in
    ''' g_BitmapMeasure when argMeasure is set, otherwise in g_Bitmap. Any failure is swallowed,
    ''' leaving the previous bitmap in place.
    ''' </summary>
    Private Sub GetBitMap(Optional argMeasure As Boolean = False)
        Try
            Dim hdcSrc, hdcDest As IntPtr
            Dim mapHeight As Single
            Dim gDest As Graphics
            Dim mapBitmap As Bitmap
            Dim hdcWindow As IntPtr = New IntPtr(GetWindowDC(CInt(MainMap.Handle)))
            Dim gSrc As Graphics = Graphics.FromHdc(hdcWindow)
            mapBitmap = New Bitmap(MainMap.Width, MainMap.Height, gSrc)
            mapHeight = MainMap.Height
            Dim scaledHeight As Single = mapHeight * 600 / 800
            gDest = Graphics.FromImage(mapBitmap)
            hdcSrc = gSrc.GetHdc()
            hdcDest = gDest.GetHdc()
            BitBlt(hdcDest, 0, 0, MainMap.Width, MainMap.Height, hdcSrc, 0, 0, 13369376)
            ' Both HDCs are released before their Graphics objects are disposed. The window DC is
            ' released last, after the copy is finished.
            gSrc.ReleaseHdc(hdcSrc)
            gDest.ReleaseHdc(hdcDest)
            gSrc.Dispose()
            gDest.Dispose()
            ReleaseWindowDC(MainMap.Handle, hdcWindow)
            If Not argMeasure Then
                g_Bitmap = mapBitmap
            Else
                g_BitmapMeasure = mapBitmap
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the tile indices that the current provider's projection says cover the area at the
    ''' given zoom, requested with zero padding.
    ''' </summary>
    Friend Function GetMapTileList(area As RectLatLng, zoom As Integer) As List(Of GPoint)
        Dim padding As Double
        Dim tileList As New List(Of GPoint)
        padding = 0
        tileList = MainMap.MapProvider.Projection.GetAreaTileList(area, zoom, 0)
        Return tileList
    End Function

End Class
