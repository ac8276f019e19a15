' Lets the user pick vertices on the map, draws them as a measured red line, optionally buffers
' that line into a polygon, and packs features into two-table DataSets. Button2_Click appends the
' picked marker's position as a checked ListView1 row and calls DrawLine. DrawLine clears
' m_GsOverlay and rebuilds everything from all checked rows, so one redraw always reflects the
' current selection. Each Save function fills a feature row in table 0 and one layer row in table
' 1. The layer row holds fixed settings and a rectangle built from the bounding box of every
' feature added.
Imports System.Data.Services.Client
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel
Imports GMap.NET.WindowsForms
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports Newtonsoft

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs at least two checked rows, and reads latitude from subitem 1 and longitude from
    ''' subitem 2. Measurement and buffering use UTM metres, while the route and marker use
    ''' geographic coordinates. A non-empty argNote replaces the length text on the marker.
    ''' </summary>
    Private Sub DrawLine(Optional ByVal argNote As String = "")
        Dim pllist As List(Of PointLatLng)
        Dim route As GMap.NET.WindowsForms.GMapRoute
        Dim lineid As String
        Dim centerLat As GPS.Coordinate
        Dim centerLng As GPS.Coordinate
        Dim utm As GPS.UTM

        Dim pnt As PNT2D
        Dim UTM1 As DeedUTM
        Dim TheMarker As GMapMarker
        Dim MarkerPnt As PNT2D
        Dim AllPnts() As PNT2D
        Dim TestPnt As PointLatLng
        Dim GeoPntsConcave() As PNT2D
        Dim GeoConcave As PNT2D
        Dim theArea As Double
        Dim geo As DotSpatial.Topology.Geometry
        Dim plist As List(Of DotSpatial.Topology.Point)
        Dim outFT As Double
        Dim listitem As ListViewItem
        Dim polyline As DotSpatial.Topology.LineString
        Dim geolist As String
        Dim basePt As PNT2D
        Dim zpoly As GMap.NET.WindowsForms.GMapPolygon
        Dim zpolyPnts As List(Of PNT2D)
        Dim proj4string As String
        Dim pointIndex As Integer
        Dim myPnts() As PNT2D

        'Clear the previous line
        m_GsOverlay.Routes.Clear()
        ' Polygons and line markers are cleared along with routes, so a stale buffer polygon or
        ' length marker from a previous call never survives the redraw.
        m_GsOverlay.Polygons.Clear()
        ClearLineMarkers(m_GsOverlay, "")

        'Initialize
        If Me.ListView1.CheckedItems.Count < 2 Then Exit Sub

        'Get the utm zone (account for long lat)
        centerLat = New GPS.Coordinate(Me.MainMap.Position.Lat, GPS.CoordinateType.Latitude)
        centerLng = New GPS.Coordinate(Me.MainMap.Position.Lng, GPS.CoordinateType.Longitude)
        utm = New GPS.UTM(centerLat, centerLng)
        ' The zone comes from the map centre, not from the points. Every checked point is
        ' projected into that one zone, even one lying in a neighbouring zone.
        m_UTMZone = utm.Zone

        'Create the dialog and route arrays
        ReDim myPnts(Me.ListView1.CheckedItems.Count - 1)
        ReDim AllPnts(Me.ListView1.CheckedItems.Count - 1)
        ' myPnts, AllPnts and pllist are filled at the same index for each checked row, so all
        ' three stay in the ListView's checked order.
        pllist = New List(Of PointLatLng)

        'Load PNT2D array
        pointIndex = 0
        ' CheckedItems keeps list order, so the line runs through the vertices in the order they
        ' were added, skipping unchecked rows.
        For Each listitem In Me.ListView1.CheckedItems
            pllist.Add(New PointLatLng(listitem.SubItems.Item(1).Text, listitem.SubItems.Item(2).Text))
            ' PNT2D uses X = longitude and Y = latitude, the reverse of PointLatLng's (lat, lng)
            ' argument order on the line above.
            pnt.X = listitem.SubItems.Item(2).Text
            pnt.Y = listitem.SubItems.Item(1).Text
            myPnts(pointIndex) = pnt
            ' AllPnts holds metres in m_UTMZone and feeds both the length measure and the buffer.
            ' myPnts stays geographic for the marker position.
            AllPnts(pointIndex) = ProjectLLtoUTM2(pnt, m_UTMZone) 'dotspatial projection
            pointIndex += 1
        Next

        'Create the route
        lineid = "line_" & System.Guid.NewGuid.ToString
        route = New GMapRoute(pllist, lineid)
        route.Stroke.Color = Color.Red
        route.Stroke.Width = 2
        ' Arrow caps at both ends mark the two endpoints visibly without giving the line a
        ' direction.
        route.Stroke.CustomEndCap = New System.Drawing.Drawing2D.AdjustableArrowCap(4, 4)
        route.Stroke.CustomStartCap = New System.Drawing.Drawing2D.AdjustableArrowCap(4, 4)

        'Measure the distance
        MarkerPnt = GetMidPointofPolyline2(myPnts)
        TestPnt = New GMap.NET.PointLatLng(MarkerPnt.Y, MarkerPnt.X)
        ' The cross marker sits at the midpoint computed from the geographic points, and its
        ' tooltip carries the measurements.
        TheMarker = New GMap.NET.WindowsForms.Markers.GMapMarkerCross(TestPnt)
        TheMarker.Tag = lineid
        ' With MarkerTooltipMode.Never, GMap does not show the tooltip on hover; the text is only
        ' stored on the marker.
        TheMarker.ToolTipMode = MarkerTooltipMode.Never
        ' The UTM length is in metres and converts to feet as metres × 39.37 / 12. For example,
        ' 100 m gives 328.08 FT.
        TheMarker.ToolTipText = "Length (FT): " & Format(MeasureDistance2(AllPnts) * 39.37 / 12.0, "0.00")
        TheMarker.ToolTip.Font = New System.Drawing.Font("Arial", 9)
        ' The note overrides only the length text; the area line below is still appended when a
        ' buffer is drawn.
        If argNote <> "" Then TheMarker.ToolTipText = argNote
        '
        m_GsOverlay.Markers.Add(TheMarker)
        m_GsOverlay.Routes.Add(route)
        m_GsOverlay.IsVisibile = True

        'Buffer if requested
        If Val(Me.txtBuffer.Text) > 0 Then
            outFT = Val(Me.txtBuffer.Text)
            ' This is the inverse of the length conversion: feet × 12 / 39.37 gives metres. For
            ' example, 10 FT gives 3.048 m, the distance the UTM geometry is buffered by.
            outFT = outFT * 12 / 39.37
            plist = New List(Of DotSpatial.Topology.Point)
            For Each pnt In AllPnts
                plist.Add(New DotSpatial.Topology.Point(pnt.X, pnt.Y))
            Next
            polyline = New DotSpatial.Topology.LineString(plist)
            ' The buffer runs on UTM coordinates, so the distance is in metres and the outline is
            ' round rather than stretched by latitude.
            geo = polyline.Buffer(outFT)
            geolist = geo.ToText
            '
            pllist.Clear()
            ' Only a WKT result starting with "polygon" (any case) is drawn. Any other geometry
            ' type leaves pllist empty and adds no polygon or area.
            If geolist.ToLower.StartsWith("polygon") Then
                GeoPntsConcave = GeoListtoPolygon(geolist)
                For Each GeoConcave In GeoPntsConcave
                    UTM1.pnt2d.X = GeoConcave.X
                    UTM1.pnt2d.Y = GeoConcave.Y
                    UTM1.iZone = m_UTMZone
                    ' The proj4 string is rebuilt for each vertex with the same zone, turning each
                    ' buffer vertex from UTM metres back to latitude and longitude.
                    proj4string = "+proj=utm +zone=<ZONE> +ellps=GRS80 +units=m +no_defs"
                    proj4string = proj4string.Replace("<ZONE>", UTM1.iZone.ToString)
                    basePt = PROJ4toNAD83(UTM1.pnt2d.X, UTM1.pnt2d.Y, proj4string)
                    ' PROJ4toNAD83 returns X as longitude and Y as latitude, so they are swapped
                    ' here into PointLatLng order.
                    pllist.Add(New PointLatLng(basePt.Y, basePt.X))
                Next
                zpoly = New GMapPolygon(pllist, lineid)
                zpoly.Stroke.Color = Color.Green
                zpoly.Stroke.Width = 2
                ' The transparent fill leaves the route and basemap visible inside the buffer;
                ' only the green outline shows.
                zpoly.Fill = Brushes.Transparent
                'Draw the polygon on the map
                m_GsOverlay.Polygons.Add(zpoly)

                'Add area to the tooltip
                zpolyPnts = ConvertPointLLtoPNTUTM(pllist)
                ' The area comes from the polygon's geographic vertices after
                ' ConvertPointLLtoPNTUTM, and is appended on a second tooltip line after the
                ' length or the note.
                theArea = GetArea2D(zpolyPnts.ToArray)
                TheMarker.ToolTipText = TheMarker.ToolTipText & vbCrLf & "Area (SF): " & Format(theArea, "0.00")
            End If
        End If

        'Clean up
        Me.Button7.Text = "Buffer"
        Return

    End Sub

#Region "GSE Dialogs"
    ''' <summary>
    ''' Builds a one-feature polygon DataSet from geographic points (X = longitude, Y = latitude).
    ''' Table 0 gets the feature row and table 1 the layer row.
    ''' </summary>
    Friend Function SaveRectangleXML(ByVal pts() As PNT2D) As DataSet

        Dim DS As DataSet
        Dim fields As List(Of String)
        fields = New List(Of String) From {"featurename", "height", "begsta", "elev"}
        Dim x1 As String = ""
        Dim b1 As String
        Dim MinPnts() As PNT2D
        Dim MaxPnts() As PNT2D
        Dim R1 As DataRow
        Dim R2 As DataRow
        Dim xmlB As clsToByteArray
        Dim myMaxPnt As PNT2D
        Dim MinXYClass As clsToByteArray
        Dim myMinPnt As PNT2D

        'Initialize
        b1 = ""

        'Create the dialog
        ReDim MaxPnts(0)
        ReDim MinPnts(0)
        ' BuildGseXMLDataset2 supplies both tables with their columns. The extra field names are
        ' passed in and are the same in every Save function.
        DS = BuildGseXMLDataset2(fields)
        R1 = DS.Tables(0).Rows.Add
        R1("featurename") = "rectangle"
        ' A new GUID is written on every call, so saving the same shape twice produces two
        ' distinct features.
        R1("muid_g") = System.Guid.NewGuid.ToString

        'Conver the points to an XML String
        Dim polygon_xml As String = ""
        xmlB = New clsToByteArray
        polygon_xml = xmlB.PointstoXML2(pts, "polygon")

        'Screen verticies types
        myMaxPnt = FindCentroid2(pts)
        ' Polygon features store the FindCentroid2 result in x1/y1, whereas the route functions
        ' use the polyline midpoint.
        R1("x1") = myMaxPnt.X
        R1("y1") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMaxXY(pts)
        ' The feature's extremes are also kept in the one-element MaxPnts/MinPnts arrays, which
        ' later size the layer rectangle.
        MaxPnts(0) = myMaxPnt
        R1("maxx") = myMaxPnt.X
        R1("maxy") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMinXY(pts)
        R1("minx") = myMaxPnt.X
        R1("miny") = myMaxPnt.Y
        MinPnts(0) = myMaxPnt

        'dialog details
        R1("geometrytype") = "polygon"
        ' The length and area use the LL variants on geographic points; for a polygon, gslength is
        ' measured through its vertices as passed.
        R1("gslength") = MeasureDistanceLL2(pts)
        R1("gsarea") = GetArea2LL2(pts)
        R1("flagreview") = 0
        R1("geocnt") = pts.Length
        R1("m_arc") = ""
        R1("m_arctype") = ""
        R1("geometry") = polygon_xml

        'Create the layer dialogs
        R2 = DS.Tables(1).Rows.Add
        ' Every layer row gets the same fixed settings: geographic projection, zoom levels 1 to 19
        ' and 500 maximum drawn features.
        R2("projection") = "Geographic"
        R2("minimumzoom") = 1
        R2("maximumzoom") = 19
        R2("sdate") = Date.Now
        R2("geometrytype") = "polygon"
        R2("MaxDrawFeatures") = 500
        ' The prompt uses the upper-cased caption of the first column of table "gslayer", whatever
        ' BuildGseXMLDataset2 put there.
        R2("SearchPrompt") = "Search by " & DS.Tables("gslayer").Columns(0).Caption.ToUpper
        R2("Description") = "GeoSearch Layer"
        R2("connectionstring") = "'"
        R2("table") = ""
        R2("xsourcefield") = ""
        R2("ysourcefield") = ""
        R2("allowodbcedit") = 0
        R2("allowxmledit") = 0

        'Get the XML in Byte Array
        MinXYClass = New clsToByteArray
        ' With only one entry in each array, the layer extent equals this feature's own bounding
        ' box.
        myMinPnt = MinXYClass.GetMaxXY(MaxPnts)
        R2("maxx") = myMinPnt.X
        R2("maxy") = myMinPnt.Y
        myMinPnt = MinXYClass.GetMinXY(MinPnts)
        R2("miny") = myMinPnt.Y
        R2("minx") = myMinPnt.X
        ' ReDim gives the ByVal parameter a new array, so the caller's point array is left
        ' unchanged while the local is reused for the extent.
        ReDim pts(3)
        ' The corners run lower-left, upper-left, upper-right, lower-right. For example, minx −80,
        ' miny 40, maxx −79, maxy 41 gives (−80,40), (−80,41), (−79,41), (−79,40).
        pts(0).X = R2("minx") : pts(0).Y = R2("miny")
        pts(1).X = R2("minx") : pts(1).Y = R2("maxy")
        pts(2).X = R2("maxx") : pts(2).Y = R2("maxy")
        pts(3).X = R2("maxx") : pts(3).Y = R2("miny")
        R2("geometry") = MinXYClass.PointstoXML2(pts, "polygon")
        Return DS
    End Function
    ''' <summary>
    ''' Saves every route in m_RefOverlay as its own polyline row in one DataSet. It optionally adds
    ''' DEM elevations as Z values, and its layer row covers the combined extent of all routes.
    ''' </summary>
    Friend Function SaveMultiRouteXML() As DataSet

        Dim DS As DataSet
        Dim fields As List(Of String)
        fields = New List(Of String) From {"featurename", "height", "begsta", "elev"}
        Dim x1 As String = ""
        Dim b1 As String
        Dim MinPnts() As PNT2D
        Dim MaxPnts() As PNT2D
        Dim R2 As DataRow
        Dim myMaxPnt As PNT2D
        Dim MinXYClass As clsToByteArray
        Dim myMinPnt As PNT2D
        Dim m_arc As String
        Dim polygon_xml As String
        Dim BA As clsToByteArray
        Dim pt_Proj As PNT2D
        Dim pts() As PNT2D

        'Route Defs
        Dim myRoute As GMap.NET.WindowsForms.GMapRoute
        Dim mypts() As PNT2D
        Dim rc As String
        Dim i As Integer
        Dim k As Integer
        Dim pt3D As PNT2D
        Dim myEles() As Double
        Dim elelist As String
        Dim pnt_txt As String
        Dim tPts As List(Of PointLatLng)

        'Initialize
        b1 = ""
        ReDim MaxPnts(0) : ReDim MinPnts(0)
        m_arc = ""
        rc = ""

        'Set up the XML data and name
        DS = BuildGseXMLDataset2(fields)

        'Extract each route into points
        ReDim MaxPnts(m_RefOverlay.Routes.Count - 1)
        ReDim MinPnts(m_RefOverlay.Routes.Count - 1)
        ' MaxPnts/MinPnts are resized to one slot per route before the loop, replacing the
        ' single-element arrays set during initialisation.
        For i = 0 To m_RefOverlay.Routes.Count - 1
            myRoute = m_RefOverlay.Routes.Item(i)
            ' Each route gets its own point and elevation arrays, sized from its own point count.
            ReDim mypts(myRoute.Points.Count - 1)
            ReDim myEles(myRoute.Points.Count - 1)
            elelist = ""
            'Store each point
            tPts = New List(Of PointLatLng)
            For k = 0 To mypts.Length - 1
                ' Route points become X = longitude, Y = latitude, with Z and the elevation
                ' defaulting to 0 when no DEM lookup happens.
                pt3D.X = myRoute.Points(k).Lng
                pt3D.Y = myRoute.Points(k).Lat
                pt3D.Z = 0
                myEles(k) = 0
                'Handle Dem
                If Me.chkDemActive.Checked And m_UserDem IsNot Nothing Then
                    'Get the elevation in the dem projection
                    pt_Proj = NAD83toPROJ4(pt3D.X, pt3D.Y, m_UserDem.Proj4)
                    ' Each point is reprojected into the DEM's own proj4 system before sampling,
                    ' because GetDemValue is given coordinates in that system.
                    pnt_txt = m_UserDem.GetDemValue(pt_Proj.X, pt_Proj.Y)
                    ' Val turns non-numeric DEM text into 0, so points without data keep a zero
                    ' elevation.
                    myEles(k) = Val(pnt_txt)
                    pt3D.Z = Val(pnt_txt)
                End If
                elelist &= myEles(k).ToString & "|"
                '
                tPts.Add(New PointLatLng(pt3D.Y, pt3D.X))
                mypts(k) = pt3D
            Next
            'Remove the last | for ease of parsing
            elelist = elelist.TrimEnd(New Char() {"|"c})
            'Add to the dataset
            R2 = DS.Tables(0).Rows.Add
            ' Every route row is labelled "route" and gets a new GUID.
            R2("featurename") = "route"
            R2("muid_g") = System.Guid.NewGuid.ToString

            'Conver the points to an XML String
            polygon_xml = ""
            BA = New clsToByteArray
            polygon_xml = BA.PointstoXML2(mypts, "polyline")
            'Screen vertex types
            myMaxPnt = GetMidPointofPolyline2(mypts)
            ' Polylines anchor x1/y1 at the midpoint along the line rather than at a centroid.
            R2("x1") = myMaxPnt.X
            R2("y1") = myMaxPnt.Y
            'Bounding box
            myMaxPnt = BA.GetMaxXY(mypts)
            ' Slot i holds route i's extremes, so the layer extent further down spans all routes.
            MaxPnts(i) = myMaxPnt
            R2("maxx") = myMaxPnt.X
            R2("maxy") = myMaxPnt.Y
            myMaxPnt = BA.GetMinXY(mypts)
            R2("minx") = myMaxPnt.X
            R2("miny") = myMaxPnt.Y
            MinPnts(i) = myMaxPnt

            'dialog details
            R2("geometrytype") = "polyline"
            ' gslength is computed in geographic terms, and the area stays 0 for a polyline.
            R2("gslength") = MeasureDistanceLL2(mypts)
            R2("gsarea") = 0
            R2("flagreview") = 0
            R2("geocnt") = mypts.Length
            R2("m_arc") = ""
            R2("m_arctype") = ""
            R2("geometry") = polygon_xml
            'Add the wkt point function
            If DataTableColumnExists(DS.Tables(0), "rawwkt") = False Then DS.Tables(0).Columns.Add("rawwkt", GetType(String))
            ' The column is added only if absent, on the first route. Adding an existing name to a
            ' DataTable throws, and every later row fills the same column.
            R2("rawwkt") = BA.PointstoListZ(mypts, "polyline")
        Next

        'Create the layer dialogs
        R2 = DS.Tables(1).Rows.Add
        ' A single layer row describes all route rows in table 0.
        R2("projection") = "Geographic"
        R2("minimumzoom") = 1
        R2("maximumzoom") = 19
        R2("sdate") = Date.Now
        R2("geometrytype") = "polyline"
        R2("MaxDrawFeatures") = 500
        R2("SearchPrompt") = "Search by " & DS.Tables("gslayer").Columns(0).Caption.ToUpper
        R2("Description") = "GeoSearch Layer"
        R2("connectionstring") = "'"
        R2("table") = ""
        R2("xsourcefield") = ""
        R2("ysourcefield") = ""
        R2("allowodbcedit") = 0
        R2("allowxmledit") = 0

        'Get the XML in Byte Array
        MinXYClass = New clsToByteArray
        ' The extent is taken over every route's extremes. For example, boxes (0,0)-(2,1) and
        ' (1,−1)-(3,0.5) give a layer box of (0,−1)-(3,1).
        myMinPnt = MinXYClass.GetMaxXY(MaxPnts)
        R2("maxx") = myMinPnt.X
        R2("maxy") = myMinPnt.Y
        myMinPnt = MinXYClass.GetMinXY(MinPnts)
        R2("miny") = myMinPnt.Y
        R2("minx") = myMinPnt.X
        ' The same four-corner rectangle as the other Save functions, now around all routes
        ' together.
        ReDim pts(3)
        pts(0).X = R2("minx") : pts(0).Y = R2("miny")
        pts(1).X = R2("minx") : pts(1).Y = R2("maxy")
        pts(2).X = R2("maxx") : pts(2).Y = R2("maxy")
        pts(3).X = R2("maxx") : pts(3).Y = R2("miny")
        R2("geometry") = MinXYClass.PointstoXML2(pts, "polygon")
        Return DS

    End Function
    ''' <summary>
    ''' Saves one polyline from geographic points. The rows match SaveMultiRouteXML's for a single
    ''' route, without any DEM lookup.
    ''' </summary>
    Friend Function SaveRouteXML(ByVal pts() As PNT2D) As DataSet

        Dim DS As DataSet
        Dim fields As List(Of String)
        fields = New List(Of String) From {"featurename", "height", "begsta", "elev"}
        Dim x1 As String = ""
        Dim b1 As String
        Dim MinPnts() As PNT2D
        Dim MaxPnts() As PNT2D
        Dim R1 As DataRow
        Dim R2 As DataRow
        Dim xmlB As clsToByteArray
        Dim myMaxPnt As PNT2D
        Dim MinXYClass As clsToByteArray
        Dim myMinPnt As PNT2D

        'Initialize
        b1 = ""

        'Create the dialog
        ReDim MaxPnts(0)
        ReDim MinPnts(0)
        DS = BuildGseXMLDataset2(fields)
        R1 = DS.Tables(0).Rows.Add
        R1("featurename") = "route"
        R1("muid_g") = System.Guid.NewGuid.ToString

        'Conver the points to an XML String
        Dim polygon_xml As String = ""
        xmlB = New clsToByteArray
        polygon_xml = xmlB.PointstoXML2(pts, "polyline")

        'Screen verticies types
        myMaxPnt = GetMidPointofPolyline2(pts)
        ' x1/y1 take the polyline midpoint, matching the multi-route rows.
        R1("x1") = myMaxPnt.X
        R1("y1") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMaxXY(pts)
        MaxPnts(0) = myMaxPnt
        R1("maxx") = myMaxPnt.X
        R1("maxy") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMinXY(pts)
        R1("minx") = myMaxPnt.X
        R1("miny") = myMaxPnt.Y
        MinPnts(0) = myMaxPnt

        'dialog details
        R1("geometrytype") = "polyline"
        R1("gslength") = MeasureDistanceLL2(pts)
        ' Routes carry no area.
        R1("gsarea") = 0
        R1("flagreview") = 0
        R1("geocnt") = pts.Length
        R1("m_arc") = ""
        R1("m_arctype") = ""
        R1("geometry") = polygon_xml
        'Add the wkt point function
        If DataTableColumnExists(DS.Tables(0), "rawwkt") = False Then DS.Tables(0).Columns.Add("rawwkt", GetType(String))
        ' rawwkt holds PointstoListZ output for the polyline, so each point's Z value is passed
        ' along with it.
        R1("rawwkt") = xmlB.PointstoListZ(pts, "polyline")


        'Create the layer dialogs
        R2 = DS.Tables(1).Rows.Add
        R2("projection") = "Geographic"
        R2("minimumzoom") = 1
        R2("maximumzoom") = 19
        R2("sdate") = Date.Now
        R2("geometrytype") = "polyline"
        R2("MaxDrawFeatures") = 500
        R2("SearchPrompt") = "Search by " & DS.Tables("gslayer").Columns(0).Caption.ToUpper
        R2("Description") = "GeoSearch Layer"
        R2("connectionstring") = "'"
        R2("table") = ""
        R2("xsourcefield") = ""
        R2("ysourcefield") = ""
        R2("allowodbcedit") = 0
        R2("allowxmledit") = 0

        'Get the XML in Byte Array
        MinXYClass = New clsToByteArray
        ' With one route, the layer extent is exactly the route's own bounding box.
        myMinPnt = MinXYClass.GetMaxXY(MaxPnts)
        R2("maxx") = myMinPnt.X
        R2("maxy") = myMinPnt.Y
        myMinPnt = MinXYClass.GetMinXY(MinPnts)
        R2("miny") = myMinPnt.Y
        R2("minx") = myMinPnt.X
        ' Reassigning the ByVal array leaves the caller's points intact.
        ReDim pts(3)
        pts(0).X = R2("minx") : pts(0).Y = R2("miny")
        pts(1).X = R2("minx") : pts(1).Y = R2("maxy")
        pts(2).X = R2("maxx") : pts(2).Y = R2("maxy")
        pts(3).X = R2("maxx") : pts(3).Y = R2("miny")
        R2("geometry") = MinXYClass.PointstoXML2(pts, "polygon")
        Return DS

    End Function
    ''' <summary>
    ''' Saves a buffer outline as a polygon feature, combining SaveRectangleXML's centroid and area
    ''' with the rawwkt column of the route functions.
    ''' </summary>
    Friend Function SaveBufferXML(ByVal pts() As PNT2D) As DataSet

        Dim DS As DataSet
        Dim fields As List(Of String)
        fields = New List(Of String) From {"featurename", "height", "begsta", "elev"}
        Dim x1 As String = ""
        Dim b1 As String
        Dim MinPnts() As PNT2D
        Dim MaxPnts() As PNT2D
        Dim R1 As DataRow
        Dim R2 As DataRow
        Dim xmlB As clsToByteArray
        Dim myMaxPnt As PNT2D
        Dim MinXYClass As clsToByteArray
        Dim myMinPnt As PNT2D

        'Initialize
        b1 = ""

        'Create the dialog
        ReDim MaxPnts(0)
        ReDim MinPnts(0)
        DS = BuildGseXMLDataset2(fields)
        R1 = DS.Tables(0).Rows.Add
        R1("featurename") = "buffer"
        R1("muid_g") = System.Guid.NewGuid.ToString

        'Conver the points to an XML String
        Dim polygon_xml As String = ""
        xmlB = New clsToByteArray
        polygon_xml = xmlB.PointstoXML2(pts, "polygon")

        'Screen verticies types
        myMaxPnt = FindCentroid2(pts)
        ' The centroid is taken from the outline's points as passed.
        R1("x1") = myMaxPnt.X
        R1("y1") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMaxXY(pts)
        MaxPnts(0) = myMaxPnt
        R1("maxx") = myMaxPnt.X
        R1("maxy") = myMaxPnt.Y
        myMaxPnt = xmlB.GetMinXY(pts)
        R1("minx") = myMaxPnt.X
        R1("miny") = myMaxPnt.Y
        MinPnts(0) = myMaxPnt

        'dialog details
        R1("geometrytype") = "polygon"
        ' gslength is the length measured through the buffer outline's vertices, alongside its
        ' geographic area.
        R1("gslength") = MeasureDistanceLL2(pts)
        R1("gsarea") = GetArea2LL2(pts)
        R1("flagreview") = 0
        R1("geocnt") = pts.Length
        R1("m_arc") = ""
        R1("m_arctype") = ""
        R1("geometry") = polygon_xml

        'Add the wkt point function
        If DataTableColumnExists(DS.Tables(0), "rawwkt") = False Then DS.Tables(0).Columns.Add("rawwkt", GetType(String))
        ' The rawwkt text is requested as "polygon" here, unlike the polyline type used by the
        ' route functions.
        R1("rawwkt") = xmlB.PointstoListZ(pts, "polygon")


        'Create the layer dialogs
        R2 = DS.Tables(1).Rows.Add
        R2("projection") = "Geographic"
        R2("minimumzoom") = 1
        R2("maximumzoom") = 19
        R2("sdate") = Date.Now
        R2("geometrytype") = "polygon"
        R2("MaxDrawFeatures") = 500
        R2("SearchPrompt") = "Search by " & DS.Tables("gslayer").Columns(0).Caption.ToUpper
        R2("Description") = "GeoSearch Layer"
        R2("connectionstring") = "'"
        R2("table") = ""
        R2("xsourcefield") = ""
        R2("ysourcefield") = ""
        R2("allowodbcedit") = 0
        R2("allowxmledit") = 0

        'Get the XML in Byte Array
        MinXYClass = New clsToByteArray
        ' A single feature's extremes give the layer its extent.
        myMinPnt = MinXYClass.GetMaxXY(MaxPnts)
        R2("maxx") = myMinPnt.X
        R2("maxy") = myMinPnt.Y
        myMinPnt = MinXYClass.GetMinXY(MinPnts)
        R2("miny") = myMinPnt.Y
        R2("minx") = myMinPnt.X
        ' The local array is replaced for the extent rectangle; the caller keeps the original
        ' buffer points.
        ReDim pts(3)
        pts(0).X = R2("minx") : pts(0).Y = R2("miny")
        pts(1).X = R2("minx") : pts(1).Y = R2("maxy")
        pts(2).X = R2("maxx") : pts(2).Y = R2("maxy")
        pts(3).X = R2("maxx") : pts(3).Y = R2("miny")
        R2("geometry") = MinXYClass.PointstoXML2(pts, "polygon")
        Return DS

    End Function

#End Region

    ''' <summary>
    ''' Does nothing unless the pick marker is showing. Otherwise it appends its position as a new,
    ''' already checked vertex row and redraws the line through all checked rows.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        'Initialize
        Dim attstring As String
        Dim tstring As String
        Dim pickMarker As GMapMarker
        Dim lItm As ListViewItem

        'Make sure polygon gs is active
        If Me.m_PickPnt.IsVisible = False Then Exit Sub

        'Add the vertex
        attstring = ""
        tstring = ""
        '
        pickMarker = Me.m_PickPnt
        ' The item text is a 1-based sequence number equal to the new row count, so it matches the
        ' row's position only while no rows are removed.
        lItm = Me.ListView1.Items.Add((Me.ListView1.Items.Count + 1).ToString)
        ' Latitude goes in subitem 1 and longitude in subitem 2, which is the column order
        ' DrawLine reads. Both use six decimal places.
        lItm.SubItems.Add(Format(pickMarker.Position.Lat, "0.000000"))
        lItm.SubItems.Add(Format(pickMarker.Position.Lng, "0.000000"))
        'LISTVIEW VALUE
        If Me.chkDemActive.Checked Then
            ' With the DEM active, the pick marker's tooltip text is used as the elevation. Values
            ' of zero or below and non-numeric text are stored as "0".
            tstring = m_PickPnt.ToolTipText
            If Val(tstring) > 0 Then lItm.SubItems.Add(tstring) Else lItm.SubItems.Add("0")
        Else
            lItm.SubItems.Add("NoData")
        End If
        ' Checking the row is what makes DrawLine include it, since DrawLine reads only checked
        ' items.
        lItm.Checked = True

        'Draw the line
        DrawLine("")

        'Clean up
        pickMarker = Nothing
        Return

    End Sub

End Class
