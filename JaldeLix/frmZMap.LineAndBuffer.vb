' Manages map markers and geometry on the form. It marks markers that share a position, builds a
' red line through the checked list items (optionally buffered into a green polygon with a
' centroid marker giving length and area), and saves the overlay's first route or polygon to XML
' after a naming dialog. m_GsOverlay holds the working geometry: Button5_Click fills it, and
' Button6_Click and Button7_Click read its first route or polygon. m_Ref1Overlay receives the
' duplicate indicators, and m_RefOverlay receives a brown copy of each saved feature. The
' duplicate counts and index lists are kept per marker index in m_Dups and m_SDups.
Imports System.Xml
Imports GMap.NET.WindowsForms
Imports GMap.NET
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports ZalraDor.GsGoMapping
Imports ZalraDor
Imports GPS
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports GsGoGenericPrint
Imports GsGoGenericPrint.GsGoGenericMapping
Imports System.Drawing
Imports GeoidHeights
Imports System.Xml.Schema

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups markers by exact screen-local pixel position, so markers one pixel apart stay
    ''' separate and the result depends on the current view. The first marker at a position is the
    ''' group's representative, and only its entries are filled. For markers at A, B, A, m_Dups
    ''' becomes {2,1,0} and SDups becomes {"0,2","1",Nothing}.
    ''' </summary>
    Private Sub FindDupMarkers2()
        Dim W As Integer
        Dim m_Dups(m_GsOverlay.Markers.Count - 1) As Integer
        Dim MrkReps As New List(Of String)
        Dim MrkRepsIndex As New List(Of Integer)
        Dim SDups(m_GsOverlay.Markers.Count - 1) As String
        ' Removes indicators from any earlier run so they do not pile up.
        m_Ref1Overlay.Markers.Clear()

        Dim i As Integer
        Dim iMatch As Integer
        Dim sLoc As String
        For i = 0 To m_GsOverlay.Markers.Count - 1
            ' Strips any "(d) " tag from each tooltip before grouping.
            m_GsOverlay.Markers(i).ToolTipText = m_GsOverlay.Markers(i).ToolTipText.Replace("(d) ", "")
            sLoc = m_GsOverlay.Markers(i).LocalPosition.X.ToString & "-" & m_GsOverlay.Markers(i).LocalPosition.Y.ToString
            ' A linear search of the keys seen so far; iMatch is the index into MrkReps and
            ' MrkRepsIndex, not a marker index.
            iMatch = MrkReps.IndexOf(sLoc)
            If iMatch < 0 Then
                MrkReps.Add(sLoc)
                MrkRepsIndex.Add(i)
                m_Dups(i) = 1
                SDups(i) = i.ToString
            Else
                m_Dups(MrkRepsIndex(iMatch)) += 1
                SDups(MrkRepsIndex(iMatch)) += "," & i.ToString
            End If
        Next

        ' The local arrays shadow the form fields of the same name, so Me. is needed to publish
        ' them.
        Me.m_Dups = m_Dups
        Me.m_SDups = SDups

        ' Adds one GMapMarker_Dups for each group with more than one member, placed at the
        ' representative's position.
        For W = 0 To m_Dups.Length - 1
            If m_Dups(W) > 1 Then
                Dim dupmarker As New GMapMarker_Dups(m_GsOverlay.Markers(W).Position)
                m_Ref1Overlay.Markers.Add(dupmarker)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Groups markers by the geographic distance from MeasureDistanceLL2 rather than by pixel
    ''' position. A marker joins a representative when the distance is under 1; otherwise it becomes
    ''' a new representative, filling m_Dups and SDups as FindDupMarkers2 does.
    ''' </summary>
    Private Sub FindDupMarkers()
        Dim W As Integer
        Dim j As Integer
        Dim MrkReps As New List(Of Integer)
        Dim m_Dups(m_GsOverlay.Markers.Count - 1) As Integer
        Dim SDups(m_GsOverlay.Markers.Count - 1) As String
        m_Ref1Overlay.Markers.Clear()
        Dim i As Integer
        Dim dist As Double
        Dim iMatch As Integer
        Dim pnts() As PNT2D
        ' Above 100 markers the method returns after clearing the indicators, so m_Dups and
        ' m_SDups keep their previous contents.
        If m_GsOverlay.Markers.Count > 100 Then Return
        For i = 0 To m_GsOverlay.Markers.Count - 1
            iMatch = -1
            For j = 0 To MrkReps.Count - 1
                ReDim pnts(1)
                pnts(0).X = m_GsOverlay.Markers(i).Position.Lng
                pnts(0).Y = m_GsOverlay.Markers(i).Position.Lat
                pnts(1).X = m_GsOverlay.Markers(MrkReps(j)).Position.Lng
                pnts(1).Y = m_GsOverlay.Markers(MrkReps(j)).Position.Lat
                dist = MeasureDistanceLL2(pnts)
                ' The loop does not stop at a match, so when several representatives are within
                ' range the last one wins.
                If dist < 1 Then
                    iMatch = j
                End If
            Next
            If iMatch < 0 Then
                MrkReps.Add(i)
                m_Dups(i) = 1
                SDups(i) = i.ToString
            Else
                m_Dups(MrkReps(iMatch)) += 1
                SDups(MrkReps(iMatch)) &= "," & i.ToString
            End If

        Next

        Me.m_Dups = m_Dups
        Me.m_SDups = SDups

        For W = 0 To m_Dups.Length - 1
            If m_Dups(W) > 1 Then
                Dim dupmarker As New GMapMarker_Dups(m_GsOverlay.Markers(W).Position)
                m_Ref1Overlay.Markers.Add(dupmarker)
                ' The indicator carries the representative's Tag, so it can be related back to
                ' that marker.
                dupmarker.Tag = m_GsOverlay.Markers(W).Tag
            End If
        Next
    End Sub


    ''' <summary>
    ''' Draws a blue 10-pixel circle centred on the given control coordinates straight onto the map
    ''' surface. It is not part of any overlay, so the next repaint of the control erases it.
    ''' </summary>
    Private Sub DrawCircle(ByVal argX As Integer, ByVal argy As Integer)
        Dim m_GC As Graphics
        m_GC = MainMap.CreateGraphics
        With m_GC

            Using circlePen As New Pen(Brushes.Blue)
                .DrawEllipse(circlePen, New Rectangle(argX - 5, argy - 5, 10, 10))
            End Using
        End With



        m_GC.Dispose()
        m_GC = Nothing

    End Sub

    ''' <summary>
    ''' Saves the first route of m_GsOverlay. Each vertex becomes a PNT2D with X as longitude and Y
    ''' as latitude. When the DEM option is active, each vertex also gets an elevation, and all
    ''' elevations are joined with "|". For DEM values 10, 12.5 and 0 the string is "10|12.5|0";
    ''' without a DEM it is all zeros.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If m_GsOverlay.Routes.Count > 0 Then
            Dim sInfo As String = ""
            Dim sHZV As String = ""
            Dim myRoute As GMapRoute
            Dim myPoints() As PNT2D
            Dim allDist() As Double
            Dim allDistHZV As String
            myRoute = m_GsOverlay.Routes(0)
            ReDim myPoints(myRoute.Points.Count - 1)
            ReDim allDist(myRoute.Points.Count - 1)
            allDistHZV = ""
            Dim myPoints2 As New List(Of PointLatLng)
            For i = 0 To myPoints.Length - 1
                myPoints(i).X = myRoute.Points(i).Lng
                myPoints(i).Y = myRoute.Points(i).Lat
                myPoints(i).Z = 0
                allDist(i) = 0
                If chkDemActive.Checked And Not m_UserDem Is Nothing Then
                    Dim pnt As PNT2D
                    Dim sZ As String
                    ' The DEM is sampled in its own projection, so the longitude and latitude are
                    ' converted first; Val yields 0 for a non-numeric reading.
                    pnt = modGeometry.NAD83toPROJ4(myPoints(i).X, myPoints(i).Y, m_UserDem.Proj4)
                    sZ = m_UserDem.GetDemValue(pnt.X, pnt.Y)
                    allDist(i) = Val(sZ)
                    myPoints(i).Z = Val(sZ)
                End If
                allDistHZV &= allDist(i).ToString & "|"
                myPoints2.Add(New PointLatLng(myPoints(i).Y, myPoints(i).X))
            Next
            allDistHZV = allDistHZV.TrimEnd("|"c)
            ' When SaveRouteXML returns Nothing, no dialog is shown and nothing is written.
            Dim myNew As DataSet = SaveRouteXML(myPoints)

            If Not myNew Is Nothing Then


                Dim dlgNew As New frmSaveFeature
                ' Without a current name, the dialog is seeded with "New" plus the clock ticks, so
                ' repeated saves get distinct defaults.
                If m_CurrentXMLName = "" Then
                    m_CurrentXMLName = "New" & DateTime.Now.Ticks.ToString
                End If
                dlgNew.TextBox1.Text = m_CurrentXMLName

                dlgNew.ShowDialog()
                If Not dlgNew.Cancel Then
                    Dim strFile As String = dlgNew.TextBox1.Text
                    m_CurrentXMLName = strFile
                    g_Form.Cursor = Cursors.WaitCursor
                    If strFile <> "" Then
                        ' Assumes table 0 has a first row with height, elev and begsta columns.
                        myNew.Tables(0).Rows(0).Item("height") = dlgNew.txtHeight.Text
                        myNew.Tables(0).Rows(0).Item("elev") = allDistHZV
                        myNew.Tables(0).Rows(0).Item("begsta") = dlgNew.txtBegSta.Text
                        ' Writes to g_ZTMapFolder\xml\<name>.shp.gse.xml, replacing any file of
                        ' that name.
                        Dim strFN As String = g_ZTMapFolder & "\xml\" & strFile & ".shp.gse.xml"
                        myNew.WriteXml(strFN, XmlWriteMode.WriteSchema)
                        Dim refRoute As GMapRoute
                        refRoute = New GMapRoute(myPoints2, strFile)
                        m_RefOverlay.Routes.Add(refRoute)
                        refRoute.Stroke.Color = Color.SaddleBrown
                        refRoute.Stroke.Width = 1
                        ' SearchConus reads the file just written, so the state column is added
                        ' afterwards and the file is rewritten. Any failure leaves the first
                        ' version on disk without a state.
                        Try
                            Dim sState As String
                            sState = SearchConus(strFN)
                            myNew.Tables(0).Columns.Add("state")
                            myNew.Tables(0).Rows(0).Item("state") = sState
                            myNew.WriteXml(strFN, XmlWriteMode.WriteSchema)
                        Catch ex As Exception

                        End Try
                    End If
                    g_Form.Cursor = Cursors.Default
                End If
                dlgNew.Dispose()
                dlgNew = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the first polygon of m_GsOverlay in the same way as Button6_Click, but through
    ''' SaveBufferXML. If no polygon exists and more than one item is checked, Button4_Click runs
    ''' first.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If m_GsOverlay.Polygons.Count = 0 And ListView1.CheckedItems.Count > 1 Then
            Button4_Click(Button4, New System.EventArgs)
        End If

        If m_GsOverlay.Polygons.Count > 0 Then
            Dim sInfo As String = ""
            Dim sHZV As String = ""
            Dim myPolygon As GMapPolygon
            Dim myPoints() As PNT2D
            Dim allDist() As Double
            Dim allDistHZV As String
            myPolygon = m_GsOverlay.Polygons(0)

            ReDim myPoints(myPolygon.Points.Count - 1)
            ReDim allDist(myPolygon.Points.Count - 1)
            allDistHZV = ""
            Dim myPoints2 As New List(Of PointLatLng)
            For i = 0 To myPoints.Length - 1
                myPoints(i).X = myPolygon.Points(i).Lng
                myPoints(i).Y = myPolygon.Points(i).Lat
                myPoints(i).Z = 0
                allDist(i) = 0
                If chkDemActive.Checked And Not m_UserDem Is Nothing Then
                    Dim pnt As PNT2D
                    Dim sZ As String
                    pnt = modGeometry.NAD83toPROJ4(myPoints(i).X, myPoints(i).Y, m_UserDem.Proj4)
                    sZ = m_UserDem.GetDemValue(pnt.X, pnt.Y)
                    allDist(i) = Val(sZ)
                    myPoints(i).Z = Val(sZ)
                End If
                allDistHZV &= allDist(i).ToString & "|"
                myPoints2.Add(New PointLatLng(myPoints(i).Y, myPoints(i).X))
            Next
            allDistHZV = allDistHZV.TrimEnd("|"c)

            ' A wait cursor is shown while SaveBufferXML runs and reset before the dialog opens.
            g_Form.Cursor = Cursors.WaitCursor

            Dim myNew As DataSet = SaveBufferXML(myPoints)
            g_Form.Cursor = Cursors.Default

            If Not myNew Is Nothing Then


                Dim dlgNew As New frmSaveFeature
                If m_CurrentXMLName = "" Then
                    m_CurrentXMLName = "New" & DateTime.Now.Ticks.ToString
                End If
                dlgNew.TextBox1.Text = m_CurrentXMLName

                dlgNew.ShowDialog()
                If Not dlgNew.Cancel Then
                    Dim strFile As String = dlgNew.TextBox1.Text
                    m_CurrentXMLName = strFile
                    g_Form.Cursor = Cursors.WaitCursor
                    If strFile <> "" Then
                        myNew.Tables(0).Rows(0).Item("height") = dlgNew.txtHeight.Text
                        myNew.Tables(0).Rows(0).Item("elev") = allDistHZV
                        myNew.Tables(0).Rows(0).Item("begsta") = dlgNew.txtBegSta.Text
                        Dim strFN As String = g_ZTMapFolder & "\xml\" & strFile & ".shp.gse.xml"
                        myNew.WriteXml(strFN, XmlWriteMode.WriteSchema)
                        Dim refRoute As GMapRoute
                        ' The reference copy is added as an open route, not a polygon, so its
                        ' closing edge is not drawn.
                        refRoute = New GMapRoute(myPoints2, strFile)
                        m_RefOverlay.Routes.Add(refRoute)
                        refRoute.Stroke.Color = Color.SaddleBrown
                        refRoute.Stroke.Width = 1
                        Try

                        Catch ex As Exception

                        End Try
                    End If
                    g_Form.Cursor = Cursors.Default
                End If
                dlgNew.Dispose()
                dlgNew = Nothing

            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the working line from the checked list items, with SubItems(1) as latitude and
    ''' SubItems(2) as longitude. Fewer than two checked items leave the overlay cleared with
    ''' nothing drawn. Every point is projected into the UTM zone of the map centre, not of the
    ''' points themselves.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
        If ListView1.CheckedItems.Count < 2 Then Exit Sub
        Dim FirstMarker As PointLatLng
        FirstMarker = MainMap.Position
        Dim FirstCoord As New GPS.Coordinate(FirstMarker.Lat, GPS.CoordinateType.Latitude)
        Dim SecondCoord As New GPS.Coordinate(FirstMarker.Lng, GPS.CoordinateType.Longitude)
        Dim u As GPS.UTM
        u = New GPS.UTM(FirstCoord, SecondCoord)
        m_UTMZone = u.Zone

        Dim pnt As PNT2D

        Dim ptsUTM() As PNT2D
        Dim ptsLL() As PNT2D
        ReDim ptsUTM(ListView1.CheckedItems.Count - 1)
        ReDim ptsLL(ListView1.CheckedItems.Count - 1)

        Dim AllPoints As New List(Of PointLatLng)
        Dim i As Integer
        For i = 0 To ListView1.CheckedItems.Count - 1
            Dim li As ListViewItem
            li = ListView1.CheckedItems.Item(i)

            ' The subitem text is converted implicitly to Double, so non-numeric text throws.
            AllPoints.Add(New PointLatLng(li.SubItems(1).Text, li.SubItems(2).Text))
            pnt.X = li.SubItems(2).Text
            pnt.Y = li.SubItems(1).Text
            ptsLL(i) = pnt
            ptsUTM(i) = ProjectLLtoUTM2(pnt, m_UTMZone)
        Next

        Dim myRoute As GMapRoute
        myRoute = New GMapRoute(AllPoints, "line")
        myRoute.Stroke.Color = Color.Red
        myRoute.Stroke.Width = 2
        m_GsOverlay.Routes.Add(myRoute)
        m_GsOverlay.IsVisibile = True

        ClearLineMarkers(Me.m_GsOverlay, "") 'leave the line marker because it should equate to line extents which is not effected by buffer.

        If Val(txtBuffer.Text) > 0 Then
            'buffer code here
            Dim dbuffer As Double = ((Val(txtBuffer.Text) * 12) / 39.37)
            Dim LinePoints As New List(Of DotSpatial.Topology.Point)
            For Each pnt In ptsUTM
                LinePoints.Add(New DotSpatial.Topology.Point(pnt.X, pnt.Y))
            Next
            Dim myString As DotSpatial.Topology.LineString = New DotSpatial.Topology.LineString(LinePoints)
            Dim myGeo As DotSpatial.Topology.Geometry = myString.Buffer(dbuffer)
            Dim sGeo As String = myGeo.ToText
            AllPoints.Clear()
            ' Only a single POLYGON result is used; any other geometry type leaves the line
            ' without a polygon or centroid marker.
            If sGeo.ToLower.StartsWith("polygon") Then
                Dim strName As String = "line_" & Guid.NewGuid.ToString
                Dim NewPnts() As PNT2D = GeoListtoPolygon(sGeo)

                For Each pnt In NewPnts
                    Dim pntLL As PNT2D
                    Dim zcalcpnt As DeedUTM
                    Dim sDatum As String
                    zcalcpnt.pnt2d.X = pnt.X
                    zcalcpnt.pnt2d.Y = pnt.Y
                    zcalcpnt.iZone = m_UTMZone
                    ' Builds a PROJ.4 UTM definition for the stored zone so each buffer vertex can
                    ' be projected back to longitude and latitude.
                    sDatum = "+proj=utm +zone=<ZONE> +ellps=GRS80 +units=m +no_defs"
                    sDatum = sDatum.Replace("<ZONE>", zcalcpnt.iZone.ToString)

                    pntLL = modGeometry.PROJ4toNAD83(zcalcpnt.pnt2d.X, zcalcpnt.pnt2d.Y, sDatum)
                    AllPoints.Add(New PointLatLng(pntLL.Y, pntLL.X))
                Next
                Dim rtePoly As New GMapPolygon(AllPoints, strName)
                rtePoly.Stroke.Color = Color.Green
                rtePoly.Stroke.Width = 2
                rtePoly.Fill = Brushes.Transparent
                m_GsOverlay.Polygons.Add(rtePoly)
                ' The UTM list is in feet, which is why the tooltip labels the ring length in feet
                ' and the area in square feet.
                Dim PointsLL As List(Of PNT2D) = ConvertPointLLtoPNT2D(AllPoints)
                Dim PointsUTM As List(Of PNT2D) = ConvertPointLLtoPNTUTM(AllPoints)
                Dim pntCent As PNT2D = modGeometry.FindCentroid2(PointsLL.ToArray)
                Dim marker As New GMap.NET.WindowsForms.Markers.GMapMarkerCross(New PointLatLng(pntCent.Y, pntCent.X))
                marker.Tag = strName
                ' The tooltip is never shown automatically; its text holds the measurements.
                marker.ToolTipMode = MarkerTooltipMode.Never
                marker.ToolTipText = "Length (FT): " & Format(modGeometry.MeasureDistance2(PointsUTM.ToArray), "0.00")
                marker.ToolTip.Font = New Font("Arial", 9)
                Dim dArea As Double = modGeometry.GetArea2D(PointsUTM.ToArray)
                marker.ToolTipText &= vbCrLf & "Area (SF): " & Format(dArea, "0.00")
                marker.Pen = Pens.Green
                m_GsOverlay.Markers.Add(marker)

            End If
        End If
        Me.MainMap.ZoomAndCenterRoute(myRoute)

        ' Sets Button7's caption to "Buffer" and clears chkAutoDraw after the line is rebuilt.
        Button7.Text = "Buffer"
        chkAutoDraw.Checked = False
        Return


    End Sub
    ''' <summary>
    ''' Projects every point into the UTM zone of the first point, even when later points lie in
    ''' another zone, and returns easting and northing in feet. The list must contain at least one
    ''' point. An easting of 500000 m becomes 500000 × 39.37 / 12, about 1640416.67 ft.
    ''' </summary>
    Friend Function ConvertPointLLtoPNTUTM(ByVal argPoints As List(Of PointLatLng)) As List(Of PNT2D)
        Dim FirstMarker As PointLatLng
        Dim newPoints As PNT2D
        Dim FirstCoord As New GPS.Coordinate(argPoints(0).Lat, GPS.CoordinateType.Latitude)
        Dim SecondCoord As New GPS.Coordinate(argPoints(0).Lng, GPS.CoordinateType.Longitude)
        Dim u As GPS.UTM
        u = New GPS.UTM(FirstCoord, SecondCoord)
        Dim nZone As Integer = u.Zone
        Dim AllPoints As New List(Of PNT2D)
        For Each FirstMarker In argPoints
            FirstCoord = New GPS.Coordinate(FirstMarker.Lat, GPS.CoordinateType.Latitude)
            SecondCoord = New GPS.Coordinate(FirstMarker.Lng, GPS.CoordinateType.Longitude)
            u = New GPS.UTM(FirstCoord, SecondCoord, nZone)
            ' PNT2D is reused for each point; adding it to the list stores the current X and Y for
            ' that point.
            newPoints.X = (u.Easting * 39.37 / 12)
            newPoints.Y = (u.Northing * 39.37 / 12)
            AllPoints.Add(newPoints)
        Next
        u = Nothing
        FirstCoord = Nothing
        SecondCoord = Nothing

        Return AllPoints
    End Function
End Class
