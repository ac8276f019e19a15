' Builds an elevation profile along one line feature and shows it on a map, a chart and a slope
' table. The constructor sets up MainMap, the overlays and m_UTMZone, all of which
' butProfile_Click relies on, so it must run before any profile is built. cboLayer_DropDown offers
' layers read from g_Form's lists, and butRefresh_Click loads the chosen layer into
' DataGridView10; butNetPaste_Click can fill the grid from the clipboard instead. butProfile_Click
' takes the selected row's WKT, draws it, places stations at the cboInterval spacing, looks up an
' elevation for each station and plots station against elevation. Button1_Click separately merges
' four space-separated text files with DEM values into one output file.
Imports System.IO
Imports DotSpatial.Projections
Imports MapSync.GeoLib
Imports GeoidHeights
Imports DotSpatial.Topology
Imports System.ComponentModel
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Net.Mail
Imports ExifLib
Imports System.Data.DataTableExtensions
Imports System.Drawing.Drawing2D
Imports System.Web
Imports DeedRunner10
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.Projections
Imports System.Windows.Forms.DataVisualization.Charting


''' <summary>
''' Form state is shared between the constructor and the click handlers; m_GsOverlay and m_UTMZone
''' are the fields the profile code depends on.
''' </summary>
Public Class frmProfile
    Private m_DefLocation As PNT2D
    ''' <summary>
    ''' Set once in the constructor from the start position and never updated, so UTM stationing
    ''' always uses that zone, even when the profiled line lies elsewhere.
    ''' </summary>
    Private m_UTMZone As Integer
    Private m_Top As GMap.NET.WindowsForms.GMapOverlay
    Private m_Center As GMap.NET.WindowsForms.GMapMarker
    Private m_PickPnt As GMap.NET.WindowsForms.GMapMarker
    Private m_Location As GMap.NET.WindowsForms.GMapMarker
    Private m_GPSPnt As GMap.NET.WindowsForms.GMapMarker = Nothing
    Private m_isDragging As Boolean = False
    Private m_GPSChangeCnt As Integer = 0
    Private m_GPSTracking As Boolean = False
    Private m_AutoRotate As Boolean = False
    Private m_CLY As DataSet = Nothing
    Private m_dsNetwork As DataSet = Nothing
    Private m_dsFromQ As DataSet = Nothing
    Friend m_IDMarkersList As New List(Of GMap.NET.WindowsForms.GMapMarker)
    Friend m_IDMarkersIndex As Integer = 0
    Private m_FIDList As List(Of Integer)
    ''' <summary>
    ''' Holds the drawn profile route, the start marker and one marker per station; butProfile_Click
    ''' clears it before drawing.
    ''' </summary>
    Private m_GsOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_GsExtent As GMap.NET.WindowsForms.GMapOverlay
    Private m_RefOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_Ref1Overlay As GMap.NET.WindowsForms.GMapOverlay
    Friend m_SelOverlay As GMap.NET.WindowsForms.GMapOverlay
    Private m_rws() As DataRow = Nothing
    Private m_XFld As String
    Private m_YFld As String
    Private m_MovePnt As GMap.NET.WindowsForms.GMapMarker = Nothing
    Private m_MeasureLine As GMap.NET.WindowsForms.GMapRoute
    Private m_MeasurePoly As GMap.NET.WindowsForms.GMapPolygon
    Private m_TopMeasure As GMap.NET.WindowsForms.GMapOverlay
    Private m_TopFilter As GMap.NET.WindowsForms.GMapOverlay
    Private m_DrawFilterActive As Boolean = False
    Private m_DrawGrid() As GMap.NET.GPoint

    Private Sub frmProfile_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Default selections for the combo boxes; the "200" placed in cboInterval is the station
        ' spacing that butProfile_Click converts to a Double.
        Me.cboSourceType.SelectedIndex = 0
        Me.cboProjection.SelectedIndex = 0
        Me.cboElevSource.SelectedIndex = 0
        Me.cboInterval.Text = 200

        ' Add any initialization after the InitializeComponent() call.
        Dim StartLL As String
        With Me.MainMap
            If g_IsManager = True Then
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            Else
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            End If


            ' The access mode is ServerOnly while the map is being set up and is switched to
            ' ServerAndCache once the provider has been assigned.
            GMap.NET.GMaps.Instance.Mode = AccessMode.ServerOnly

            .EmptyTileText = ""
            .EmptytileBrush = System.Drawing.Brushes.Transparent
            .EmptyTileBorders = System.Drawing.Pens.Transparent
            .EmptyMapBackground = Color.Transparent

            CheckforMapSettings(g_GoProject.GoProjectID)

            ' The setting is expected to be "lat,lng". For example "37.5,-85.2" gives
            ' Position(37.5, -85.2). Val reads only the leading number of each part, and a value
            ' with no comma leaves the position unchanged.
            StartLL = GetMapSetting("startuplatlng", "")
            If StartLL <> "" Then
                Dim strLL() As String
                strLL = StartLL.Split(",")
                If strLL.Length > 1 Then
                    .Position = New GMap.NET.PointLatLng(Val(strLL(0)), Val(strLL(1)))
                End If
            Else
                .Position = New GMap.NET.PointLatLng(38.0, -84.0)
            End If
            ' PNT2D stores X as longitude and Y as latitude, and the profile code follows the same
            ' convention.
            m_DefLocation.X = .Position.Lng
            m_DefLocation.Y = .Position.Lat

            Dim PLL As GPS.Coordinate = New GPS.Coordinate(.Position.Lat, GPS.CoordinateType.Latitude)
            Dim PD As GPS.Coordinate = New GPS.Coordinate(.Position.Lng, GPS.CoordinateType.Longitude)

            ' The UTM zone is taken from the start position only; UTMPointstoNAD83 in
            ' butProfile_Click reuses it.
            Dim pUTM = New GPS.UTM(PLL, PD)
            m_UTMZone = pUTM.Zone

            .MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
            GMap.NET.GMaps.Instance.Mode = AccessMode.ServerAndCache

            ' Val of a missing setting ("") is 0, so an absent or non-numeric maxzoomlevel falls
            ' back to 18.
            .MaxZoom = Val(GetMapSetting("maxzoomlevel", ""))
            If .MaxZoom = 0 Then
                .MaxZoom = 18

            End If
            .MinZoom = 1
            ' A startuplevel below 2, including a missing one, gives zoom 1. Otherwise the setting
            ' string is assigned directly and converted implicitly.
            If Val(GetMapSetting("startuplevel", "")) < 2 Then
                .Zoom = 1
            Else
                .Zoom = GetMapSetting("startuplevel", "")
            End If


            m_PickPnt = New GMap.NET.WindowsForms.Markers.GMapMarkerGoogleGreen(.Position)
            m_PickPnt.IsVisible = False
            m_Center = New GMap.NET.WindowsForms.Markers.GMapMarkerCross(.Position)
            m_Center.IsVisible = True


            ' Overlays are added in the order reference, gsoverlay, top. m_Top holds the hidden
            ' pick marker.
            m_RefOverlay = New GMap.NET.WindowsForms.GMapOverlay(MainMap, "reference")
            .Overlays.Add(m_RefOverlay)

            m_GsOverlay = New GMap.NET.WindowsForms.GMapOverlay(MainMap, "gsoverlay")
            .Overlays.Add(m_GsOverlay)
            m_Top = New GMap.NET.WindowsForms.GMapOverlay(MainMap, "top")
            m_Top.Markers.Add(m_PickPnt)
            .Overlays.Add(m_Top)
            .DragButton = Windows.Forms.MouseButtons.Left
        End With
    End Sub


    Private Sub cboLayer_DropDown(sender As Object, e As System.EventArgs) Handles cboLayer.DropDown
        ' The list is rebuilt on every drop-down and filtered by the geometry text in SubItems(1).
        ' Any layer whose name starts with "_network" is skipped.
        Me.cboLayer.Items.Clear()
        Select Case Me.cboSourceType.Text.ToLower
            Case Is = "postgis"
                If g_Form.cboConnection.Text.ToLower = "postgis" Then
                    For Each lvItem As ListViewItem In g_Form.ListView1.Items
                        If lvItem.SubItems(1).Text.ToLower.Contains("linestring") Or lvItem.SubItems(1).Text.ToLower.Contains("polyline") Then
                            If lvItem.Text.ToLower.StartsWith("_network") Then
                                Continue For
                            End If
                            ' The "postgis:" prefix is needed because butRefresh_Click splits on
                            ' ':' and uses the second part as the table name.
                            Me.cboLayer.Items.Add("postgis:" & lvItem.Name)
                        End If
                    Next
                End If
            Case Is = "sqlite layers"
                If g_Form.cboConnection.Text = "SQLite Layers" Then
                    For Each lvItem As ListViewItem In g_Form.ListView1.Items
                        If lvItem.SubItems(1).Text.ToLower.Contains("linestring") Then
                            If lvItem.Text.ToLower.StartsWith("_network") Then
                                Continue For
                            End If
                            ' The item is the list item's Name, not its Text. butRefresh_Click
                            ' splits it on '|' and needs at least five parts: part 1 is the table
                            ' and part 4 is passed to GetSQLite.
                            Me.cboLayer.Items.Add(lvItem.Name)
                        End If
                    Next
                End If
            Case Is = "xml"
                ' XML layers can be chosen here, but butRefresh_Click has no loading step for
                ' them, so the grid stays empty.
                For Each lvItem As ListViewItem In g_Form.ListView4.Items
                    If lvItem.SubItems(1).Text.ToLower.Contains("polyline") Then
                        If lvItem.Text.ToLower.StartsWith("_network") Then
                            Continue For
                        End If
                        Me.cboLayer.Items.Add(lvItem.Text)
                    End If
                Next
            Case Is = "workflow"
                For Each lvItem As ListViewItem In g_Form.ListView2.Items
                    If lvItem.SubItems(1).Text.ToLower.Contains("polyline") Or lvItem.SubItems(1).Text.ToLower.Contains("linestring") Then
                        If lvItem.Text.ToLower.StartsWith("_network") Then
                            Continue For
                        End If
                        ' Workflow items are shown by Text; butRefresh_Click finds the matching
                        ' item in ListView2 again to get its Name.
                        Me.cboLayer.Items.Add(lvItem.Text)
                    End If
                Next
        End Select
    End Sub
    Private Sub butRefresh_Click(sender As System.Object, e As System.EventArgs) Handles butRefresh.Click

        ' The old binding is cleared first, so a failed load leaves an empty grid rather than
        ' stale rows.
        Me.DataGridView10.DataSource = Nothing

        Select Case Me.cboSourceType.Text.ToLower
            Case Is = "postgis"
                Dim Layer() As String
                Dim ReadyDS As DataSet

                ReDim Layer(0)
                Layer = Me.cboLayer.Text.Split(":")
                ' ST_Transform to SRID 4269 returns NAD83 longitude/latitude WKT in a column named
                ' wkt_geom, which is the fallback column butProfile_Click reads. With
                ' "postgis:roads", Layer(1) is "roads"; any text after a second ':' is dropped.
                ReadyDS = GetODBCDataSet(g_PostGIS, "select id as GsID, ST_AsText(ST_Transform(geom,4269)) as wkt_geom, * from " & Layer(1), Layer(1))
                Me.DataGridView10.DataSource = ReadyDS.Tables(0)


            Case Is = "sqlite layers"
                Dim dSource() As String
                Dim Layer As String
                Dim ReadyDS As DataSet

                Layer = Me.cboLayer.Text
                dSource = Layer.Split("|")
                ' The geometry column is aliased to wkt_geom while "*" still brings back
                ' wkt_geometry, which butProfile_Click tries first.
                ReadyDS = GetSQLite(dSource(4), "select wkt_geometry as wkt_geom, * from " & dSource(1), dSource(1))
                Me.DataGridView10.DataSource = ReadyDS.Tables(0)

            Case Is = "workflow"
                Dim Layer As String
                Dim ReadyDS As DataSet


                For Each lvItem As ListViewItem In g_Form.ListView2.Items
                    If lvItem.Text = Me.cboLayer.Text Then
                        Layer = lvItem.Name
                        ' The geometry is aliased to wkt_geom so the profile code can find it.
                        ' Only the first item whose text matches is loaded.
                        ReadyDS = GetODBCDataSet(GsGO_CS(False, "60"), "select geo.ToString() as wkt_geom, * from " & Layer, Layer)
                        Me.DataGridView10.DataSource = ReadyDS.Tables(0)
                        Exit For
                    End If
                Next

            Case Is = "xml"

        End Select
    End Sub
    Private Sub butNetPaste_Click(sender As System.Object, e As System.EventArgs) Handles butNetPaste.Click
        Me.DataGridView10.DataSource = Nothing
        Try
            Dim tmpText, tmpLines(), tmpRow(), tmpClms() As String
            tmpText = Clipboard.GetText
            tmpLines = tmpText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim ds As New DataSet
            ds.Tables.Add()
            ' The first line is the tab-separated header. An ogc_fid column is typed Int32, so a
            ' non-integer value in it throws and is reported; all other columns stay strings.
            tmpRow = tmpLines(0).Split(vbTab)
            For Each clm In tmpRow
                If clm.ToLower = "ogc_fid" Then
                    ds.Tables(0).Columns.Add(clm, GetType(System.Int32))
                Else
                    ds.Tables(0).Columns.Add(clm)
                End If
            Next
            Dim nRow As DataRow
            For i = 1 To tmpLines.Length - 1
                ' A row with fewer fields than the header leaves its remaining columns as DBNull.
                nRow = ds.Tables(0).Rows.Add
                tmpClms = tmpLines(i).Split(vbTab)
                For j = 0 To tmpClms.Length - 1
                    ' A row with more fields than the header throws. The Catch reports it, and the
                    ' grid is then left empty.
                    nRow(j) = tmpClms(j)
                Next
            Next
            Me.DataGridView10.DataSource = ds.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub cboSourceNode_DropDown(sender As Object, e As System.EventArgs) Handles cboSourceNode.DropDown
        ' Only filled when g_Form's connection is "SQLite Layers". Checking for "point" already
        ' matches "multipoint".
        Me.cboSourceNode.Items.Clear()

        Dim node() As String
        Dim FieldName As String = ""
        If g_Form.cboConnection.Text = "SQLite Layers" Then

            For Each lvItem As ListViewItem In g_Form.ListView1.Items

                If lvItem.SubItems(1).Text.ToLower.Contains("point") Or lvItem.SubItems(1).Text.ToLower.Contains("multipoint") Then
                    If lvItem.Text.ToLower.StartsWith("_network") Then
                        Continue For
                    End If
                    Me.cboSourceNode.Items.Add(lvItem.Name)
                End If
            Next
        End If

    End Sub

    Private Sub butProfile_Click(sender As System.Object, e As System.EventArgs) Handles butProfile.Click

        g_Form.Cursor = Cursors.WaitCursor
        ' cboInterval must hold text convertible to a Double; otherwise the conversion throws
        ' before any work is done.
        Dim InterVal As Double = Me.cboInterval.Text
        Me.Chart1.Titles.Clear()
        Me.Chart1.Series.Clear()
        Me.ListView1.Items.Clear()
        Me.ListView2.Items.Clear()
        Me.Chart1.Titles.Add("Demo")

        Dim Series1 As New System.Windows.Forms.DataVisualization.Charting.Series

        Series1.Name = "Profile"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Dim FirstClm As String = ""
        Dim valueList() As String
        ' The profile is built only when cboSourceNode's text splits into fewer than four '|'
        ' parts; otherwise only the cursor is reset.
        valueList = Me.cboSourceNode.Text.Split("|")
        If valueList.Length >= 4 Then

        Else

            Dim dt As System.Data.DataTable = DataGridView10.DataSource
            If dt Is Nothing Then
                g_Form.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Clone copies the schema but no rows. The two added Double columns hold each
            ' station's elevation and distance, and each station gets its own row.
            Dim dtClone As System.Data.DataTable = dt.Clone

            dtClone.Columns.Add("kyaped_dem", GetType(System.Double))
            dtClone.Columns.Add("kyaped_sta", GetType(System.Double))

            ' Tries wkt_geometry (the SQLite column) first and falls back to wkt_geom on any
            ' exception. A row must be selected in the grid, otherwise the fallback also throws.
            Dim wktClm As String = "wkt_geometry"
            Dim wkt_geom As String = ""
            Try
                wkt_geom = Me.DataGridView10.SelectedRows.Item(0).Cells(wktClm).Value
            Catch ex As Exception
                wktClm = "wkt_geom"
                wkt_geom = Me.DataGridView10.SelectedRows.Item(0).Cells(wktClm).Value
            End Try

            Dim rawPnts() As PNT2D
            ' WKT starting with "multi" goes through GeoListtoPolygon, anything else through
            ' GeoListtoPolyline. Both return PNT2D with X as longitude.
            If wkt_geom.Trim.ToLower.StartsWith("multi") Then
                rawPnts = GeoListtoPolygon(wkt_geom)
            Else
                rawPnts = GeoListtoPolyline(wkt_geom)
            End If
            Dim rawLL As New List(Of GMap.NET.PointLatLng)
            For Each pnt In rawPnts
                rawLL.Add(New GMap.NET.PointLatLng(pnt.Y, pnt.X))
            Next
            m_GsOverlay.Routes.Clear()
            m_GsOverlay.Markers.Clear()

            Dim routeLine As New GMap.NET.WindowsForms.GMapRoute(rawLL, "Profile")
            routeLine.Stroke.Color = Color.DarkRed
            routeLine.Stroke.Width = 2.0!
            m_GsOverlay.Routes.Add(routeLine)
            ' The route is drawn from the original longitude/latitude points before they are
            ' converted for measuring.
            Me.MainMap.ZoomAndCenterRoute(routeLine)

            ' The points are converted before measuring and stationing, so TotDist and the station
            ' values are in the converted units. The inverse call at the later branch must use the
            ' same elevation-source choice to map the stations back.
            If Me.cboElevSource.Text.ToLower = "kentucky" Then
                rawPnts = NAD83PointstoKYSingleZone(rawPnts)
            Else
                rawPnts = NAD83PointstoUTMFeet(rawPnts)
            End If

            Dim TotDist As Double = MeasureDistance2(rawPnts)
            ' demPnts are the stations in converted coordinates; repPnts are the same stations
            ' converted back to longitude/latitude for markers and regional lookups.
            Dim demPnts() As PNT2D = StationLinebyValue(rawPnts, InterVal)
            Dim repPnts() As PNT2D
            If Me.cboElevSource.Text.ToLower = "kentucky" Then
                repPnts = KYSingleZonePointstoNAD83(demPnts)
            Else
                repPnts = UTMPointstoNAD83(demPnts, m_UTMZone)
            End If

            Dim ylayer As New clsLayer

            ylayer.LayerVisible = True
            ylayer.LayerMarker = "circle"
            ylayer.LayerFillColor = "brown"
            ylayer.LayerWidth = 6
            Dim curSta = 0.0
            Dim objDem As clsAsciiDEM
            ' An empty or "None" selection means no DEM file is loaded, and the regional lookups
            ' further down are used instead.
            If Me.cboAsciiDEM.Text.ToLower = "" Or Me.cboAsciiDEM.Text.ToLower = "none" Then

            Else
                objDem = New clsAsciiDEM
                objDem.InitializeDem(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\DEMs\" & Me.cboAsciiDEM.Text, False)
                Dim teststr As String = objDem.Message
                ' A non-empty Message from InitializeDem asks the user whether to go on. Answering
                ' No (Cancel set) aborts with nothing plotted.
                If teststr <> "" Then
                    Dim frmTest As New frmMessage
                    frmTest.label1.Text = teststr & vbNewLine & "Do you want to continue?"
                    frmTest.Button2.Text = "Yes"
                    frmTest.Button1.Text = "No"
                    frmTest.ShowDialog()

                    If frmTest.Cancel = False Then
                        frmTest.Dispose()
                        frmTest = Nothing

                    Else
                        objDem = Nothing
                        frmTest.Dispose()
                        frmTest = Nothing
                        g_Form.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
            Dim i As Integer
            For i = 0 To repPnts.Length - 1
                Dim rwClone2 As DataRow = dtClone.Rows.Add
                ' Copies every grid column of the selected row by position into the new row, so
                ' each station row carries the feature's attributes.
                For col = 0 To Me.DataGridView10.ColumnCount - 1
                    rwClone2(col) = Me.DataGridView10.SelectedRows.Item(0).Cells(col).Value
                Next
                ' Every station except the last gets curSta; the last gets the rounded total
                ' length. For example, with interval 200, a 1030-unit line and seven returned
                ' points, the stations are 0, 200, 400, 600, 800, 1000 and 1030.
                If i = repPnts.Length - 1 Then
                    rwClone2("kyaped_sta") = CInt(TotDist)
                Else
                    rwClone2("kyaped_sta") = curSta
                End If

                ' curSta is 0 only before the first increment, so the red start marker is added
                ' once; an interval of 0 would add one at every station.
                If curSta = 0.0 Then
                    Dim StartPoint As New GMap.NET.PointLatLng(repPnts(i).Y, repPnts(i).X)
                    Dim startMarker As GMap.NET.WindowsForms.Markers.GMapMarkerGoogleRed
                    startMarker = New GMap.NET.WindowsForms.Markers.GMapMarkerGoogleRed(StartPoint)

                    startMarker.ToolTipText = "Start Point"

                    startMarker.ToolTipMode = GMap.NET.WindowsForms.MarkerTooltipMode.Always
                    m_GsOverlay.Markers.Add(startMarker)

                End If
                curSta += InterVal

                ' The geometry column is overwritten with a WKT point in converted coordinates.
                ' The invariant culture keeps the decimal separator a '.'.
                rwClone2(wktClm) = "point (" & demPnts(i).X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & demPnts(i).Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                Dim demtext As String = "0"
                If Me.cboAsciiDEM.Text.ToLower = "" Or Me.cboAsciiDEM.Text.ToLower = "none" Then
                    ' Lookups take latitude then longitude as strings. An elevation source not
                    ' listed here leaves demtext as "0".
                    Select Case Me.cboElevSource.Text.ToLower
                        Case Is = "kentucky"
                            demtext = GetKYAPEDElevation(repPnts(i).Y.ToString, repPnts(i).X.ToString)
                        Case Is = "illinois"
                            demtext = GetIllinoisElevation(repPnts(i).Y.ToString, repPnts(i).X.ToString)
                        Case Is = "indiana"
                            demtext = GetIndianaElevation(repPnts(i).Y.ToString, repPnts(i).X.ToString)
                        Case Is = "ohio"
                            demtext = GetOhioElevation(repPnts(i).Y.ToString, repPnts(i).X.ToString)
                        Case Is = "west virginia"
                            demtext = GetWestVirginiaElevation(repPnts(i).Y.ToString, repPnts(i).X.ToString)
                    End Select
                Else
                    ' The DEM is sampled with converted coordinates (demPnts), not
                    ' longitude/latitude. Val turns an empty or non-numeric result into 0.
                    demtext = objDem.GetDemValue(demPnts(i).X, demPnts(i).Y)
                    demtext = Val(demtext).ToString
                End If


                rwClone2("kyaped_dem") = Val(demtext)
                Dim MarkerPoint As New GMap.NET.PointLatLng(repPnts(i).Y, repPnts(i).X)
                Dim aMarker As GMapMarker_AVA
                ' Each station marker carries its station value and shows "station, elevation" on
                ' hover.
                aMarker = New GMapMarker_AVA(MarkerPoint, ylayer, rwClone2("kyaped_sta"), "", -1)
                aMarker.ToolTipText = rwClone2("kyaped_sta") & ", " & demtext.ToString
                aMarker.ToolTipMode = GMap.NET.WindowsForms.MarkerTooltipMode.OnMouseOver

                m_GsOverlay.Markers.Add(aMarker)

            Next
            Dim lastx As Double = 0.0
            Dim lasty As Double = 0.0
            Dim rawPnt(1) As PNT2D

            Dim j As Integer = 0

            For Each rws As System.Data.DataRow In dtClone.Rows
                ' Chart points are the station, truncated by CInt, against the elevation formatted
                ' to one decimal.
                Series1.Points.AddXY(CInt(rws("kyaped_sta")), Format(rws("kyaped_dem"), "0.0"))
                j += 1
            Next

            ' This Y minimum of 800 is temporary; it is replaced by the rounded minimum once all
            ' points are known.
            Chart1.ChartAreas(0).AxisY.Minimum = 800
            Chart1.ChartAreas(0).AxisX.Minimum = 0
            Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = 200

            Dim minHt As Double = 100000000
            Dim MaxHt As Integer = -100000000

            For i = 1 To j
                If Series1.Points(i - 1).YValues(0) > MaxHt Then
                    MaxHt = Series1.Points(i - 1).YValues(0)

                End If
                If Series1.Points(i - 1).YValues(0) < minHt Then
                    minHt = Series1.Points(i - 1).YValues(0)
                End If
                Dim myItem As ListViewItem

                myItem = Me.ListView1.Items.Add(i.ToString)
                Dim curHt As Double = Series1.Points(i - 1).YValues(0)
                Dim curX As Double = Series1.Points(i - 1).XValue
                myItem.SubItems.Add(Series1.Points(i - 1).XValue.ToString)

                myItem.SubItems.Add(Series1.Points(i - 1).YValues(0).ToString)
                If i > 1 Then
                    ' Slope is rise over run between consecutive points: (200, 850.0) then (400,
                    ' 860.0) gives 10/200 = 0.05, shown as "0.05". Equal stations give a Double
                    ' infinity or NaN rather than an exception. The first row has no slope.
                    Dim curSlope As Double = ((curHt - lasty)) / (curX - lastx)
                    myItem.SubItems.Add(Format(curSlope, "0.00"))

                Else
                    myItem.SubItems.Add("")
                End If
                lastx = curX
                lasty = curHt
            Next

            ' Rounds the lowest elevation down to the hundred below. For example, 847.3 first
            ' fails against 900, so the axis starts at 800. Any value of 100000 or more is left as
            ' it is.
            For j = 0 To 100000 Step 100
                If minHt < j Then
                    minHt = j - 100
                    Exit For
                End If
            Next
            Chart1.ChartAreas(0).AxisY.Minimum = minHt

            Series1.MarkerSize = 3
            Series1.MarkerColor = Color.Purple
            Series1.Color = Color.Red
            Series1.BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            Series1.BorderWidth = 3
            Dim PointSeries1 As System.Windows.Forms.DataVisualization.Charting.Series
            ' A second point series repeats every profile point with black crosses; it is added
            ' before Series1.
            PointSeries1 = New System.Windows.Forms.DataVisualization.Charting.Series()
            PointSeries1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
            PointSeries1.MarkerStyle = DataVisualization.Charting.MarkerStyle.Cross
            PointSeries1.MarkerSize = 10
            PointSeries1.MarkerColor = Color.Black
            For i = 0 To Series1.Points.Count - 1
                PointSeries1.Points.AddXY(Series1.Points(i).XValue, Series1.Points(i).YValues(0))
            Next

            Chart1.Series.Add(PointSeries1)
            Chart1.Series.Add(Series1)
        End If

        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub DataGridView10_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView10.DataError
        ' Cancelling stops the grid's default error dialog for cell values it cannot format or
        ' parse.
        e.Cancel = True
    End Sub


    Private Sub cboAsciiDEM_DropDown(sender As Object, e As EventArgs) Handles cboAsciiDEM.DropDown
        Me.cboAsciiDEM.Items.Clear()
        ' "None" is always offered first and matches the no-DEM check in butProfile_Click. The
        ' other entries come from the .asc files in the DEMs folder.
        Me.cboAsciiDEM.Items.Add("None")
        Dim demPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\DEMs"
        If Directory.Exists(demPath) Then
            Dim dems As String() = Directory.GetFiles(demPath, "*.asc")

            Dim FLname, FLext As String
            For Each demFile In dems
                GetFileName(demFile, FLname, FLext)
                Me.cboAsciiDEM.Items.Add(FLname)
            Next
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim xfile As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\krs1_image.xyz"
        Dim yfile As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\krs1_bband.xyz"
        Dim rfile As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\krs1_rband.xyz"
        Dim zfile As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\krs1_gband.xyz"
        Dim wrkpnt() As String

        Dim ptX As Double
        Dim ptY As Double
        Dim ptZ As Integer
        Dim xread As New StreamReader(xfile)
        ' yread opens the rband file and wread opens the bband file. Output columns are x, y, DEM
        ' value, then the third fields of the rband, gband and bband files, in that order.
        Dim yread As New StreamReader(rfile)
        Dim zread As New StreamReader(zfile)

        Dim wread As New StreamReader(yfile)
        Dim i As Integer = 0

        Dim demlist As New List(Of Double)
        Dim xline As New List(Of PNT2D)
        Dim value1, value2, value3 As New List(Of Integer)
        Dim objDEM As clsAsciiDEM
        objDEM = New clsAsciiDEM
        objDEM.InitializeDem(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\" & Me.cboAsciiDEM.Text, False)
        ' The output file is opened for appending, so repeated runs add to the existing
        ' image_new.xyz.
        Dim newFile As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Dalnerex GO\DEMS\image_new.xyz", True)
        Try
            ' The loop ends when a ReadLine returns Nothing at the end of a file. A line that
            ' cannot be read is reported by the Catch before the writer is closed.
            Do
                Dim nwpnt As New PNT2D
                Dim value1str, value1str1, value1str2, value2str As String
                Dim elevValue As String
                value1str = xread.ReadLine
                value1str1 = yread.ReadLine
                value1str2 = wread.ReadLine
                value2str = zread.ReadLine
                If value1str Is Nothing OrElse value1str1 Is Nothing OrElse value1str2 Is Nothing OrElse value2str Is Nothing Then Exit Do

                ' Only the first file's x and y are used for the DEM lookup and the output; from
                ' each other file only the third field is kept. CInt rounds a fractional field and
                ' throws on a non-numeric one.
                wrkpnt = value1str.Split(" ")
                ptX = Val(wrkpnt(0))
                ptY = Val(wrkpnt(1))
                ptZ = CInt(wrkpnt(2))

                elevValue = objDEM.GetDemValue(ptX, ptY)
                demlist.Add(Val(elevValue))
                nwpnt.X = ptX
                nwpnt.Y = ptY
                xline.Add(nwpnt)
                wrkpnt = value1str1.Split(" ")
                ptX = Val(wrkpnt(0))
                ptY = Val(wrkpnt(1))
                ptZ = CInt(wrkpnt(2))
                value1.Add(ptZ)

                wrkpnt = value1str2.Split(" ")
                ptX = Val(wrkpnt(0))
                ptY = Val(wrkpnt(1))
                ptZ = CInt(wrkpnt(2))
                value2.Add(ptZ)
                wrkpnt = value2str.Split(" ")
                ptX = Val(wrkpnt(0))
                ptY = Val(wrkpnt(1))
                ptZ = CInt(wrkpnt(2))
                value3.Add(ptZ)

                ' i grows by one per line in step with every list, so index i is always the line
                ' just read.
                newFile.WriteLine(Format(xline(i).X, "0.00") + " " + Format(xline(i).Y, "0.00") + " " + Format(demlist(i), "0.0") + " " + value1(i).ToString + " " + value3(i).ToString + " " + value2(i).ToString)

                i += 1
            Loop
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The readers and the writer are closed after the Try, whether the loop ended at end of
        ' file or on an exception.
        newFile.Close()
        xread.Close()
        yread.Close()
        zread.Close()
        wread.Close()
    End Sub

    Private Sub cboLayer_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLayer.SelectedIndexChanged

    End Sub
End Class
