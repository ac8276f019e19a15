Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Data.SQLite
Imports System.Xml


''' <summary>
''' Map window that loads grid rows, buckets them by map tile at six zoom levels, and draws them as
''' pins, count circles, lines and polygons. It also searches an XML dataset and a feature table,
''' and inserts picked points into a workflow table. The load buttons fill m_rws, m_XFld, m_YFld and
''' the m_GsIndex fields, and the zoom and drag redraw handlers read them, so nothing is drawn from
''' the index until one of the load buttons has run.
''' </summary>
Public Class frmQMAP
    ''' <summary>
    ''' Dataset read from the chosen search file. butFind filters its first table, and butAdd copies
    ''' values from the row number recorded in m_FindList.
    ''' </summary>
    Private m_DSSearch As DataSet = Nothing
    ''' <summary>
    ''' Name of the workflow table that butAdd inserts into. This class reads it but never assigns
    ''' it.
    ''' </summary>
    Friend m_WF As String = ""
    ''' <summary>
    ''' Kept parallel to ListBox1: entry N holds the coordinates, text and source row index of the
    ''' Nth listed search hit, so the list's SelectedIndex indexes straight into it.
    ''' </summary>
    Private m_FindList As New List(Of DeedUTM)
    ''' <summary>
    ''' Kept parallel to ListBox3 in the same way for feature-table hits. These entries carry no row
    ''' index.
    ''' </summary>
    Private m_FeatureList As New List(Of DeedUTM)

    ''' <summary>
    ''' Feature table used by the feature search, by Button2's drawing and by the column check in
    ''' butAdd. It is read here but assigned outside this class.
    ''' </summary>
    Friend m_FDT As DataTable = Nothing
    ''' <summary>
    ''' Overlay with id "top" that holds only the pick marker. The list handlers center the map on
    ''' it by that id.
    ''' </summary>
    Private m_Top As GMapOverlay
    Private m_Center As GMapMarker
    ''' <summary>
    ''' Green marker for the current pick. It is hidden at start and after each search, and shown by
    ''' a list selection or a marker click. Its position is what butAdd stores.
    ''' </summary>
    Private m_PickPnt As GMapMarker
    Private m_Location As GMapMarker
    Private m_GPSPnt As GMapMarker = Nothing
    ''' <summary>
    ''' Set by every drag and cleared on mouse up, so only a drag, not a plain click, triggers a
    ''' redraw in MainMap_MouseUp.
    ''' </summary>
    Private m_isDragging As Boolean = False

    Private m_GPSChangeCnt As Integer = 0
    Private m_GPSTracking As Boolean = False
    Private m_AutoRotate As Boolean = False
    ''' <summary>
    ''' Precomputed cluster tables keyed by layer name, read by DrawClusters2. This class never
    ''' fills it.
    ''' </summary>
    Private m_CLY As DataSet = Nothing

    ''' <summary>
    ''' Overlay that receives every redraw's markers, routes and polygons. Each draw routine clears
    ''' it before adding.
    ''' </summary>
    Private m_GsOverlay As GMapOverlay
    Private m_GsExtent As GMapOverlay
    Private m_RefOverlay As GMapOverlay
    Private m_Ref1Overlay As GMapOverlay
    Friend m_SelOverlay As GMapOverlay

    ''' <summary>
    ''' Loaded rows in x-then-y order. A row's position in this array is the row number iR handed to
    ''' the tile indexes at load. DrawClusters relies on this to map an index entry back to its flag
    ''' in bClustered.
    ''' </summary>
    Private m_rws() As DataRow = Nothing

    ''' <summary>
    ''' Coordinate column names chosen at load: "xlong"/"ylat" when the table has them, otherwise
    ''' "x1"/"y1".
    ''' </summary>
    Private m_XFld As String
    Private m_YFld As String


    ''' <summary>
    ''' Tile-bucket indexes for zooms 8 to 18. Each is filled with the tile keys BuildDSIndex wrote
    ''' for that zoom and is rebuilt from scratch on every load.
    ''' </summary>
    Private m_GsIndex8 As clsGsIndex = Nothing
    Private m_GsIndex10 As clsGsIndex = Nothing
    Private m_GsIndex12 As clsGsIndex = Nothing
    Private m_GsIndex14 As clsGsIndex = Nothing
    Private m_GsIndex16 As clsGsIndex = Nothing
    Private m_GsIndex18 As clsGsIndex = Nothing
    Private m_MovePnt As GMapMarker = Nothing
    Private m_MeasureLine As GMapRoute
    Private m_MeasurePoly As GMapPolygon
    Private m_TopMeasure As GMapOverlay
    Private m_TopFilter As GMapOverlay

    Private m_DrawFilterActive As Boolean = False
    Private m_DrawGrid() As GPoint


    ''' <summary>
    ''' Sets up tile caching, the start view from the project's map settings, and the two overlays
    ''' the rest of the form uses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim mymap As GMapControl = Me.MainMap
        Dim sArrstuff() As String
        ' Clears the saved view polygon each time the form is created, so the value Button4 stores
        ' lasts only until the next opening.
        SaveSetting("DalneRex GO", "AM Tools", "ZToolsPolygon", "")
        Dim sString As String

        If g_IsManager = True Then
            mymap.CacheLocation = g_RootWebIDPath & "\WebCache\"
        Else
            mymap.CacheLocation = g_RootWebIDPath & "\WebCache\"
        End If
        GMaps.Instance.Mode = AccessMode.ServerAndCache
        mymap.EmptyTileText = ""
        mymap.EmptytileBrush = Brushes.Transparent
        mymap.EmptyTileBorders = Pens.Transparent
        mymap.EmptyMapBackground = Color.Transparent

        'Map attributees...
        CheckforMapSettings(g_GoProject.GoProjectID)
        ' "startuplatlng" is read as "lat,lng". With fewer than two parts the map keeps its
        ' current position, and an empty setting falls back to 38, -84.
        sString = GetMapSetting("startuplatlng", "")
        If sString <> "" Then
            sArrstuff = sString.Split(",")
            If sArrstuff.Length > 1 Then
                mymap.Position = New PointLatLng(Val(sArrstuff(0)), Val(sArrstuff(1)))
            End If
        Else
            mymap.Position = New PointLatLng(38.0, -84.0)
        End If

        mymap.MapProvider = OpenStreetMapProvider.Instance
        GMaps.Instance.Mode = AccessMode.ServerAndCache
        ' Val of an empty or non-numeric setting is 0, and 0 maps to a maximum zoom of 19.
        mymap.MaxZoom = Val(GetMapSetting("maxzoomlevel", ""))
        If mymap.MaxZoom = 0 Then mymap.MaxZoom = 19
        mymap.MinZoom = 1
        ' A start level below 2, including a missing one, opens at zoom 4. Otherwise the setting
        ' string itself is assigned and relies on implicit conversion to a number.
        If Val(GetMapSetting("startuplevel", "")) < 2 Then
            mymap.Zoom = 4
        Else
            mymap.Zoom = GetMapSetting("startuplevel", "")
        End If


        ' The pick marker is created once and reused. Every later pick only moves it and toggles
        ' its visibility.
        m_PickPnt = New GMapMarkerGoogleGreen(mymap.Position)

        m_PickPnt.IsVisible = False
        m_GsOverlay = New GMapOverlay(Me.MainMap, "gsoverlay")
        mymap.Overlays.Add(m_GsOverlay)

        m_Top = New GMapOverlay(Me.MainMap, "top")
        m_Top.Markers.Add(m_PickPnt)
        mymap.Overlays.Add(m_Top)
        m_Top.IsVisibile = True

        ' Left-drag pans the map, which raises OnMapDrag and sets m_isDragging for the mouse-up
        ' redraw.
        mymap.DragButton = MouseButtons.Left
        mymap = Nothing


    End Sub
    Private Sub butMinimize_Click(sender As System.Object, e As System.EventArgs) Handles butMinimize.Click

        Me.ShowInTaskbar = True
        Me.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' Adds six text columns holding the tile key "X-Y" of each row's point at zooms 8, 10, 12, 14,
    ''' 16 and 18, and returns the same table it was given. The columns are added unconditionally,
    ''' so the table must not already have them; both callers pass a fresh copy or clone. Example:
    ''' longitude -84 at zoom 8 gives pixel X of (96/360)*65536, about 17476, and tile X 17476/256,
    ''' which truncates to 68.
    ''' </summary>
    Private Function BuildDSIndex(argDS As DataTable) As DataTable

        BuildDSIndex = argDS
        BuildDSIndex.Columns.Add("_index8", GetType(System.String))
        BuildDSIndex.Columns.Add("_index10", GetType(System.String))
        BuildDSIndex.Columns.Add("_index12", GetType(System.String))
        BuildDSIndex.Columns.Add("_index14", GetType(System.String))
        BuildDSIndex.Columns.Add("_index16", GetType(System.String))
        BuildDSIndex.Columns.Add("_index18", GetType(System.String))
        Dim sX As String
        Dim sY As String
        Dim gx As Double
        Dim gY As Double
        For Each r As DataRow In BuildDSIndex.Rows

            ' The pair is chosen per row but from the table schema, so every row uses the same
            ' pair. "xlong"/"ylat" wins when both pairs exist.
            If DataTableColumnExists(BuildDSIndex, "xlong") = True Then
                sX = "xlong"
                sY = "ylat"

            ElseIf DataTableColumnExists(BuildDSIndex, "x1") = True Then
                sX = "x1"
                sY = "y1"
            Else

            End If
            gx = r(sX)
            gY = r(sY)

            With Me.MainMap
                ' PointLatLng takes latitude first, so gY from the y/lat column precedes gx. The
                ' pixel is turned into its 256-pixel tile, and the tile's X and Y form the key, so
                ' rows in the same tile at that zoom share a key.
                Dim g8 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 8)
                Dim t8 = .MapProvider.Projection.FromPixelToTileXY(g8)
                r.Item("_index8") = t8.X.ToString & "-" & t8.Y.ToString

                Dim g10 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 10)
                Dim t10 = .MapProvider.Projection.FromPixelToTileXY(g10)
                r.Item("_index10") = t10.X.ToString & "-" & t10.Y.ToString

                Dim g12 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 12)
                Dim t12 = .MapProvider.Projection.FromPixelToTileXY(g12)
                r.Item("_index12") = t12.X.ToString & "-" & t12.Y.ToString

                Dim g14 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 14)
                Dim t14 = .MapProvider.Projection.FromPixelToTileXY(g14)
                r.Item("_index14") = t14.X.ToString & "-" & t14.Y.ToString

                Dim g16 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 16)
                Dim t16 = .MapProvider.Projection.FromPixelToTileXY(g16)
                r.Item("_index16") = t16.X.ToString & "-" & t16.Y.ToString

                Dim g18 = .MapProvider.Projection.FromLatLngToPixel(New PointLatLng(gY, gx), 18)
                Dim t18 = .MapProvider.Projection.FromPixelToTileXY(g18)
                r.Item("_index18") = t18.X.ToString & "-" & t18.Y.ToString
            End With

        Next
        ' Marks the added values as unchanged so the table shows no pending edits.
        BuildDSIndex.AcceptChanges()

    End Function
    ''' <summary>
    ''' Loads every row of the main grid's table into m_rws and rebuilds all six tile indexes. The
    ''' map is redrawn from them on the next zoom change or drag.
    ''' </summary>
    Private Sub butGetRecords_Click(sender As System.Object, e As System.EventArgs) Handles butGetRecords.Click

        Dim ptNew As New PNT2D
        Dim pt As New PNT2D
        Dim pt2 As New PNT2D
        Dim dMinx As Double = 0
        Dim dMiny As Double = 0
        Dim dMaxX As Double = 0
        Dim dMaxy As Double = 0
        Dim iCnt As Integer = 0
        Dim DT As DataTable = g_Form.DataGridView1.DataSource
        Dim sX As String
        Dim sY As String

        If DT Is Nothing Then
            Exit Sub
        End If
        ' Works on a copy so the index columns BuildDSIndex adds never appear in the grid's own
        ' table.
        DT = DT.Copy
        DT = BuildDSIndex(DT)

        Dim i As Integer
        Dim iValue As Integer
        Me.Cursor = Cursors.WaitCursor
        Dim sOrder As String = ""
        If DataTableColumnExists(DT, "xlong") = True Then

            sOrder = "xlong,ylat"
            m_XFld = "xlong"
            m_YFld = "ylat"
        ElseIf DataTableColumnExists(DT, "x1") = True Then
            sOrder = "x1,y1"
            m_XFld = "x1"
            m_YFld = "y1"
        Else
            sOrder = "gsid"
        End If
        Dim sGeometryType As String = "point"

        ' The geometry type comes from the first row only and applies to every row. Without both
        ' geometry columns, everything is treated as points.
        If DataTableColumnExists(DT, "geometrytype") = True And DataTableColumnExists(DT, "geometry") = True Then
            If DT.Rows.Count > 0 Then
                sGeometryType = DT.Rows(0).Item("geometrytype")
            End If
        End If
        ' Sorting by x then y fixes the order of m_rws, and that order decides which row seeds
        ' each cluster in DrawClusters.
        Dim rws() As DataRow = DT.Select("", sOrder)
        m_rws = rws

        m_GsIndex8 = Nothing
        m_GsIndex8 = New clsGsIndex

        m_GsIndex10 = Nothing
        m_GsIndex10 = New clsGsIndex

        m_GsIndex14 = Nothing
        m_GsIndex14 = New clsGsIndex


        m_GsIndex16 = Nothing
        m_GsIndex16 = New clsGsIndex

        m_GsIndex12 = Nothing
        m_GsIndex12 = New clsGsIndex

        m_GsIndex18 = Nothing
        m_GsIndex18 = New clsGsIndex


        Dim iR As Integer = 0
        Dim sGeometry As String = ""
        For Each r As DataRow In rws
            pt.X = r(m_XFld)
            pt.Y = r(m_YFld)
            ptNew = pt
            pt2 = pt


            ' For lines and polygons, the index also gets the bounding box from
            ' minx/miny/maxx/maxy and the geometry text. For points, both corners stay equal to
            ' the point.
            If sGeometryType <> "point" Then
                sGeometry = r.Item("geometry")
                ptNew.X = r.Item("minx")
                ptNew.Y = r.Item("miny")
                pt2.X = r.Item("maxx")
                pt2.Y = r.Item("maxy")
            End If

            ' Every index receives the same iR, the row's position in rws, so a point found in any
            ' index maps back to the same m_rws entry.
            m_GsIndex8.AddtoGsIndex(r("_index8"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex10.AddtoGsIndex(r("_index10"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex14.AddtoGsIndex(r("_index14"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex12.AddtoGsIndex(r("_index12"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex16.AddtoGsIndex(r("_index16"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex18.AddtoGsIndex(r("_index18"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)

            iR = iR + 1

        Next


        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same load as butGetRecords, limited to the grid's selected rows. It also clears the current
    ''' markers first.
    ''' </summary>
    Private Sub butGetSelection_Click(sender As System.Object, e As System.EventArgs) Handles butGetSelection.Click
        m_GsOverlay.Markers.Clear()
        Me.Cursor = Cursors.WaitCursor
        Dim ptNew As New PNT2D
        Dim pt As New PNT2D
        Dim pt2 As New PNT2D

        Dim dMinx As Double = 0
        Dim dMiny As Double = 0
        Dim dMaxX As Double = 0
        Dim dMaxy As Double = 0
        Dim iCnt As Integer = 0
        Dim DT As DataTable = g_Form.DataGridView1.DataSource
        ' Clone copies only the schema, giving an empty table with the grid's columns to fill from
        ' the selected rows.
        DT = DT.Clone
        Dim sX As String
        Dim sY As String

        For Each r As DataGridViewRow In g_Form.DataGridView1.SelectedRows

            Dim R2 As DataRow = DT.Rows.Add()
            For Each c As DataColumn In DT.Columns
                ' Cells are matched by column caption, so the grid must have a column for each
                ' caption in the table.
                R2.Item(c.Caption) = r.Cells(c.Caption).Value
            Next
        Next

        Dim sOrder As String = ""
        If DataTableColumnExists(DT, "xlong") = True Then

            sOrder = "xlong,ylat"
            m_XFld = "xlong"
            m_YFld = "ylat"
        ElseIf DataTableColumnExists(DT, "x1") = True Then
            sOrder = "x1,y1"
            m_XFld = "x1"
            m_YFld = "y1"
        Else
            sOrder = "gsid"
        End If

        ' Here the index is built after the coordinate columns are chosen. The order doesn't
        ' matter, since BuildDSIndex picks its own columns from the schema.
        DT = BuildDSIndex(DT)
        Dim sGeometryType As String = "point"

        If DataTableColumnExists(DT, "geometrytype") = True And DataTableColumnExists(DT, "geometry") = True Then
            If DT.Rows.Count > 0 Then
                sGeometryType = DT.Rows(0).Item("geometrytype")
            End If
        End If
        Dim rws() As DataRow = DT.Select("", sOrder)
        m_rws = rws

        m_GsIndex8 = Nothing
        m_GsIndex8 = New clsGsIndex


        m_GsIndex10 = Nothing
        m_GsIndex10 = New clsGsIndex


        m_GsIndex14 = Nothing
        m_GsIndex14 = New clsGsIndex


        m_GsIndex16 = Nothing
        m_GsIndex16 = New clsGsIndex


        m_GsIndex12 = Nothing
        m_GsIndex12 = New clsGsIndex


        m_GsIndex18 = Nothing
        m_GsIndex18 = New clsGsIndex


        Dim iR As Integer = 0
        Dim sGeometry As String = ""
        For Each r As DataRow In rws
            pt.X = r(m_XFld)
            pt.Y = r(m_YFld)
            ptNew = pt
            pt2 = pt


            If sGeometryType <> "point" Then
                sGeometry = r.Item("geometry")
                ptNew.X = r.Item("minx")
                ptNew.Y = r.Item("miny")
                pt2.X = r.Item("maxx")
                pt2.Y = r.Item("maxy")
            End If

            m_GsIndex8.AddtoGsIndex(r("_index8"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex10.AddtoGsIndex(r("_index10"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex14.AddtoGsIndex(r("_index14"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex12.AddtoGsIndex(r("_index12"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex16.AddtoGsIndex(r("_index16"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)
            m_GsIndex18.AddtoGsIndex(r("_index18"), pt, iR, ptNew, pt2, sGeometryType, sGeometry)

            iR = iR + 1

        Next


        Me.Cursor = Cursors.Default


    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' Mean screen pixel of a cluster's members. The sums are Double, so an empty list yields NaN
    ''' rather than throwing.
    ''' </summary>
    Private Function GetAvePixel(argCluster As List(Of PCluster)) As PNT2D

        Dim ptX As Double = 0
        Dim ptY As Double = 0
        For Each p As PCluster In argCluster
            ptX = ptX + p.pixel.X
            ptY = ptY + p.pixel.Y

        Next
        GetAvePixel.X = ptX / argCluster.Count
        GetAvePixel.Y = ptY / argCluster.Count

    End Function
    ''' <summary>
    ''' Mean of plain points, used as a tile bucket's marker position. Example: (-84, 38) and (-82,
    ''' 40) average to (-83, 39).
    ''' </summary>
    Private Function GetAveLL2(argPoints As List(Of PNT2D)) As PNT2D

        Dim ptX As Double = 0
        Dim ptY As Double = 0
        For Each p As PNT2D In argPoints
            ptX = ptX + p.X
            ptY = ptY + p.Y

        Next
        GetAveLL2.X = ptX / argPoints.Count
        GetAveLL2.Y = ptY / argPoints.Count

    End Function

    ''' <summary>
    ''' Running centroid of a cluster in lng/lat. DrawClusters and GetClusterLayer measure each
    ''' candidate against it, so the centroid shifts as members are added and the join order
    ''' matters.
    ''' </summary>
    Private Function GetAveLL(argCluster As List(Of PCluster)) As PNT2D

        Dim ptX As Double = 0
        Dim ptY As Double = 0
        For Each p As PCluster In argCluster
            ptX = ptX + p.ll.X
            ptY = ptY + p.ll.Y

        Next
        GetAveLL.X = ptX / argCluster.Count
        GetAveLL.Y = ptY / argCluster.Count

    End Function

    ''' <summary>
    ''' Redraws only when the release ends a drag. At zoom 12 and below it draws tile buckets from
    ''' the index; above 12 it clusters the visible rows.
    ''' </summary>
    Private Sub MainMap_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MainMap.MouseUp
        If m_isDragging = True Then
            If MainMap.Zoom <= 12 Then
                DrawFromIndex()

            Else
                DrawClusters()

            End If
        End If
        m_isDragging = False
        ' Right-click moves the pick marker without changing its visibility, so a hidden marker
        ' stays hidden until a list selection or marker click shows it.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            m_PickPnt.Position = MainMap.FromLocalToLatLng(e.X, e.Y)
        End If

    End Sub

    Private Sub MainMap_OnMapDrag() Handles MainMap.OnMapDrag

        m_isDragging = True

    End Sub
    ''' <summary>
    ''' Greedy clustering of all loaded rows into argDT, which must have gscnt, x1 and y1 columns.
    ''' Each unflagged row seeds a cluster. Every other unflagged row joins it when it lies within
    ''' the ground span of 200 pixels from the running centroid. One summary row with the count and
    ''' centroid is then added per cluster. The work grows with the square of the row count.
    ''' </summary>
    Private Function GetClusterLayer(argDT As DataTable, argZoom As Double)

        Dim lstCluster As New List(Of PCluster)
        Dim cpx As New PCluster
        Dim lstClusterItem As PCluster
        Dim iCnt As Integer = 0
        Dim iMatch As Integer = 0
        Dim bFirstLoop As Boolean = False
        Dim dZoom As Double = argZoom
        Dim d As Double
        Dim bCluster As Boolean = False
        Dim bSearchCluster As Boolean = True
        Dim sMuidg As String
        Dim ptxx As PNT2D
        Dim g1p As GPoint
        Dim dPixel As Double
        ' One flag per m_rws entry. A flagged row never seeds or joins another cluster, so each
        ' row is counted in exactly one summary.
        Dim bClustered(m_rws.Length - 1) As Boolean
        Dim iClustered As Integer = 0
        For i = 0 To m_rws.Length - 1
            With m_rws(i)
                bCluster = Not bClustered(i)
                If bCluster = True Then
                    sMuidg = m_rws(i).Item("muid_g").ToString
                    lstClusterItem.muidg = sMuidg
                    lstClusterItem.ll.X = .Item(m_XFld)
                    lstClusterItem.ll.Y = .Item(m_YFld)
                    ' Ground resolution is metres per pixel at this zoom and latitude, so 200
                    ' times it is the ground span of 200 screen pixels. At zoom 10 on the equator
                    ' it is about 40075017/262144, roughly 152.9, giving a radius near 30.6 km.
                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(dZoom, lstClusterItem.ll.Y)
                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, dZoom)
                    lstClusterItem.pixel.X = g1p.X
                    lstClusterItem.pixel.Y = g1p.Y
                    If lstCluster.Count = 0 Then
                        lstCluster.Add(lstClusterItem)
                        bClustered(i) = True
                        For ii = 0 To m_rws.Length - 1
                            With m_rws(ii)
                                bCluster = Not bClustered(ii)
                                If bCluster = True Then
                                    sMuidg = m_rws(ii).Item("muid_g").ToString
                                    lstClusterItem.muidg = sMuidg
                                    lstClusterItem.ll.X = .Item(m_XFld)
                                    lstClusterItem.ll.Y = .Item(m_YFld)
                                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(dZoom, lstClusterItem.ll.Y)
                                    d = MeasureDistanceLL2({lstClusterItem.ll, GetAveLL(lstCluster)})
                                    If d < 200 * dPixel Then
                                        lstCluster.Add(lstClusterItem)
                                        bClustered(ii) = True
                                    Else
                                    End If

                                End If

                            End With
                        Next
                        Dim ptX As PNT2D = GetAveLL(lstCluster)
                        Dim nRow As DataRow = argDT.Rows.Add
                        nRow.Item("gscnt") = lstCluster.Count
                        nRow.Item("x1") = ptX.X
                        nRow.Item("y1") = ptX.Y
                        lstCluster.Clear()
                    End If

                End If

            End With
        Next

        If lstCluster.Count > 0 Then


            Dim ptX As PNT2D = GetAveLL(lstCluster)
            Dim nRow As DataRow = argDT.Rows.Add
            nRow.Item("gscnt") = lstCluster.Count
            nRow.Item("x1") = ptX.X
            nRow.Item("y1") = ptX.Y
            lstCluster.Clear()
        End If
        GetClusterLayer = argDT
    End Function
    ''' <summary>
    ''' Draws precomputed clusters from one table of m_CLY as count circles, keeping those inside
    ''' the current view. It exits while nothing has been loaded into m_rws, even though its data
    ''' comes from m_CLY.
    ''' </summary>
    Private Sub DrawClusters2(argLayer As String)

        If m_rws Is Nothing Then
            Exit Sub
        End If

        Dim d As Double = MainMap.Zoom
        m_GsOverlay.Markers.Clear()
        m_GsOverlay.IsVisibile = False
        Dim DT As DataTable = m_CLY.Tables(argLayer)
        For Each R As DataRow In DT.Rows

            Dim rct As New RectangleF
            ' The view rectangle uses longitude for X and width, and the bottom (southern)
            ' latitude for Y. This matches the min-corner rectangles TestFeatureRectangle builds
            ' from feature columns.
            rct.X = MainMap.CurrentViewArea.Left
            rct.Y = MainMap.CurrentViewArea.Bottom
            rct.Width = MainMap.CurrentViewArea.WidthLng
            rct.Height = MainMap.CurrentViewArea.HeightLat
            If TestFeatureRectangle(R, rct) = True Then
                Dim sMarkerType As String = ""
                Dim iCnt As Integer = R.Item("gscnt")
                ' Circle color by count: below 10 green, 10 to 499 blue, 500 to 999 black, 1000 or
                ' more red. So a 12-member cluster draws blue and a 1000-member cluster draws red.
                If iCnt < 10 Then
                    sMarkerType = "Circlecnt;30;green"
                ElseIf iCnt >= 10 And iCnt < 500 Then
                    sMarkerType = "Circlecnt;30;blue"
                ElseIf iCnt >= 500 And iCnt < 1000 Then
                    sMarkerType = "Circlecnt;30;black"
                ElseIf iCnt >= 1000 Then
                    sMarkerType = "Circlecnt;30;red"
                End If
                Dim lyr As New clsLayer
                lyr.LayerFillColor = "Red"
                lyr.LayerMarker = "dups"
                lyr.LayerWidth = 15
                Dim pt2d As New PointLatLng(R.Item("y1"), R.Item("x1"))
                Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(pt2d, lyr, iCnt.ToString, sMarkerType, -1)
                ClusterMarker.IsVisible = True
                ' Tag -1 marks a cluster, so OnMarkerClick zooms into it instead of selecting it.
                ClusterMarker.Tag = -1
                ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                ClusterMarker.ToolTipText = iCnt.ToString
                m_GsOverlay.Markers.Add(ClusterMarker)

            End If

        Next
        m_GsOverlay.IsVisibile = True


    End Sub

    ''' <summary>
    ''' Parses geometry XML into points and adds them to m_GsOverlay. A "polygon" type becomes an
    ''' orange filled polygon; any other type becomes a red line with an arrow cap at its end. Parse
    ''' or drawing errors are logged and the shape is skipped.
    ''' </summary>
    Private Sub DrawGeometry(argGeometry As String, argType As String)

        Dim iName As Integer
        Try


            Dim reader As New XmlTextReader(New IO.MemoryStream(StrToByteArray(argGeometry)))
            ' With no resolver, the parser does not fetch external entities or DTDs.
            reader.XmlResolver = Nothing
            Dim X As String
            Dim Y As String
            Dim pts As New List(Of PointLatLng)


            While (reader.Read())

                ' Each X element's text is held until the next Y element, and the pair becomes one
                ' point, with latitude from Y and longitude from X. Points therefore follow
                ' document order.
                If reader.Name = "X" Then
                    X = reader.ReadString

                ElseIf reader.Name = "Y" Then
                    Y = reader.ReadString
                    pts.Add(New PointLatLng(Y, X))
                    X = 0
                    Y = 0

                End If
            End While
            reader = Nothing
            If argType = "polygon" Then
                Dim pb As New GMapPolygon(pts, iName)
                pb.Stroke.Color = Color.Orange
                pb.Stroke.Width = 3
                ' An alpha of 100 out of 255 keeps the fill partly transparent, so the tiles show
                ' through.
                Dim br As New SolidBrush(Color.FromArgb(100, Color.FromName("orange")))
                pb.Fill = br

                m_GsOverlay.Polygons.Add(pb)
            Else
                Dim pl As New GMapRoute(pts, iName)
                pl.Stroke.Color = Color.Red
                pl.Stroke.Width = 2
                pl.Stroke.CustomEndCap = New Drawing2D.AdjustableArrowCap(5, 3)

                m_GsOverlay.Routes.Add(pl)
            End If

        Catch ex As Exception
            AddGsGOErr("frmMap", "DrawFeatures_1", ex.Message)

        End Try


    End Sub


    ''' <summary>
    ''' Draws one marker per tile bucket from the index for the zoom band: zoom 8 and below uses the
    ''' zoom-8 index, up to 10 the zoom-10 index, up to 12 the zoom-12 index, and up to 14 the
    ''' zoom-14 index. Buckets with one point get a red pin plus their line or polygon. Larger
    ''' buckets get a count circle at the bucket's mean point.
    ''' </summary>
    Private Sub DrawFromIndex()

        If m_rws Is Nothing Then
            Exit Sub
        End If
        Dim bMark As Boolean = False
        Dim d As Double = MainMap.Zoom

        m_GsOverlay.Markers.Clear()
        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.IsVisibile = False

        Dim ptLLL As PNT2D
        Dim bDoMark As Boolean

        Dim rctF As New Drawing.RectangleF
        Dim ptMax As PNT2D
        Dim mInx8 As New PNT2D
        Dim mIndex As IndexPoints
        Dim ptMin As PNT2D
        Dim ptF As RectangleF
        Dim ptA As PNT2D
        Dim sIndex As String

        ' View bounds in lng/lat with Y at the bottom edge, the same layout TestFeatureRectangle
        ' uses.
        rctF = New Drawing.RectangleF
        rctF.X = MainMap.CurrentViewArea.Left
        rctF.Y = MainMap.CurrentViewArea.Bottom
        rctF.Width = MainMap.CurrentViewArea.WidthLng
        rctF.Height = MainMap.CurrentViewArea.HeightLat

        Dim iCnt As Integer
        Dim bDraw As Boolean = False
        Dim sMarkerType As String
        Dim pt2d As PointLatLng

        If d > 12 And d <= 14 Then
            Dim myindex = m_GsIndex14
            For Each i In m_GsIndex14.IndexList

                mIndex = m_GsIndex14.GetGsIndex(i)
                ptA = GetAveLL2(mIndex.Points)


                ' A zero-size rectangle at the bucket's mean point intersects the view only when
                ' the point lies strictly inside it. In this band, a single-feature bucket is
                ' tested by its bounding box instead, so a line crossing the view still draws when
                ' its corner is off-screen.
                ptF = New RectangleF(ptA.X, ptA.Y, 0, 0)
                If mIndex.Points.Count = 1 Then
                    ptMin = mIndex.GetMinfromIndex(0)
                    ptMax = mIndex.GetMaxfromIndex(0)
                    ptF = New RectangleF(ptMin.X, ptMin.Y, ptMax.X - ptMin.X, ptMax.Y - ptMin.Y)
                End If
                If ptF.IntersectsWith(rctF) = True Then

                    sMarkerType = ""

                    Dim iPointscnt As Integer = mIndex.Points.Count
                    If iPointscnt = 1 Then
                        pt2d = New PointLatLng(ptA.Y, ptA.X)

                        Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(pt2d)

                        m_GsOverlay.Markers.Add(GoogleMarker)
                        ' The geometry type is a single value for the whole index, set when rows
                        ' were added. "point" draws only the pin.
                        Dim sGeoType As String = myindex.GeometryType.ToLower
                        If sGeoType = "point" Then
                        ElseIf sGeoType = "polyline" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polyline")
                        ElseIf sGeoType = "polygon" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polygon")

                        End If


                    Else
                        ' Same count colors as DrawClusters2: below 10 green, 10 to 499 blue, 500
                        ' to 999 black, 1000 and up red.
                        If iPointscnt < 10 Then
                            sMarkerType = "Circlecnt;30;green"
                        ElseIf iPointscnt >= 10 And iPointscnt < 500 Then
                            sMarkerType = "Circlecnt;30;blue"
                        ElseIf iPointscnt >= 500 And iPointscnt < 1000 Then
                            sMarkerType = "Circlecnt;30;black"
                        ElseIf iPointscnt >= 1000 Then
                            sMarkerType = "Circlecnt;30;red"
                        End If
                        Dim lyr As New clsLayer
                        lyr.LayerFillColor = "Red"
                        lyr.LayerMarker = "dups"
                        lyr.LayerWidth = 15

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(pt2d, lyr, iPointscnt.ToString, sMarkerType, -1)
                        ClusterMarker.IsVisible = True
                        ClusterMarker.Tag = -1
                        ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        ClusterMarker.ToolTipText = iPointscnt.ToString
                        m_GsOverlay.Markers.Add(ClusterMarker)

                    End If

                End If
            Next
            m_GsOverlay.IsVisibile = True
        End If

        ' In this band and the two below it, even a single feature is tested by its mean point
        ' only, not by its bounding box.
        If d > 10 And d <= 12 Then
            Dim myindex = m_GsIndex12
            For Each i In m_GsIndex12.IndexList
                mIndex = m_GsIndex12.GetGsIndex(i)
                ptA = GetAveLL2(mIndex.Points)
                ptF = New RectangleF(ptA.X, ptA.Y, 0, 0)
                If ptF.IntersectsWith(rctF) = True Then

                    sMarkerType = ""

                    Dim iPointscnt As Integer = mIndex.Points.Count
                    If iPointscnt = 1 Then

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(pt2d)

                        m_GsOverlay.Markers.Add(GoogleMarker)
                        Dim sGeoType As String = myindex.GeometryType.ToLower
                        If sGeoType = "point" Then
                        ElseIf sGeoType = "polyline" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polyline")
                        ElseIf sGeoType = "polygon" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polygon")

                        End If


                    Else
                        If iPointscnt < 10 Then
                            sMarkerType = "Circlecnt;30;green"
                        ElseIf iPointscnt >= 10 And iPointscnt < 500 Then
                            sMarkerType = "Circlecnt;30;blue"
                        ElseIf iPointscnt >= 500 And iPointscnt < 1000 Then
                            sMarkerType = "Circlecnt;30;black"
                        ElseIf iPointscnt >= 1000 Then
                            sMarkerType = "Circlecnt;30;red"
                        End If
                        Dim lyr As New clsLayer
                        lyr.LayerFillColor = "Red"
                        lyr.LayerMarker = "dups"
                        lyr.LayerWidth = 15

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(pt2d, lyr, iPointscnt.ToString, sMarkerType, -1)
                        ClusterMarker.IsVisible = True
                        ClusterMarker.Tag = -1
                        ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        ClusterMarker.ToolTipText = iPointscnt.ToString
                        m_GsOverlay.Markers.Add(ClusterMarker)

                    End If

                End If
            Next
            m_GsOverlay.IsVisibile = True

        End If
        If d > 8 And d <= 10 Then
            Dim myindex = m_GsIndex10
            For Each i In m_GsIndex10.IndexList
                mIndex = m_GsIndex10.GetGsIndex(i)
                ptA = GetAveLL2(mIndex.Points)
                ptF = New RectangleF(ptA.X, ptA.Y, 0, 0)
                If ptF.IntersectsWith(rctF) = True Then

                    sMarkerType = ""

                    Dim iPointscnt As Integer = mIndex.Points.Count
                    If iPointscnt = 1 Then

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(pt2d)

                        m_GsOverlay.Markers.Add(GoogleMarker)
                        Dim sGeoType As String = myindex.GeometryType.ToLower
                        If sGeoType = "point" Then
                        ElseIf sGeoType = "polyline" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polyline")
                        ElseIf sGeoType = "polygon" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polygon")

                        End If


                    Else
                        If iPointscnt < 10 Then
                            sMarkerType = "Circlecnt;30;green"
                        ElseIf iPointscnt >= 10 And iPointscnt < 500 Then
                            sMarkerType = "Circlecnt;30;blue"
                        ElseIf iPointscnt >= 500 And iPointscnt < 1000 Then
                            sMarkerType = "Circlecnt;30;black"
                        ElseIf iPointscnt >= 1000 Then
                            sMarkerType = "Circlecnt;30;red"
                        End If
                        Dim lyr As New clsLayer
                        lyr.LayerFillColor = "Red"
                        lyr.LayerMarker = "dups"
                        lyr.LayerWidth = 15

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(pt2d, lyr, iPointscnt.ToString, sMarkerType, -1)
                        ClusterMarker.IsVisible = True
                        ClusterMarker.Tag = -1
                        ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        ClusterMarker.ToolTipText = iPointscnt.ToString
                        m_GsOverlay.Markers.Add(ClusterMarker)

                    End If

                End If
            Next
            m_GsOverlay.IsVisibile = True
        End If
        ' Zoom 8 and below, fractional zooms included, all use the coarsest index.
        If d <= 8 Then
            Dim myindex = m_GsIndex8
            For Each i In m_GsIndex8.IndexList
                mIndex = m_GsIndex8.GetGsIndex(i)
                ptA = GetAveLL2(mIndex.Points)
                ptF = New RectangleF(ptA.X, ptA.Y, 0, 0)
                If ptF.IntersectsWith(rctF) = True Then

                    sMarkerType = ""

                    Dim iPointscnt As Integer = mIndex.Points.Count
                    If iPointscnt = 1 Then

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(pt2d)

                        m_GsOverlay.Markers.Add(GoogleMarker)
                        Dim sGeoType As String = myindex.GeometryType.ToLower
                        If sGeoType = "point" Then
                        ElseIf sGeoType = "polyline" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polyline")
                        ElseIf sGeoType = "polygon" Then
                            DrawGeometry(mIndex.GetGeometryfromIndex(0), "polygon")

                        End If


                    Else
                        If iPointscnt < 10 Then
                            sMarkerType = "Circlecnt;30;green"
                        ElseIf iPointscnt >= 10 And iPointscnt < 500 Then
                            sMarkerType = "Circlecnt;30;blue"
                        ElseIf iPointscnt >= 500 And iPointscnt < 1000 Then
                            sMarkerType = "Circlecnt;30;black"
                        ElseIf iPointscnt >= 1000 Then
                            sMarkerType = "Circlecnt;30;red"
                        End If
                        Dim lyr As New clsLayer
                        lyr.LayerFillColor = "Red"
                        lyr.LayerMarker = "dups"
                        lyr.LayerWidth = 15

                        pt2d = New PointLatLng(ptA.Y, ptA.X)
                        Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(pt2d, lyr, iPointscnt.ToString, sMarkerType, -1)
                        ClusterMarker.IsVisible = True
                        ClusterMarker.Tag = -1
                        ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                        ClusterMarker.ToolTipText = iPointscnt.ToString
                        m_GsOverlay.Markers.Add(ClusterMarker)

                    End If

                End If
            Next
            m_GsOverlay.IsVisibile = True
        End If

    End Sub
    ''' <summary>
    ''' Clusters visible rows at zoom above 12. Each unflagged row inside the view seeds a cluster.
    ''' Only rows in the seed's tile bucket, in the index chosen by zoom, are candidates, and a
    ''' candidate joins when it lies within the ground span of 200 pixels from the running centroid.
    ''' One-member clusters draw a red pin plus their geometry; larger ones draw a count circle.
    ''' </summary>
    Private Sub DrawClusters()
        If m_rws Is Nothing Then
            Exit Sub
        End If
        Dim sGeometry As String = ""
        Dim bFirstLoop As Boolean = False
        Dim bHasGeometry As Boolean = False
        Dim d As Double = MainMap.Zoom

        m_GsOverlay.Markers.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.IsVisibile = False


        Dim cpxL As New PCluster
        Dim cpx As New PCluster
        Dim lstCluster As New List(Of PCluster)
        Dim lstClusterItem As PCluster
        Dim iCnt As Integer = 0
        Dim iMatch As Integer = 0
        Dim dZoom As Double = d
        Dim dist As Double
        Dim bCluster As Boolean = False
        Dim bSearchCluster As Boolean = True
        Dim sMuidg As String
        Dim g1p As GPoint
        Dim dPixel As Double
        ' One flag per m_rws entry, indexed by position. Values from GetRowfromIndex are used as
        ' positions here, matching the iR passed to AddtoGsIndex at load.
        Dim bClustered(m_rws.Length - 1) As Boolean
        Dim iClustered As Integer = 0
        Dim rctF As RectangleF
        Dim ptLLL As PointLatLng
        Dim bDoMark As Boolean
        Dim mInx8 As New PNT2D
        Dim mIndex As IndexPoints
        Dim ptmax As PNT2D
        Dim ptF As RectangleF
        Dim ptA As PNT2D
        Dim sIndex As String

        rctF = New Drawing.RectangleF
        rctF.X = MainMap.CurrentViewArea.Left
        rctF.Y = MainMap.CurrentViewArea.Bottom
        rctF.Width = MainMap.CurrentViewArea.WidthLng
        rctF.Height = MainMap.CurrentViewArea.HeightLat

        Dim sGeoType As String = "point"

        ' The geometry type comes from the first row of the rows' table. With a geometry column,
        ' the stored XML is used; with only a geolist column, the XML is built per row below.
        If m_rws.Count > 0 Then
            Dim DT As DataTable = m_rws(0).Table
            sGeometry = ""
            If DataTableColumnExists(DT, "geometrytype") = True And DataTableColumnExists(DT, "geometry") = True Then
                If DT.Rows.Count > 0 Then
                    sGeoType = DT.Rows(0).Item("geometrytype")
                    bHasGeometry = True
                End If

            End If
            If DataTableColumnExists(DT, "geometrytype") = True And DataTableColumnExists(DT, "geolist") = True Then
                If DT.Rows.Count > 0 Then
                    sGeoType = DT.Rows(0).Item("geometrytype")
                End If

            End If
        End If


        For i = 0 To m_rws.Length - 1
            With m_rws(i)

                bCluster = Not bClustered(i)
                ' The seed must be inside the view, but candidates taken from its bucket are not
                ' tested against the view. A cluster can therefore include rows just off-screen in
                ' the same tile.
                If bCluster = True And TestFeatureRectangle(m_rws(i), rctF) = True Then
                    If bHasGeometry = True Then
                        sGeometry = m_rws(i).Item("geometry")
                    Else
                        If sGeoType <> "point" Then
                            If sGeoType.ToLower = "polyline" Then
                                ' Geolist text is turned into points and then into the XML format
                                ' that DrawGeometry parses.
                                Dim myLine As PNT2D() = GeoListtoPolyline(m_rws(i).Item("geolist"))
                                Dim ptaXml As New clsToByteArray
                                sGeometry = ptaXml.PointstoXML2(myLine, "polyline")
                            End If
                            If sGeoType.ToLower = "polygon" Then

                                Dim myLine As PNT2D() = GeoListtoPolygon(m_rws(i).Item("geolist"))
                                Dim ptaXml As New clsToByteArray
                                sGeometry = ptaXml.PointstoXML2(myLine, "polygon")
                            End If

                        End If
                    End If


                    sMuidg = m_rws(i).Item("muid_g").ToString
                    lstClusterItem.muidg = sMuidg
                    lstClusterItem.ll.X = .Item(m_XFld)
                    lstClusterItem.ll.Y = .Item(m_YFld)
                    lstClusterItem.geometry = ""
                    lstClusterItem.geotype = sGeoType
                    If sGeoType.ToLower <> "point" Then
                        lstClusterItem.geometry = sGeometry
                    End If
                    ' Only line and polygon features carry geometry text; points keep an empty
                    ' string.
                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(d, lstClusterItem.ll.Y)

                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, d)
                    lstClusterItem.pixel.X = g1p.X
                    lstClusterItem.pixel.Y = g1p.Y
                    If lstCluster.Count = 0 Then
                        lstCluster.Add(lstClusterItem)
                        bClustered(i) = True
                        ' Bucket index by zoom: above 10 up to 14 uses zoom-12 tiles, 10 and below
                        ' zoom 8, above 14 and below 17 zoom 16, and 17 or more zoom 18. A coarser
                        ' tile gives each seed more candidates.
                        If d > 10 And d <= 14 Then

                            sIndex = .Item("_index12")
                            mIndex = m_GsIndex12.GetGsIndex(sIndex)
                            ' The seed's own bucket contains the seed, but its flag is already
                            ' set, so it is skipped rather than added twice.
                            For iP = 0 To mIndex.Points.Count - 1
                                bDoMark = Not bClustered(mIndex.GetRowfromIndex(iP))
                                If bDoMark = True Then
                                    lstClusterItem.ll.X = mIndex.Points(iP).X
                                    lstClusterItem.ll.Y = mIndex.Points(iP).Y

                                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(d, lstClusterItem.ll.Y)
                                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, d)
                                    lstClusterItem.pixel.X = g1p.X
                                    lstClusterItem.pixel.Y = g1p.Y
                                    dist = MeasureDistanceLL2({lstClusterItem.ll, GetAveLL(lstCluster)})
                                    ' Same 200-pixel ground radius as GetClusterLayer, recomputed
                                    ' at each candidate's latitude. At zoom 16 on the equator,
                                    ' about 2.39 m per pixel gives roughly 478 m.
                                    If dist < 200 * dPixel Then
                                        lstCluster.Add(lstClusterItem)
                                        bClustered(mIndex.GetRowfromIndex(iP)) = True
                                    End If

                                End If
                            Next
                        ElseIf d <= 10 Then

                            sIndex = .Item("_index8")
                            mIndex = m_GsIndex8.GetGsIndex(sIndex)
                            For iP = 0 To mIndex.Points.Count - 1
                                bDoMark = Not bClustered(mIndex.GetRowfromIndex(iP))
                                If bDoMark = True Then
                                    lstClusterItem.ll.X = mIndex.Points(iP).X
                                    lstClusterItem.ll.Y = mIndex.Points(iP).Y
                                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(d, lstClusterItem.ll.Y)

                                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, d)
                                    lstClusterItem.pixel.X = g1p.X
                                    lstClusterItem.pixel.Y = g1p.Y
                                    dist = MeasureDistanceLL2({lstClusterItem.ll, GetAveLL(lstCluster)})
                                    If dist < 200 * dPixel Then
                                        lstCluster.Add(lstClusterItem)
                                        bClustered(mIndex.GetRowfromIndex(iP)) = True
                                    End If

                                End If
                            Next


                        ElseIf d > 14 And d < 17 Then
                            sIndex = .Item("_index16")
                            mIndex = m_GsIndex16.GetGsIndex(sIndex)
                            For iP = 0 To mIndex.Points.Count - 1
                                bDoMark = Not bClustered(mIndex.GetRowfromIndex(iP))
                                If bDoMark = True Then
                                    lstClusterItem.ll.X = mIndex.Points(iP).X
                                    lstClusterItem.ll.Y = mIndex.Points(iP).Y
                                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(d, lstClusterItem.ll.Y)

                                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, d)
                                    lstClusterItem.pixel.X = g1p.X
                                    lstClusterItem.pixel.Y = g1p.Y
                                    dist = MeasureDistanceLL2({lstClusterItem.ll, GetAveLL(lstCluster)})
                                    If dist < 200 * dPixel Then
                                        lstCluster.Add(lstClusterItem)
                                        bClustered(mIndex.GetRowfromIndex(iP)) = True
                                    End If

                                End If
                            Next


                        ElseIf d >= 17 Then
                            sIndex = .Item("_index18")
                            mIndex = m_GsIndex18.GetGsIndex(sIndex)
                            For iP = 0 To mIndex.Points.Count - 1
                                bDoMark = Not bClustered(mIndex.GetRowfromIndex(iP))
                                If bDoMark = True Then
                                    lstClusterItem.ll.X = mIndex.Points(iP).X
                                    lstClusterItem.ll.Y = mIndex.Points(iP).Y
                                    dPixel = MainMap.MapProvider.Projection.GetGroundResolution(d, lstClusterItem.ll.Y)

                                    g1p = MainMap.MapProvider.Projection.FromLatLngToPixel(lstClusterItem.ll.Y, lstClusterItem.ll.X, d)
                                    lstClusterItem.pixel.X = g1p.X
                                    lstClusterItem.pixel.Y = g1p.Y
                                    dist = MeasureDistanceLL2({lstClusterItem.ll, GetAveLL(lstCluster)})
                                    If dist < 200 * dPixel Then
                                        lstCluster.Add(lstClusterItem)
                                        bClustered(mIndex.GetRowfromIndex(iP)) = True
                                    End If

                                End If
                            Next
                        End If
                        Dim ptX As PNT2D = GetAveLL(lstCluster)

                        Dim sMarkerType As String = ""
                        ' A cluster of one is drawn as the feature itself. Only its first member's
                        ' geometry type and text are read.
                        If lstCluster.Count = 1 Then
                            ptLLL = New PointLatLng(ptX.Y, ptX.X)

                            Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(ptLLL)

                            m_GsOverlay.Markers.Add(GoogleMarker)
                            Select Case lstCluster(0).geotype
                                Case "point"
                                Case "polyline"
                                    DrawGeometry(lstCluster(0).geometry, "polyline")
                                Case "polygon"
                                    DrawGeometry(lstCluster(0).geometry, "polygon")

                            End Select

                        Else
                            If lstCluster.Count < 10 Then
                                sMarkerType = "Circlecnt;30;green"
                            ElseIf lstCluster.Count >= 10 And lstCluster.Count < 500 Then
                                sMarkerType = "Circlecnt;30;blue"
                            ElseIf lstCluster.Count >= 500 And lstCluster.Count < 1000 Then
                                sMarkerType = "Circlecnt;30;black"
                            ElseIf lstCluster.Count >= 1000 Then
                                sMarkerType = "Circlecnt;30;red"
                            End If
                            Dim lyr As New clsLayer
                            lyr.LayerFillColor = "Red"
                            lyr.LayerMarker = "dups"
                            lyr.LayerWidth = 15

                            ptLLL = New PointLatLng(ptX.Y, ptX.X)
                            Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(ptLLL, lyr, lstCluster.Count.ToString, sMarkerType, -1)
                            ClusterMarker.IsVisible = True
                            ClusterMarker.Tag = -1
                            ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                            ClusterMarker.ToolTipText = lstCluster.Count.ToString
                            m_GsOverlay.Markers.Add(ClusterMarker)

                        End If

                        ' Emptying the list lets the next unflagged visible row start a new
                        ' cluster.
                        lstCluster.Clear()

                    End If

                End If
            End With
        Next

        ' Draws any cluster still left in the list after the loop, with the same rules as inside
        ' it.
        If lstCluster.Count > 0 Then
            Dim ptx As PNT2D = GetAveLL(lstCluster)

            Dim sMarkerType As String = ""
            If lstCluster.Count = 1 Then
                ptLLL = New PointLatLng(ptx.Y, ptx.X)

                Dim GoogleMarker As GMapMarker = New GMapMarkerGoogleRed(ptLLL)

                m_GsOverlay.Markers.Add(GoogleMarker)
                Select Case lstCluster(0).geotype
                    Case "point"
                    Case "polyline"
                        DrawGeometry(lstCluster(0).geometry, "polyline")
                    Case "polygon"
                        DrawGeometry(lstCluster(0).geometry, "polygon")

                End Select

            Else
                If lstCluster.Count < 10 Then
                    sMarkerType = "Circlecnt;30;green"
                ElseIf lstCluster.Count >= 10 And lstCluster.Count < 500 Then
                    sMarkerType = "Circlecnt;30;blue"
                ElseIf lstCluster.Count >= 500 And lstCluster.Count < 1000 Then
                    sMarkerType = "Circlecnt;30;black"
                ElseIf lstCluster.Count >= 1000 Then
                    sMarkerType = "Circlecnt;30;red"
                End If
                Dim lyr As New clsLayer
                lyr.LayerFillColor = "Red"
                lyr.LayerMarker = "dups"
                lyr.LayerWidth = 15

                ptLLL = New PointLatLng(ptx.Y, ptx.X)
                Dim ClusterMarker As GMapMarker_AVA = New GMapMarker_AVA(ptLLL, lyr, lstCluster.Count.ToString, sMarkerType, -1)
                ClusterMarker.IsVisible = True
                ClusterMarker.Tag = -1
                ClusterMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver
                ClusterMarker.ToolTipText = lstCluster.Count.ToString
                m_GsOverlay.Markers.Add(ClusterMarker)

            End If

        End If
        ' The overlay is hidden while it is rebuilt and shown again once all markers and shapes
        ' are in place.
        m_GsOverlay.IsVisibile = True
    End Sub

    ''' <summary>
    ''' Updates the zoom label and redraws, using the index buckets at zoom 12 and below and row
    ''' clustering above, the same split as MainMap_MouseUp.
    ''' </summary>
    Private Sub MainMap_OnMapZoomChanged() Handles MainMap.OnMapZoomChanged
        labZoom.Text = MainMap.Zoom.ToString
        If MainMap.Zoom <= 12 Then
            DrawFromIndex()


        Else
            DrawClusters()

        End If

    End Sub

    ''' <summary>
    ''' Tells whether a row should be drawn for the given view. Rows with all four bounding-box
    ''' columns are tested by their box; for example, minx -84.5 and maxx -84.3 give a width of 0.2.
    ''' Rows with only x1/y1 or xlong/ylat use a zero-size rectangle at the point, and rows with no
    ''' known coordinate columns always pass. Any error, such as a null in those columns, is logged
    ''' and the row is left out.
    ''' </summary>
    Private Function TestFeatureRectangle(argR As DataRow, rct As RectangleF) As Boolean
        Try
            Dim w As Double = 0
            Dim h As Double = 0
            Dim rctF As RectangleF

            If DataTableColumnExists(argR.Table, "minx") = True And DataTableColumnExists(argR.Table, "miny") = True And DataTableColumnExists(argR.Table, "maxx") = True And DataTableColumnExists(argR.Table, "maxy") = True Then
                w = argR.Item("maxx") - argR.Item("minx")
                h = argR.Item("maxy") - argR.Item("miny")
                rctF = New RectangleF(argR.Item("minx"), argR.Item("miny"), w, h)
            ElseIf DataTableColumnExists(argR.Table, "x1") = True Then
                rctF = New RectangleF(argR.Item("x1"), argR.Item("y1"), w, h)
            ElseIf DataTableColumnExists(argR.Table, "xlong") = True Then
                rctF = New RectangleF(argR.Item("xlong"), argR.Item("ylat"), w, h)
            Else
                Return True
            End If
            If rct.IntersectsWith(rctF) = True Then
                Return True
            End If
            Return False
        Catch ex As Exception
            AddGsGOErr("frmMap", "TestFeatureRectangle", ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Clicks on untagged markers are ignored. Tag -1 marks a count circle: the click centers on it
    ''' and zooms in one level, which raises OnMapZoomChanged and redraws at the finer level. Any
    ''' other tag, such as the muid_g set by Button2, goes to the ID box and moves the pick marker.
    ''' </summary>
    Private Sub MainMap_OnMarkerClick(item As GMapMarker, e As MouseEventArgs) Handles MainMap.OnMarkerClick

        If item.Tag Is Nothing Then
            Exit Sub
        End If
        If item.Tag.ToString = "-1" Then

            MainMap.Position = item.Position
            MainMap.Zoom = MainMap.Zoom + 1
            Exit Sub
        End If
        txtSelectedID.Text = item.Tag.ToString
        m_PickPnt.Position = item.Position
        m_PickPnt.IsVisible = True


    End Sub
    Private Sub MainMap_OnPositionChanged(point As PointLatLng) Handles MainMap.OnPositionChanged



    End Sub


    ''' <summary>
    ''' Opens the grid builder modally and disposes it once it is closed.
    ''' </summary>
    Private Sub butBuildGrids_Click(sender As System.Object, e As System.EventArgs) Handles butBuildGrids.Click

        Dim f As New frmBuildGrids
        f.LoadForm()
        f.ShowDialog()
        f.Dispose()
        f = Nothing

    End Sub

    Private Sub MainMap_Load(sender As Object, e As EventArgs) Handles MainMap.Load

    End Sub


    ''' <summary>
    ''' Loads the chosen search file, with its schema, from the folder kept in the combo's Tag. It
    ''' then fills the field list with the first table's columns, selecting "gcsearch" when present
    ''' and otherwise the first column.
    ''' </summary>
    Private Sub cboSearches_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSearches.SelectedIndexChanged
        Dim dsF As DataSet
        Me.Cursor = Cursors.WaitCursor
        m_DSSearch = Nothing
        m_DSSearch = New DataSet
        m_DSSearch.ReadXml(cboSearches.Tag & "\" & cboSearches.Text, XmlReadMode.ReadSchema)
        Me.Cursor = Cursors.Default
        ListBox1.Items.Clear()
        cboSearchFields.Items.Clear()

        For Each c As DataColumn In m_DSSearch.Tables(0).Columns
            cboSearchFields.Items.Add(c.ColumnName)
        Next
        If DataTableColumnExists(m_DSSearch.Tables(0), "gcsearch") = True Then
            cboSearchFields.Text = "gcsearch"
        Else
            cboSearchFields.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Lists every row of the search table whose chosen field contains the text, ignoring case.
    ''' Each hit's x1/y1 point, text and row number go into m_FindList in the same order as
    ''' ListBox1. Empty text lists every row.
    ''' </summary>
    Private Sub butFind_Click(sender As System.Object, e As System.EventArgs) Handles butFind.Click

        Dim ptF As New DeedUTM
        Dim bOK As Boolean
        Me.Cursor = Cursors.WaitCursor
        m_PickPnt.IsVisible = False
        m_FindList.Clear()
        Dim searchText As String = TextBox1.Text
        bOK = (m_DSSearch IsNot Nothing)
        ListBox1.Items.Clear()
        Dim iCnt As Integer = 0
        If bOK = True Then

            For Each r As DataRow In m_DSSearch.Tables(0).Rows

                Dim bAdd As Boolean = False
                If searchText = "" Then
                    bAdd = True
                End If
                If r.Item(cboSearchFields.Text).ToString.ToLower.Contains(searchText.ToLower) Then
                    bAdd = True
                End If
                If bAdd = True Then
                    ListBox1.Items.Add(r.Item(cboSearchFields.Text).ToString)
                    ptF.pnt2d.X = r.Item("x1")
                    ptF.pnt2d.Y = r.Item("y1")
                    ptF.desc = r.Item(cboSearchFields.Text).ToString
                    ' iCnt counts all rows, not only hits, so iRow is the row's index in
                    ' Tables(0), which butAdd uses to fetch the source row.
                    ptF.iRow = iCnt
                    m_FindList.Add(ptF)
                End If
                iCnt = iCnt + 1
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves the pick marker to the selected hit and centers on the top overlay by its id. It then
    ''' sets the zoom to 17 whatever the centering chose.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If m_FindList Is Nothing OrElse ListBox1.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim ptL As PNT2D = m_FindList(ListBox1.SelectedIndex).pnt2d
        m_PickPnt.Position = New PointLatLng(ptL.Y, ptL.X)
        m_PickPnt.IsVisible = True
        MainMap.ZoomAndCenterMarkers("top")
        MainMap.Zoom = 17
    End Sub

    ''' <summary>
    ''' Inserts a record for the selected search hit into the workflow table. It requires a visible
    ''' pick marker and a selected hit.
    ''' </summary>
    Private Sub butAdd_Click(sender As System.Object, e As System.EventArgs) Handles butAdd.Click

        Me.Cursor = Cursors.WaitCursor
        If m_PickPnt.IsVisible = True AndAlso ListBox1.SelectedIndex >= 0 Then
            Dim WF As New clsWorkFlows
            Dim sInsert As String
            Dim outF As DeedUTM = m_FindList(ListBox1.SelectedIndex)

            Dim sFields As String = "muid_g,linkid,xlong,ylat,created,lastupdated,reportdate"
            ' The new row gets a fresh GUID as muid_g, linkid 'NEW', the pick marker's longitude
            ' and latitude, and the current time in all three date fields. The position comes from
            ' the marker, which a right-click or marker click may have moved away from the hit.
            Dim sValues As String = "'" & System.Guid.NewGuid.ToString & "','NEW','" & m_PickPnt.Position.Lng.ToString & "','" & m_PickPnt.Position.Lat.ToString & "','" & Date.Now & "','" & Date.Now & "','" & Date.Now & "'"

            Dim orow As DataRow = m_DSSearch.Tables(0).Rows(outF.iRow)
            ' Copies the source row's columns that also exist in the feature table, in column
            ' order, and stops at the first column named muid_g, so later columns are not copied.
            ' Single quotes are doubled inside each value.
            For Each c As DataColumn In m_DSSearch.Tables(0).Columns
                If c.ColumnName.ToLower = "muid_g" Then
                    Exit For
                End If
                If DataTableColumnExists(m_FDT, c.ColumnName) = True Then
                    sFields = sFields & "," & c.ColumnName
                    sValues = sValues & ",'" & orow.Item(c.ColumnName).ToString.Replace("'", "''") & "'"
                End If
            Next
            sInsert = "insert into " & m_WF & " (" & sFields & ") values (" & sValues & ")"

            ' The cross marker and the ListBox2 entry appear only for inserts that report success.
            If WF.UpdateODBCTable(GsGO_CS(False, "60"), m_WF, sInsert) = True Then
                Dim cross As New GMapMarkerCross(m_PickPnt.Position)
                m_GsOverlay.Markers.Add(cross)
                ListBox2.Items.Add(ListBox1.Text)
            End If
            WF = Nothing
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Feature-table counterpart of butFind, searching m_FDT by the chosen feature field and
    ''' filling ListBox3 and m_FeatureList in step. x1/y1 are used when the table has x1, otherwise
    ''' xlong/ylat. Nothing happens when no field is chosen.
    ''' </summary>
    Private Sub butFindFeature_Click(sender As System.Object, e As System.EventArgs) Handles butFindFeature.Click

        Dim ptF As New DeedUTM
        Dim bOK As Boolean
        If cboFeatureField.Text = "" Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        txtSelectedID.Text = ""
        m_PickPnt.IsVisible = False
        m_FeatureList.Clear()
        Dim b1 As Boolean = False
        If DataTableColumnExists(m_FDT, "x1") = True Then b1 = True
        Dim searchText As String = txtSearchFeature.Text
        bOK = True
        ListBox3.Items.Clear()
        If bOK = True Then

            For Each r As DataRow In m_FDT.Rows

                Dim bAdd As Boolean = False
                If searchText = "" Then
                    bAdd = True
                End If
                If r.Item(cboFeatureField.Text).ToString.ToLower.Contains(searchText.ToLower) Then
                    bAdd = True
                End If
                If bAdd = True Then
                    ListBox3.Items.Add(r.Item(cboFeatureField.Text).ToString)
                    If b1 = True Then
                        ptF.pnt2d.X = r.Item("x1")
                        ptF.pnt2d.Y = r.Item("y1")
                    Else
                        ptF.pnt2d.X = r.Item("xlong")
                        ptF.pnt2d.Y = r.Item("ylat")

                    End If
                    ptF.desc = r.Item(cboFeatureField.Text).ToString
                    m_FeatureList.Add(ptF)
                End If

            Next
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cboFeatureField_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboFeatureField.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Same as the search list: clears the selected ID, shows the feature on the pick marker, and
    ''' zooms to 17.
    ''' </summary>
    Private Sub ListBox3_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        If m_FeatureList Is Nothing OrElse ListBox3.SelectedIndex < 0 Then
            Exit Sub
        End If
        txtSelectedID.Text = ""
        Dim ptL As PNT2D = m_FeatureList(ListBox3.SelectedIndex).pnt2d
        m_PickPnt.Position = New PointLatLng(ptL.Y, ptL.X)
        m_PickPnt.IsVisible = True
        MainMap.ZoomAndCenterMarkers("top")
        MainMap.Zoom = 17

    End Sub

    ''' <summary>
    ''' Clipboard.SetText throws on an empty string, so the copy runs only when an ID is shown.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        If txtSelectedID.Text <> "" Then Clipboard.SetText(txtSelectedID.Text)

    End Sub

    ''' <summary>
    ''' Draws the feature table's rows inside the current view as red pins tagged with muid_g, so a
    ''' click shows the ID. Polylines are drawn from geolist, with a tooltip from the chosen feature
    ''' field.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Cursor = Cursors.WaitCursor
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Markers.Clear()
        m_GsOverlay.Polygons.Clear()
        Dim bHasx1 As Boolean = False
        Dim bHasGeometry As Boolean = False
        Dim sGeoType As String = "point"
        Dim x As Double
        Dim y As Double
        ' The column checks run once before the loop, since the schema is the same for every row.
        If DataTableColumnExists(m_FDT, "x1") = True Then
            bHasx1 = True
        End If
        If DataTableColumnExists(m_FDT, "geometrytype") = True Then
            bHasGeometry = True
        End If
        Dim icnt As Integer = 0
        For Each R As DataRow In m_FDT.Rows

            Dim rct As New RectangleF
            rct.X = MainMap.CurrentViewArea.Left
            rct.Y = MainMap.CurrentViewArea.Bottom
            rct.Width = MainMap.CurrentViewArea.WidthLng
            rct.Height = MainMap.CurrentViewArea.HeightLat
            If TestFeatureRectangle(R, rct) = True Then
                If bHasx1 = True Then
                    x = R.Item("x1")
                    y = R.Item("y1")
                Else

                    x = R.Item("xlong")
                    y = R.Item("ylat")
                End If

                Dim pt As New PointLatLng(y, x)
                Dim sMarkerType As String = ""
                Dim GoogleMarker As GMapMarker
                GoogleMarker = New GMapMarkerGoogleRed(pt)
                GoogleMarker.Tag = R.Item("muid_g")
                If cboFeatureField.Text <> "" Then
                    GoogleMarker.ToolTipText = R.Item(cboFeatureField.Text).ToString
                    GoogleMarker.ToolTipMode = MarkerTooltipMode.OnMouseOver


                End If
                m_GsOverlay.Markers.Add(GoogleMarker)
                If bHasGeometry = True Then
                    sGeoType = R.Item("geometrytype").ToString
                    If sGeoType = "polyline" Then
                        If DataTableColumnExists(m_FDT, "geolist") = True Then
                            Dim sGeolist As String = R.Item("geolist").ToString
                            Dim myPoints As PNT2D() = Nothing
                            ' A geolist starting with "multi" is parsed by GeoListtoPolygon and
                            ' other text by GeoListtoPolyline. Both results draw as red lines.
                            If sGeolist.ToLower.StartsWith("multi") Then
                                myPoints = GeoListtoPolygon(sGeolist)

                            Else
                                myPoints = GeoListtoPolyline(sGeolist)


                            End If

                            If myPoints Is Nothing = False Then
                                Dim pts As New List(Of PointLatLng)
                                For i = 0 To myPoints.Length - 1
                                    pts.Add(New PointLatLng(myPoints(i).Y, myPoints(i).X))
                                Next
                                ' The route is named after the feature's muid_g.
                                Dim pl As New GMapRoute(pts, GoogleMarker.Tag)
                                pl.Stroke.Color = Color.Red
                                pl.Stroke.Width = 3
                                pl.IsVisible = True
                                m_GsOverlay.Routes.Add(pl)
                            End If

                        End If
                    End If

                End If
                icnt = icnt + 1

            End If
            ' icnt counts only drawn rows, and the loop stops once it passes 500, so at most 501
            ' features are drawn per click.
            If icnt > 500 Then
                Exit For
            End If
        Next
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Saves the current view as a closed polygon through GetGeomList. The ring runs bottom-left,
    ''' top-left, top-right, bottom-right, then bottom-left again to close it. The constructor
    ''' clears this setting on each opening.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim sPolygon As String
        Dim ptA(0 To 4) As PNT2D

        ptA(0).X = MainMap.CurrentViewArea.Left
        ptA(0).Y = MainMap.CurrentViewArea.Bottom

        ptA(1).X = MainMap.CurrentViewArea.Left
        ptA(1).Y = MainMap.CurrentViewArea.Top

        ptA(2).X = MainMap.CurrentViewArea.Right
        ptA(2).Y = MainMap.CurrentViewArea.Top


        ptA(3).X = MainMap.CurrentViewArea.Right
        ptA(3).Y = MainMap.CurrentViewArea.Bottom


        ptA(4).X = MainMap.CurrentViewArea.Left
        ptA(4).Y = MainMap.CurrentViewArea.Bottom
        sPolygon = GetGeomList("polygon", ptA)
        SaveSetting("DalneRex GO", "AM Tools", "ZToolsPolygon", sPolygon)

    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label2_Click(sender As System.Object, e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub cboSearchFields_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSearchFields.SelectedIndexChanged

    End Sub
End Class
