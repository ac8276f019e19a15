Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports GMap.NET.WindowsForms
Imports System.Math
Imports GMap.NET

Partial Class frmNetMap

    'overlays
    Private m_Top As GMapOverlay
    Private m_Center As GMapMarker
    Private m_PickPnt As GMapMarker
    Private m_Location As GMapMarker
    Private m_GPSPnt As GMapMarker = Nothing

    'variables
    Private m_isDragging As Boolean = False
    Private m_GPSChangeCnt As Integer = 0
    Private m_GPSTracking As Boolean = False
    Private m_AutoRotate As Boolean = False

    Private m_CLY As DataSet = Nothing
    Private m_dsNetwork As DataSet = Nothing
    Private m_dsFromQ As DataSet = Nothing

    Friend m_IDMarkersList As New List(Of GMapMarker)()
    Friend m_IDMarkersIndex As Integer = 0

    Private m_FIDList As List(Of Integer)

#Region " New for Network "
    Private m_GsOverlay As GMapOverlay
    Private m_GsExtent As GMapOverlay
    Private m_RefOverlay As GMapOverlay
    Private m_Ref1Overlay As GMapOverlay
    Friend m_SelOverlay As GMapOverlay
    Private m_rws() As DataRow = Nothing

    Private m_XFld As String
    Private m_YFld As String

    Private m_MovePnt As GMapMarker = Nothing
    Private m_MeasureLine As GMapRoute
    Private m_MeasurePoly As GMapPolygon
    Private m_TopMeasure As GMapOverlay

    Private m_TopFilter As GMapOverlay
    Private m_DrawFilterActive As Boolean = False
    Private m_DrawGrid() As GPoint

#End Region

    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' config map 
        With MainMap
            If g_IsManager Then
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            Else
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            End If
            ' The mode is set to ServerAndCache further down, after the provider is chosen, so
            ' later tile loads can use the cache folder set above.
            Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerOnly

            .EmptyTileText = ""
            .EmptytileBrush = Brushes.Transparent
            .EmptyTileBorders = Pens.Transparent
            .EmptyMapBackground = Color.Transparent

            Call modJaldeLix.CheckforMapSettings(g_GoProject.GoProjectID)

            Dim msetting As String = GetMapSetting("startuplatlng", "")
            If msetting <> "" Then
                ' The setting is "lat,lng", e.g. "38.2,-85.7"; text that is not a number gives 0
                ' through Val.
                Dim latlng() As String = msetting.Split(",")
                If latlng.Length > 1 Then
                    ' With fewer than two parts, the control keeps its own starting position.
                    .Position = New GMap.NET.PointLatLng(Val(latlng(0)), Val(latlng(1)))
                End If
            Else
                .Position = New GMap.NET.PointLatLng(38, -84)
            End If
            .MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
            Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            .MaxZoom = Val(GetMapSetting("maxzoomlevel", ""))
            ' Val of a missing setting is 0, so the limit falls back to 18.
            If .MaxZoom = 0 Then .MaxZoom = 18

            .MinZoom = 1
            ' Any value below 2, including a missing or non-numeric setting, starts at zoom 1.
            If Val(GetMapSetting("startuplevel", "")) < 2 Then
                .Zoom = 1
            Else
                .Zoom = GetMapSetting("startuplevel", "")
            End If

            m_PickPnt = New Markers.GMapMarkerGoogleGreen(.Position)
            m_PickPnt.IsVisible = False

            m_Center = New Markers.GMapMarkerCross(.Position)
            m_Center.IsVisible = True

            ' Overlays are added reference, network, then top, and m_Top comes last so the pick
            ' marker and the highlight sit above the other two.
            m_RefOverlay = New GMapOverlay(MainMap, "reference")
            .Overlays.Add(m_RefOverlay)

            m_GsOverlay = New GMapOverlay(MainMap, "gsoverlay")
            .Overlays.Add(m_GsOverlay)

            m_Top = New GMapOverlay(MainMap, "top")
            m_Top.Markers.Add(m_PickPnt)

            .Overlays.Add(m_Top)

            .DragButton = MouseButtons.Left

        End With
    End Sub

#Region " Map - Network"
    Friend Sub SetFromQGIS(ByVal argDS As DataSet)
        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Markers.Clear()

        ' Nothing hides the From QGIS button and drops the earlier dataset.
        If argDS Is Nothing Then
            butFromQGIS.Visible = False
            m_dsFromQ = Nothing
        Else
            m_dsFromQ = argDS
            butFromQGIS.Visible = True
        End If
    End Sub

    Friend Sub SetNetworkDS(ByVal argDS As DataSet)
        m_dsNetwork = argDS

    End Sub

    Private Sub MainMap_MouseUp(sender As Object, e As MouseEventArgs) Handles MainMap.MouseUp
        'Remember to unload along with MainMap_OnMapDrag
        Dim selrt As GMapRoute = Nothing

        ' A drag also ends in MouseUp; the flag set in OnMapDrag makes that MouseUp only reset the
        ' flag instead of picking a line.
        If m_isDragging = False Then
            m_PickPnt.IsVisible = False
            selrt = FindRouteFeature(MainMap.FromLocalToLatLng(e.X, e.Y), New GPoint(e.X, e.Y), m_GsOverlay)
            If Not selrt Is Nothing Then
                m_PickPnt.Position = selrt.Points(0)
                m_PickPnt.IsVisible = True
                m_PickPnt.ToolTipText = "ogc_fid = " & selrt.Name
                m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
                m_PickPnt.ToolTip.Fill = Brushes.LightBlue

                ' The highlight is a copy placed in m_Top, the overlay added last in the
                ' constructor; clearing first keeps only one highlighted line.
                Dim rt As New GMapRoute(selrt.Points, selrt.Name)
                rt.Stroke.Brush = Brushes.Yellow
                rt.Stroke.Width = 4.0F
                m_Top.Routes.Clear()
                m_Top.Routes.Add(rt)

            End If
        Else
            m_isDragging = False
        End If
    End Sub

    Private Sub MainMap_OnMapDrag() Handles MainMap.OnMapDrag
        m_isDragging = True
    End Sub
    Private Sub butNetwork_Click(sender As Object, e As EventArgs) Handles butNetwork.Click


        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Markers.Clear()

        cboFrom.Items.Clear()
        cboTo.Items.Clear()
        cboLineID.Items.Clear()

        Dim cntr As Integer = 0
        Dim pnt As PNT2D
        Dim avlist As New List(Of PNT2D)
        pnt.X = 0
        pnt.Y = 0
        avlist.Add(pnt)

        ' Both combo boxes get one item per node row in the same order, which is why other
        ' handlers take SelectedIndex + 1 as the node id.
        For Each dtr As DataRow In m_dsNetwork.Tables("nodes").Rows
            pnt.X = dtr("x")
            pnt.Y = dtr("y")
            avlist.Add(pnt)
            cboFrom.Items.Add(dtr("id").ToString & "-" & dtr("desc"))
            cboTo.Items.Add(dtr("id").ToString & "-" & dtr("desc"))
        Next

        Dim lasttn As Integer = -1
        Dim lastfn As Integer = -1
        cntr = 0
        Dim fn As Integer
        Dim tn As Integer
        Dim geom As String
        Dim pnts() As PNT2D
        For Each row In m_dsNetwork.Tables("network").Rows

            fn = row("fromnode")
            tn = row("tonode")
            geom = row("geometry")

            If geom.ToLower.StartsWith("multi") Then
                pnts = GeoListtoPolygon(geom)
            Else
                pnts = GeoListtoPolyline(geom)
            End If

            ' skip a line that only reverses the previous one
            If (fn = lasttn) And (tn = lastfn) Then
            Else
                Dim latlnglist As New List(Of PointLatLng)
                For Each pnt In pnts
                    latlnglist.Add(New PointLatLng(pnt.Y, pnt.X))
                Next

                ' The route name carries ogc_fid; the pick tooltip shows it and the same value
                ' goes into cboLineID, which therefore skips dropped reverse lines.
                Dim rt As New GMapRoute(latlnglist, row("ogc_fid"))
                cboLineID.Items.Add(row("ogc_fid"))
                rt.Stroke.Brush = Brushes.Brown
                rt.Stroke.Width = 3.0F
                m_GsOverlay.Routes.Add(rt)

                cntr += 1
            End If
            ' Only the row just before is remembered, so a reversed pair is dropped only when the
            ' two rows are next to each other in the table.
            lastfn = fn
            lasttn = tn

        Next
        Debug.WriteLine(cntr.ToString)

        MainMap.ZoomAndCenterRoutes(m_GsOverlay.Id)
        ' Raised after the fit, so the user can zoom in further than the maxzoomlevel setting
        ' allowed at startup.
        MainMap.MaxZoom = 22

    End Sub

    Friend Sub SetFIDList(ByVal argList As List(Of Integer))
        m_FIDList = argList
        m_RefOverlay.Routes.Clear()

        ' Nothing hides the Results button; the old result routes are cleared in either case.
        If argList Is Nothing Then
            butResults.Visible = False
        Else
            butResults.Visible = True
        End If

    End Sub

    Private Sub butFromQGIS_Click(sender As Object, e As EventArgs) Handles butFromQGIS.Click


        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Markers.Clear()

        m_Top.Routes.Clear()
        m_PickPnt.IsVisible = False

        Dim pnts() As PNT2D
        Dim latlnglist As List(Of PointLatLng)
        For Each row As DataRow In m_dsFromQ.Tables(0).Rows

            latlnglist = New List(Of PointLatLng)()
            If row("wkt_geom").ToString.ToLower.StartsWith("multilinestring") Then
                pnts = GeoListtoPolygon(row("wkt_geom"))
                ' Only the first and last vertex are kept, so each line is drawn as one straight
                ' segment whatever its shape.
                latlnglist.Add(New PointLatLng(pnts(0).Y, pnts(0).X))
                latlnglist.Add(New PointLatLng(pnts(pnts.Length - 1).Y, pnts(pnts.Length - 1).X))
            Else
                pnts = GeoListtoPolyline(row("wkt_geom"))
                latlnglist.Add(New PointLatLng(pnts(0).Y, pnts(0).X))
                latlnglist.Add(New PointLatLng(pnts(pnts.Length - 1).Y, pnts(pnts.Length - 1).X))
            End If

            Dim rt As New GMapRoute(latlnglist, row("ogc_fid"))
            rt.Stroke.Brush = Brushes.Brown
            rt.Stroke.Width = 3.0F
            m_GsOverlay.Routes.Add(rt)

        Next

    End Sub
    Private Sub butResults_Click(sender As Object, e As EventArgs) Handles butResults.Click

        m_RefOverlay.Routes.Clear()

        ' Lines are flagged by putting their ogc_fid in a set, so any ogc_fid value can be looked up.
        Dim arystatus As New HashSet(Of Integer)
        For Each val As Integer In m_FIDList
            arystatus.Add(val)
        Next

        Dim cntr As Integer = 0
        Dim pnt As PNT2D

        Dim avlist As New List(Of PNT2D)
        pnt.X = 0
        pnt.Y = 0
        ' Slot 0 is a dummy so that a node id can index this list directly, e.g. avlist(3) is the
        ' third nodes row; this relies on node ids running 1..n in row order.
        avlist.Add(pnt)
        For Each dtr As DataRow In m_dsNetwork.Tables("nodes").Rows
            pnt.X = dtr("x")
            pnt.Y = dtr("y")
            avlist.Add(pnt)
        Next

        Dim fn As Integer = -1
        Dim tn As Integer = -1
        cntr = 0
        Dim add As Boolean
        For Each row As DataRow In m_dsNetwork.Tables("network").Rows

            fn = row("fromnode")
            tn = row("tonode")

            add = False
            If arystatus.Contains(CInt(row("ogc_fid"))) Then
                Dim rlist As New List(Of PointLatLng)
                ' Results are drawn as straight segments between the two end nodes, not along the
                ' stored geometry.
                rlist.Add(New PointLatLng(avlist(fn).Y, avlist(fn).X))
                rlist.Add(New PointLatLng(avlist(tn).Y, avlist(tn).X))
                Dim rt As New GMapRoute(rlist, row("ogc_fid"))
                rt.Stroke.Brush = Brushes.Violet
                rt.Stroke.Width = 6.0F
                m_RefOverlay.Routes.Add(rt)
                ' The flag is cleared once drawn, so a fid that appears on several network rows is
                ' drawn only for its first row.
                arystatus.Remove(CInt(row("ogc_fid")))
            End If

        Next
        Debug.WriteLine(cntr.ToString)

    End Sub
    Private Sub butRoute_Click(sender As Object, e As EventArgs) Handles butRoute.Click

        Dim lnk As New clsAMNetwork
        lnk.FillLineArray(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text)

        Dim vnds() As String
        ' With nothing selected, SelectedIndex is -1 and the node id passed becomes 0.
        Dim pnts() As PNT2D = lnk.FindShortestPath(vnds, cboFrom.SelectedIndex + 1, cboTo.SelectedIndex + 1, 0)

        m_RefOverlay.Routes.Clear()
        Dim rt As GMapRoute
        Dim llst As New List(Of PointLatLng)
        For Each p As PNT2D In pnts
            llst.Add(New PointLatLng(p.Y, p.X))
        Next
        rt = New GMapRoute(llst, "")
        rt.Stroke.Brush = Brushes.Purple
        rt.Stroke.Width = 6.0F
        m_RefOverlay.Routes.Add(rt)

    End Sub
    Private Sub butAllPaths_Click(sender As Object, e As EventArgs) Handles butAllPaths.Click

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' this list will be joined with CRLF, then written out to the search file in XL format
        Dim xllist As New List(Of String)
        Dim xlhdrs As String
        ' header string at the top of the file
        xlhdrs = "rt_search,_fn,_tn,fdesc,tdesc,dist,muid_g,wkt"
        ' add to list
        xllist.Add(xlhdrs)

        ' get the list of paths from the network
        Dim lnk As New clsAMNetwork
        lnk.FillLineArray(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text)

        ' read in the csv to fill the ds and find all the node information
        Dim ds As New DataSet
        Dim dt As DataTable
        ds.ReadXml(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text, XmlReadMode.ReadSchema)
        dt = ds.Tables("nodes")

        ' split into ARRAY
        Dim AFT() As String

        ' IF "*" is used, convert into the array
        If Me.txtAllPaths.Text = "*" Then
            ' all froms variables - combobox items from the start too are: 1,2,3,4...
            Dim sAllFROMs As String = ""
            Dim iFs As Integer
            ' From ids are item positions plus one; an item ending in "-" has an empty description
            ' and is left out of the list.
            For iFs = 0 To cboFrom.Items.Count - 1
                ' skip the row separators that have no TOs
                If cboFrom.Items.Item(iFs).ToString.EndsWith("-") Then Continue For
                sAllFROMs = sAllFROMs & (iFs + 1).ToString & ","
            Next
            ' this timm, then split to get them into an array now
            sAllFROMs = sAllFROMs.TrimEnd(",")
            ' Ids here follow the same position-plus-one rule as the combo boxes, while a typed
            ' list is taken as written.
            AFT = sAllFROMs.Split(",")

        Else
            ' load into the list of TOs: 1, 2, 3,...
            AFT = Me.txtAllPaths.Text.Split(",")
        End If

        ' LOOP each one from the TOps list, to each TO
        '   even 1, all the FROMS, except the from, then after that is completed all 1 - x are done,  then will go do 2-1, 2-3, etc instead of 1-2, 2-1..(DUPE)
        For Each fr As String In AFT

            ' stat with 1
            For tn As Integer = 0 To cboTo.Items.Count - 1

                ' skip the ones using the same values - they are not supported by the NETWORK SHORTEST routine
                If ((tn + 1) = CInt(fr)) Then Continue For

                ' have the networking routine find the shortest path for us
                Dim vnds() As String
                Dim pnts() As PNT2D = lnk.FindShortestPath(vnds, fr, tn + 1, 0)

                ' get the vertixes making this line, these change on a lu a vertix exchange basis, but now set in ltcl
                Dim avVALVEs() As String
                ' Index 1 of each "|" part is read as a node id below, and index 2 is written out
                ' as the distance in feet.
                avVALVEs = vnds(0).Split("|")

                ' get the DESC of the FROM and TO needed
                Dim sFRdesc As String = ""
                Dim sTOdesc As String = ""

                For Each fnRow In dt.Rows
                    If fnRow("id").ToString = fr Then sFRdesc = fnRow("desc").ToString
                    ' A node is matched by comparing its id as text, so a from id typed with
                    ' spaces or leading zeros finds no description.
                    If fnRow("id").ToString = (tn + 1) Then sTOdesc = fnRow("desc").ToString
                Next

                ' do NOT write out lines that were islands (e.g. no TOdesc)
                If Not sTOdesc = "" Then

                    ' now read the shortest path array of pnts into a geom line
                    Dim strLCFT As String
                    ' Each pair of consecutive path nodes becomes one two-point part; dt.Rows(id -
                    ' 1) assumes the nodes table is ordered so row i holds id i + 1.
                    strLCFT = GetGeomList("polyline", pnts)

                    ' using the POINTS, turn this into a cooridnates to print out in MULTILINESTRING format
                    Dim geomS As String
                    geomS = "multilinestring ("
                    ' now loop them and find the path for this - to turn on for a geom of the street going from addr to addr
                    Dim iVl As Integer
                    For iVl = 0 To vnds.Length - 2
                        ' find the ROW here - THE PAIR of TO/FROM
                        Dim fr1() As String = vnds(iVl).Split("|")
                        Dim fr1V As Integer = CInt(fr1(1))
                        Dim to1() As String = vnds(iVl + 1).Split("|")
                        Dim tn1V As Integer = CInt(to1(1))

                        ' WHICH values change - the valve is BOTH and the direction is flipped
                        Dim VxchangeWKT As String = ""

                        ' if the FROm is NOT a stair, then write out the VERTIX WKT to make 2 points on an arrw from the valve into the to - 
                        If Not dt.Rows(fr1V - 1)("floor").ToString.ToLower = "stairs" Then

                            ' for stairs, do NOT write out the vertix - just use the existing arrow from the mid points for the main away already written out to get to the stairs
                            '   so exact stair change, where the STAIRs were split, and each company abuts the STAIRS to pick their floor...

                            ' even with NO fitting at a stair transitiion (e;g; those transitioning to other LTs using the same NODE id), then connect to the next valve on the NEXTT company
                            If Not dt.Rows(tn1V - 1)("floor").ToString.ToLower = "stairs" Then

                                ' add an arrow going in to/from the vertixes - write alternating FROM/TOs in reverse]
                                VxchangeWKT = "(" & dt.Rows(fr1V - 1)("x") & " " & dt.Rows(fr1V - 1)("y") & "," & dt.Rows(tn1V - 1)("x") & " " & dt.Rows(tn1V - 1)("y") & "),"
                                ' A segment touching a node whose floor is "stairs" at either end
                                ' is left out; if every segment is left out, the result is
                                ' "multilinestring ()".
                                geomS = geomS & VxchangeWKT
                            End If

                        End If

                    Next

                    ' Drops the comma after the last part so the WKT stays well formed.
                    geomS = geomS.TrimEnd(",")
                    geomS = geomS & ")"

                    ' add descriptions here
                    Dim rDesc As String
                    ' Example: from "MH1" to "MH7" with distance 250 gives "F:MH1-T:MH7 d=250 ft".
                    rDesc = "F:" & sFRdesc & "-T:" & sTOdesc & " d=" & avVALVEs(2) & " ft"

                    Dim sdr As String
                    ' if NOT straight away from the same node, then write out the valve change, else for SAME node: join above and below them - they cant be in both directions under one network...
                    sdr = rDesc & "," & fr & "," & (tn + 1) & "," & sFRdesc & "," & sTOdesc & "," & avVALVEs(2) & "," & Guid.NewGuid.ToString & ",""" & geomS & """"

                    ' Only the WKT field is quoted, because it contains commas.
                    xllist.Add(sdr)
                End If

            Next

        Next

        ' The same file name is written by the trace buttons, so each run replaces the previous
        ' export.
        System.IO.File.WriteAllLines(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text & ".csv", xllist.ToArray)

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.Default


    End Sub
    Private Sub butTrace_Click(sender As Object, e As EventArgs) Handles butTrace.Click

        ' NEW a list of all the lines for one network group in this form, SAVE AS a NEW file for the trace...
        Dim fn As Integer = cboFrom.SelectedIndex + 1
        Dim tn As Integer = -1

        ' BUILD teh DIR to trace one
        Dim ds As New DataSet
        ds.ReadXml(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text, XmlReadMode.ReadSchema)
        For Each dr As DataRow In ds.Tables(0).Rows
            ' When several rows leave the chosen node, the last one found sets tn; with none, tn
            ' stays -1 and nothing is traced or written.
            If dr("fromnode") = fn Then
                tn = dr("tonode")
            End If
        Next

        If Not tn = -1 Then
            Dim lnk As New clsAMNetwork

            Dim xllist As New List(Of String)
            Dim xlhdrs As String
            ' header string at the top of the file
            xlhdrs = "rt_search,muid_g,wkt"
            ' add to list
            xllist.Add(xlhdrs)

            lnk.FillLineArray(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text)
            Dim pnts() As Integer = lnk.TraceNetwork(fn, tn, False, "")
            Dim lst As List(Of Integer) = lnk.FIDList

            m_RefOverlay.Routes.Clear()

            Dim rows() As DataRow

            Dim g1 As String = "multilinestring ("
            For Each id As Integer In lst
                rows = ds.Tables(0).Select("ogc_fid=" & id.ToString)
                For Each row As DataRow In rows
                    ' Only the first row of each fid with a positive dist adds a segment, so
                    ' zero-length rows never show up in the WKT.
                    If row("dist") > 0 Then

                        Dim llst As New List(Of PointLatLng)
                        llst.Add(New PointLatLng(lnk.GetNodeY(row("fromnode")), lnk.GetNodeX(row("fromnode"))))
                        ' WKT lists longitude before latitude. CStr uses the current culture, so
                        ' the decimal mark follows regional settings.
                        g1 = g1 + "(" + CStr((llst(0).Lng)) + " " + CStr((llst(0).Lat)) + ","
                        llst.Add(New PointLatLng(lnk.GetNodeY(row("tonode")), lnk.GetNodeX(row("tonode"))))
                        g1 = g1 + CStr((llst(1).Lng)) + " " + CStr((llst(1).Lat)) + "),"
                        Dim rt As New GMapRoute(llst, "")
                        rt.Stroke.Brush = Brushes.Purple
                        rt.Stroke.Width = 6.0F
                        m_RefOverlay.Routes.Add(rt)
                        llst = Nothing
                        rt = Nothing
                        Exit For
                    End If
                Next
            Next
            g1 = g1.TrimEnd(",")
            g1 = g1 + ")"
            Dim descript() As String = cboFrom.Text.Split("-")
            ' Keeps the text after the last "-", e.g. "12-MH-104" gives "104".
            Dim mu1 = descript(descript.Length - 1)
            xlhdrs = mu1 & "," & Guid.NewGuid.ToString & ",""" & g1 & """"
            xllist.Add(xlhdrs)
            ' The file holds the header plus one row for this trace, replacing any earlier export
            ' of the same name.
            System.IO.File.WriteAllLines(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text & ".csv", xllist.ToArray)


        End If

    End Sub
    Private Sub butTraceAll_Click(sender As Object, e As EventArgs) Handles butTraceAll.Click

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' this list will be joined with CRLF, then written out to the search file in XL format
        Dim xllist As New List(Of String)
        Dim xlhdrs As String
        ' header string at the top of the file
        xlhdrs = "rt_search,muid_g,wkt"
        ' add to list
        xllist.Add(xlhdrs)

        Dim sAllFROMs As String = ""
        Dim iFs As Integer
        For iFs = 0 To cboFrom.Items.Count - 1
            ' skip the row separators that have no TOs
            If cboFrom.Items.Item(iFs).ToString.EndsWith("-") Then Continue For
            sAllFROMs = sAllFROMs & (iFs + 1).ToString & ","
        Next
        ' this timm, then split to get them into an array now
        sAllFROMs = sAllFROMs.TrimEnd(",")
        ' Uses the same position-plus-one ids and "-" skip rule as All Paths.
        Dim AFT() As String = sAllFROMs.Split(",")

        For Each srcID As String In AFT

            ' get the source ID
            Dim fn As Integer = CInt(srcID)
            Dim tn As Integer = -1
            Dim fnDesc As String = ""

            ' BUILD teh DIR to trace one
            Dim ds As New DataSet
            ' The dataset is read again for each source node, so the cost grows with the number of
            ' nodes.
            ds.ReadXml(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text, XmlReadMode.ReadSchema)
            For Each dr As DataRow In ds.Tables(0).Rows
                If dr("fromnode") = fn Then
                    tn = dr("tonode")
                End If
            Next

            ' READ into teh nodes file, so we can get the values for 

            Dim dt As DataTable
            dt = ds.Tables("nodes")

            For Each drw In dt.Rows
                ' Node ids are matched against the source id here, not against row position.
                If drw("id") = fn Then
                    fnDesc = drw("desc")
                    Exit For
                End If
            Next

            If Not tn = -1 Then
                Dim lnk As New clsAMNetwork
                lnk.FillLineArray(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text)
                ' A new network object is loaded for every source, so no trace state carries over
                ' from the one before.
                Dim pnts() As Integer = lnk.TraceNetwork(fn, tn, False, "")
                Dim lst As List(Of Integer) = lnk.FIDList

                m_RefOverlay.Routes.Clear()

                Dim rows() As DataRow
                Dim g1 As String = "multilinestring ("
                For Each id As Integer In lst
                    rows = ds.Tables(0).Select("ogc_fid=" & id.ToString)
                    For Each drow As DataRow In rows
                        If drow("dist") > 0 Then

                            Dim llst As New List(Of PointLatLng)
                            llst.Add(New PointLatLng(lnk.GetNodeY(drow("fromnode")), lnk.GetNodeX(drow("fromnode"))))
                            g1 = g1 + "(" + CStr((llst(0).Lng)) + " " + CStr((llst(0).Lat)) + ","
                            llst.Add(New PointLatLng(lnk.GetNodeY(drow("tonode")), lnk.GetNodeX(drow("tonode"))))
                            g1 = g1 + CStr((llst(1).Lng)) + " " + CStr((llst(1).Lat)) + "),"
                            llst = Nothing
                            Exit For
                        End If
                    Next
                Next
                g1 = g1.TrimEnd(",")
                g1 = g1 + ")"
                Dim descript() As String = fnDesc.Split("-")
                Dim mu1 = descript(descript.Length - 1)
                xlhdrs = mu1 & "," & Guid.NewGuid.ToString & ",""" & g1 & """"
                xllist.Add(xlhdrs)

            End If

        Next

        ' Written once after all sources, one row per source that has a to node.
        System.IO.File.WriteAllLines(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text & ".csv", xllist.ToArray)

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.Default


    End Sub
    Private Sub butTraceAllWater_Click(sender As Object, e As EventArgs) Handles butTraceAllWater.Click

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' this list will be joined with CRLF, then written out to the search file in XL format
        Dim xllist As New List(Of String)
        Dim vllist As New List(Of String)
        Dim xlhdrs As String
        Dim vlhdrs As String
        ' header string at the top of the file
        xlhdrs = "rt_search,muid_g,wkt"
        vlhdrs = "rt_search,v_count,v_list,muid_g,wkt"
        ' add to list
        xllist.Add(xlhdrs)
        vllist.Add(vlhdrs)
        Dim fnusedlist As New List(Of String)
        Dim fnused As String
        Dim lnk As New clsAMNetwork
        Dim vlvCnt As Integer
        Dim vlfnd As New List(Of Integer)
        Dim vllist1 As String

        lnk.FillLineArray(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text)

        ' BUILD teh DIR to trace one
        Dim ds As New DataSet
        ds.ReadXml(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text, XmlReadMode.ReadSchema)
        ' loop on all linesX
        For Each dr As DataRow In ds.Tables(0).Rows
            ' LOOP BASIS
            fnused = dr("muid_g")


            ' Only the first row for each muid_g starts a trace, so rows sharing a muid_g give a
            ' single line row and a single valve row.
            If Not fnusedlist.IndexOf(fnused) >= 0 Then
                fnusedlist.Add(fnused)

                Dim fn As Integer = CInt(dr("fromnode"))
                Dim tn As Integer = CInt(dr("tonode"))
                ' The True argument and the FNDValve read afterwards go together; FNDValve
                ' supplies the valve list for this trace.
                Dim pnts() As Integer = lnk.TraceNetwork(fn, tn, True, "")
                Dim lst As List(Of Integer) = lnk.FIDList

                m_RefOverlay.Routes.Clear()

                vlfnd.Clear()
                vlfnd = lnk.FNDValve

                Dim rows() As DataRow
                Dim g1 As String = "multilinestring ("
                For Each id As Integer In lst
                    rows = ds.Tables(0).Select("ogc_fid=" & id.ToString)
                    For Each row As DataRow In rows
                        If row("dist") > 0 Then

                            Dim llst As New List(Of PointLatLng)
                            llst.Add(New PointLatLng(lnk.GetNodeY(row("fromnode")), lnk.GetNodeX(row("fromnode"))))
                            g1 = g1 + "(" + CStr((llst(0).Lng)) + " " + CStr((llst(0).Lat)) + ","
                            llst.Add(New PointLatLng(lnk.GetNodeY(row("tonode")), lnk.GetNodeX(row("tonode"))))
                            g1 = g1 + CStr((llst(1).Lng)) + " " + CStr((llst(1).Lat)) + "),"
                            llst = Nothing
                            Exit For
                        End If
                    Next
                Next
                g1 = g1.TrimEnd(",")
                g1 = g1 + ")"
                Dim descript() As String
                ' Takes the text after the last "-" of the row's description, in the same way as
                ' the sewer traces.
                descript = dr("description").split("-")
                xlhdrs = descript(descript.Length - 1) & "," & Guid.NewGuid.ToString & ",""" & g1 & """"
                xllist.Add(xlhdrs)

                vllist1 = ""
                ' The valve positions are written as a multipoint, in the same order as their
                ' descriptions.
                g1 = "multipoint ("
                For Each id As Integer In vlfnd
                    g1 = g1 + lnk.GetNodeX(id).ToString + " " + lnk.GetNodeY(id).ToString + ","
                    ' Valve descriptions are joined with spaces and the field is quoted in the
                    ' row.
                    vllist1 = vllist1 & lnk.GetNodeDesc(id) & " "
                Next
                vllist1 = vllist1.TrimEnd()
                g1 = g1.TrimEnd(",")
                g1 = g1 + ")"
                ' With no valves the count is 0 and the geometry is "multipoint ()".
                vlvCnt = vlfnd.Count
                descript = dr("description").split("-")
                xlhdrs = descript(descript.Length - 1) & "," & vlvCnt.ToString & ",""" & vllist1 & """," & Guid.NewGuid.ToString & ",""" & g1 & """"
                vllist.Add(xlhdrs)

            End If
        Next

        ' "line" and "valve" are appended straight after the network name, so the water export
        ' does not overwrite the sewer file.
        System.IO.File.WriteAllLines(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text & "line" & ".csv", xllist.ToArray)
        System.IO.File.WriteAllLines(g_Form.txtExportFolder.Text & "\_network\" & g_Form.cboTargetNetwork.Text & "valve" & ".csv", vllist.ToArray)

        ' cursor 
        g_Form.Cursor = System.Windows.Forms.Cursors.Default


    End Sub
#End Region

End Class
