' Runs the map form's layer pickers, toolbar buttons and drawing-to-reference hand-off. Each
' drop-down rebuilds its list from folders under g_ZTMapFolder every time it opens, and the
' matching selection handler then loads the chosen file or folder. The find, load and tile-center
' paths share the m_PickPnt marker: each moves it, makes it visible and calls ZoomAndCenterMarkers
' on the m_Top overlay id to frame it. m_GsOverlay holds the shape being drawn. Turning off
' chkAutoDraw copies a single drawn polygon or route into m_RefOverlay as a brown, measured
' feature.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports System.Xml
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing

Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Xml.Serialization
Imports JaldeLix.modJaldeLix
Imports System.Web.UI.WebControls
Imports System.Drawing.Imaging
Imports System.Web
Imports Xipton.Razor
Imports GMap.NET.Internals
Imports GMap.NET.MapProviders
Imports Microsoft.VisualBasic.FileIO
Imports GeoGrid_EGM2008
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports DeedRunner10

Imports System.ComponentModel
Imports System.IO
Imports System.Collections.Generic
Imports System.Linq
Imports System.Timers

Imports MapSync.Lib
Imports GGh = MapSync.GeoLib.GeoTIFFHandler
Imports BFH = MapSync.GeoLib.BinaryFileHandler
Imports VecMath = MapSync.GeoLib.Vector2Math
Imports FPointD = MapSync.GeoLib.Vector2

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the first-column values of the "maplist" table in m_HotSpotData, skipping empty
    ''' ones. If the table is missing, it is created with one "items" column, so later readers and
    ''' writers find it in place. Any exception gives an empty list instead of propagating.
    ''' </summary>
    Private Function GetMapList() As List(Of String)
        Try
            Dim Maps As DataTable = m_HotSpotData.Tables("maplist")
            If Maps Is Nothing Then
                m_HotSpotData.Tables.Add("maplist")
                Maps = m_HotSpotData.Tables("maplist")
            End If
            If Maps.Columns.Count = 0 Then Maps.Columns.Add("items")
            Dim stringList As New List(Of String)
            For Each dr As DataRow In Maps.Rows
                If dr(0) <> "" Then stringList.Add(dr(0))
            Next
            Return stringList
        Catch ex As Exception
        End Try
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Same read as GetMapList, but for "typelist", and the table is never created. A missing table
    ''' leaves Maps as Nothing, the loop throws, and the Catch turns that into an empty list.
    ''' </summary>
    Private Function GetTypeList() As List(Of String)
        Try
            Dim Maps As DataTable = m_HotSpotData.Tables("typelist")
            Dim stringList As New List(Of String)
            For Each dr As DataRow In Maps.Rows
                If dr(0) <> "" Then stringList.Add(dr(0))
            Next
            Return stringList
        Catch ex As Exception
        End Try
        Return New List(Of String)
    End Function

    Private Sub MainMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainMap.Paint

    End Sub

    ''' <summary>
    ''' Route names are compared case-insensitively, and the first match in overlay order is
    ''' returned. With no match the result is Nothing.
    ''' </summary>
    Private Function FindRoutebyID(ByVal argOverlay As GMapOverlay, argID As String) As GMapRoute
        For Each GMapRt As GMapRoute In argOverlay.Routes
            If GMapRt.Name.ToLower = argID.ToLower Then
                Return GMapRt
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Hit-tests markers inside a 20×20 pixel box centred on the screen point. For a click at
    ''' (300,200) the corners are pixels (290,190) and (310,210). They are converted to lat/lng, so
    ''' xDistance is east-minus-west longitude and yDistance is top-minus-bottom latitude. Both are
    ''' positive because screen Y grows southward.
    ''' </summary>
    Private Function FindMarkerFeature(ByVal argMapPoint As GMap.NET.PointLatLng, argScreenPoint As GPoint, ByVal argOverlay As GMapOverlay) As GMapMarker
        Try
            Dim pntList As New List(Of PointLatLng)
            Dim downX As Single = argScreenPoint.X - 10
            Dim downY As Single = argScreenPoint.Y - 10
            Dim upX = downX + 20
            Dim upY = downY + 20
            Dim LL1 = MainMap.FromLocalToLatLng(downX, downY)
            Dim LL2 = MainMap.FromLocalToLatLng(upX, upY)
            Dim xDistance = LL2.Lng - LL1.Lng
            Dim yDistance = LL1.Lat - LL2.Lat
            Dim distance = Math.Pow(Math.Pow(xDistance, 2) + Math.Pow(yDistance, 2), 0.5)
            ' RectLatLng takes the top-left lat/lng plus width (longitude span) and height
            ' (latitude span), matching the corner order above.
            Dim GridRect = New RectLatLng(LL1.Lat, LL1.Lng, xDistance, yDistance)
            pntList.Add(LL1)
            pntList.Add(New PointLatLng(LL1.Lat, LL2.Lng))
            pntList.Add(LL2)
            pntList.Add(New PointLatLng(LL2.Lat, LL1.Lng))

            'Loop thru each marker
            For Each mk As GMapMarker In argOverlay.Markers
                ' Hits are appended to the form-level m_IDMarkersList, which this function does
                ' not clear. The marker returned is whatever sits at index 0 of that list.
                If GridRect.Contains(mk.Position) Then m_IDMarkersList.Add(mk)
            Next

            If m_IDMarkersList.Count > 0 Then
                Return m_IDMarkersList(0)
            End If

            'Return Nothing
            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Restores the start view from the [LOCATION] entry of defaults.ini, which must split into
    ''' exactly three comma tokens: lat,lon,zoom. Any other count leaves the default view. Errors
    ''' are swallowed so the form still opens.
    ''' </summary>
    Private Sub frmZMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim StartLocation = modJaldeLix.ReadINI(g_ZTMapFolder & "\defaults.ini", "[LOCATION]")

            Dim tokens = StartLocation.Split(","c)
            If tokens.Length = 3 Then
                Dim Lat = tokens(0) : Dim Lon = tokens(1) : Dim Zms = tokens(2)
                ' Val reads the leading number of each token, so "38.2abc" gives 38.2 and a
                ' non-numeric token gives 0.
                m_PickPnt.Position = New PointLatLng(Val(Lat), Val(Lon))
                m_PickPnt.IsVisible = True
                m_PickPnt.ToolTipText = "Location"
                m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
                m_PickPnt.ToolTip.Fill = Brushes.LightBlue

                MainMap.ZoomAndCenterMarkers(m_Top.Id)
                ' Zoom is set after ZoomAndCenterMarkers so the saved level overrides whatever
                ' zoom the framing call chose.
                MainMap.Zoom = Val(Zms)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub linkOpenXMLLayer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkOpenXMLLayer.LinkClicked

    End Sub

    ''' <summary>
    ''' Rebuilds the reference-layer list on every open from the *.xml files in the xml folder. Only
    ''' layers whose second table's first row has geometrytype "polygon" or "polyline" are listed.
    ''' Each file is therefore expected to hold at least two tables, the second with that column and
    ''' a first row.
    ''' </summary>
    Private Sub cboReferenceLayer_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReferenceLayer.DropDown
        Me.cboReferenceLayer.Items.Clear()
        Dim ReflayerFolder = modJaldeLix.g_ZTMapFolder & "\xml"
        Dim FilePath = Directory.GetFiles(ReflayerFolder, "*.xml")
        Dim FileNm As String
        Dim foldernm As String
        For Each fpath In FilePath
            modJaldeLix.GetFileName(fpath, FileNm, foldernm)
            ' A .qgis.xml file is converted once. For example, parcels.qgis.xml is parsed by
            ' clsQGISXML, written with its schema as parcels.shp.gse.xml in the same folder, and
            ' then deleted. Later opens meet only the converted file and take the plain DataSet
            ' branch. Replace with CompareMethod.Text matches the suffix regardless of case.
            If fpath.ToLower.EndsWith(".qgis.xml") Then
                Dim QGISXML As New clsQGISXML
                Dim ReflayerDS = QGISXML.ProcessXML(fpath)
                If ReflayerDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" _
                  Or ReflayerDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then
                    ReflayerDS.WriteXml(foldernm & "\" & Microsoft.VisualBasic.Strings.Replace(FileNm, ".qgis.xml", ".shp.gse.xml", 1, -1, Microsoft.VisualBasic.CompareMethod.Text), XmlWriteMode.WriteSchema)
                    File.Delete(fpath)
                    QGISXML = Nothing
                    cboReferenceLayer.Items.Add(Microsoft.VisualBasic.Strings.Replace(FileNm, ".qgis.xml", ".shp.gse.xml", 1, -1, Microsoft.VisualBasic.CompareMethod.Text))
                End If
            Else
                Dim ReflayerDS As New DataSet
                ' ReadSchema relies on the schema written by WriteXml above, so column types come
                ' back as saved.
                ReflayerDS.ReadXml(fpath, XmlReadMode.ReadSchema)
                If ReflayerDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" _
                  Or ReflayerDS.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polyline" Then

                    Me.cboReferenceLayer.Items.Add(FileNm)
                End If
            End If
        Next

    End Sub

    Private Sub cboReferenceLayer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReferenceLayer.SelectedIndexChanged

    End Sub

    Private Sub cboReferenceLayer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReferenceLayer.SelectedIndexChanged
        ' The list is a DropDownList: each pick raises SelectedIndexChanged once (Mono raises no
        ' TextChanged for it, .NET raises both), so each pick loads the named file once.
        Dim RefLayer = modJaldeLix.g_ZTMapFolder & "\xml\" & Me.cboReferenceLayer.Text
        AddBackgroundLayer(RefLayer)
    End Sub

    ''' <summary>
    ''' Does nothing until a tile center has been recorded, that is, while m_TileCenter still equals
    ''' its default value. Otherwise it moves the pick marker there and frames it.
    ''' </summary>
    Private Sub linkZoomTileCenter_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkZoomTileCenter.LinkClicked
        If m_TileCenter = Nothing Then Exit Sub

        m_PickPnt.Position = m_TileCenter
        m_PickPnt.IsVisible = True

        MainMap.ZoomAndCenterMarkers(m_Top.Id)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

    End Sub

    Private Sub MainMap_OnTileLoadStart() Handles MainMap.OnTileLoadStart

    End Sub

    Private Sub MainMap_OnTileLoadComplete(ByVal ElapsedMilliseconds As Long) Handles MainMap.OnTileLoadComplete


    End Sub

    ''' <summary>
    ''' Prompts for a zoom level in an InputBox placed at the cursor, 100 pixels higher.
    ''' </summary>
    Private Sub statusZM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles statusZM.Click
        Dim strPrompt As String = "Enter New Zoom Level:"
        Dim strTitle As String = "Z-Map"
        Dim strDefault As String = CStr(MainMap.Zoom)

        Dim X As Integer = Windows.Forms.Cursor.Position.X

        Dim ZoomLevel As String = InputBox(Prompt:=strPrompt, Title:=strTitle, DefaultResponse:=strDefault, XPos:=X, YPos:=Windows.Forms.Cursor.Position.Y - 100)

        ' Only values strictly between 1 and 22 are applied, so 2 through 21 and fractions such as
        ' 21.5 are accepted. Cancel returns an empty string, Val reads it as 0, and the zoom stays
        ' unchanged.
        If Val(ZoomLevel) > 1 And Val(ZoomLevel) < 22 Then MainMap.Zoom = Val(ZoomLevel)
    End Sub


    ''' <summary>
    ''' The web-service entry is always first. Each subfolder of xyz_tiles that holds at least one
    ''' .asc file is then listed by the name GetFileName returns for it. The selection handler
    ''' rebuilds the path from that name, so the two must agree.
    ''' </summary>
    Private Sub cboAscDEM_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAscDEM.DropDown

        Me.cboAscDEM.Items.Clear()

        Me.cboAscDEM.Items.Add("KY DEM Web Service")
        Dim FilePath = System.IO.Directory.GetDirectories(modJaldeLix.g_ZTMapFolder & "\xyz_tiles")

        Dim FileNm As String : Dim foldernm As String
        For Each fpath In FilePath
            modJaldeLix.GetFileName(fpath, FileNm, foldernm)
            Dim dirFiles = System.IO.Directory.GetFiles(fpath, "*.asc")
            If dirFiles.Length > 0 Then
                Dim demFile = dirFiles(0)
                Dim displayName = FileNm

                Me.cboAscDEM.Items.Add(displayName)
                Continue For
            End If
        Next

    End Sub

    Private Sub cboAscDEM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAscDEM.SelectedIndexChanged
        ' A folder under xyz_tiles: its first .asc grid becomes the user DEM.
        If cboAscDEM.Text = "KY DEM Web Service" Then Exit Sub
        Dim demFiles() As String = System.IO.Directory.GetFiles(modJaldeLix.g_ZTMapFolder & "\xyz_tiles\" & cboAscDEM.Text, "*.asc")
        If demFiles.Length > 0 Then
            m_UserDem = New clsAsciiDEM
            ' The grid is loaded first, then its elevation range is computed, and only then is
            ' lsvDEM filled. The DEM object is replaced each time rather than reused.
            m_UserDem.InitializeDem(demFiles(0))
            m_UserDem.FindMaxMinElevation()
            m_UserDem.FillLSV(lsvDEM)
            Me.chkDemActive.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Any text change discards the loaded user DEM. Choosing the web-service entry also hides
    ''' chkDemActive, because there is no local grid to toggle.
    ''' </summary>
    Private Sub cboAscDEM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAscDEM.TextChanged
        m_UserDem = Nothing
        If cboAscDEM.Text = "KY DEM Web Service" Then
            Me.chkDemActive.Visible = False
        End If
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub butClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClearAll.Click
        ' Unchecking auto-draw first runs chkAutoDraw_CheckedChanged1. That handler copies a
        ' single drawn polygon or route into m_RefOverlay before the drawing overlay is emptied
        ' below. m_RefOverlay itself is left intact; only m_Ref1Overlay's routes are cleared.
        chkAutoDraw.Checked = False

        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()
        m_GsOverlay.Markers.Clear()


        m_Ref1Overlay.Routes.Clear()
        Me.ListView1.Items.Clear()
    End Sub

    Private Sub linkFindLIDAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles linkFindLIDAR.Click

    End Sub

    ''' <summary>
    ''' Lists the full path of every subfolder of xyz_tiles, not just its name.
    ''' txtXYZTiles_TextChanged uses the text directly as the tile folder.
    ''' </summary>
    Private Sub txtXYZTiles_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYZTiles.DropDown

        Me.txtXYZTiles.Items.Clear()

        Dim xyz_tiles = modJaldeLix.g_ZTMapFolder & "\xyz_tiles"
        If Directory.Exists(xyz_tiles) Then
            Dim mapFolders() = Directory.GetDirectories(xyz_tiles)
            Dim Foldername As String : Dim Filename As String
            For Each xFolder In mapFolders
                modJaldeLix.GetFileName(xFolder, Foldername, Filename)
                Me.txtXYZTiles.Items.Add(xFolder)
            Next
        End If


    End Sub

    Private Sub txtXYZTiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYZTiles.SelectedIndexChanged

    End Sub

    Private Sub txtXYZTiles_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtXYZTiles.TextChanged

        modJaldeLix.g_Form.Cursor = Cursors.WaitCursor

        If Me.txtXYZTiles.Text <> "" Then
            Dim sourcePath = Me.txtXYZTiles.Text
            Dim TilesSource As String = modJaldeLix.g_ZTMapFolder & "\xml"
            File.WriteAllText(TilesSource & "\" & "xyz_tile_source.txt", sourcePath)
            ' Forcing checkBox1 off and then back on makes its CheckedChanged handler reassign the
            ' map provider, even when the box was already checked.
            checkBox1.Checked = False

            Dim folder As String = ""
            Dim TilesFile As String = modJaldeLix.g_ZTMapFolder & "\xml\" & "xyz_tile_source.txt"
            If File.Exists(TilesFile) Then
                folder = System.IO.File.ReadAllText(TilesFile)
            End If

            System.Environment.SetEnvironmentVariable("GalveRioLocalProvider", "File://" & folder, EnvironmentVariableTarget.User)
            FindTileLocation(folder)

            ' The existence check converts forward slashes to backslashes. A missing folder leaves
            ' the box unchecked and disabled, so the OpenStreetMap provider set by the forced
            ' uncheck stays active.
            If Directory.Exists(folder.Replace("/", "\")) Then
                checkBox1.Enabled = True
                checkBox1.Checked = True

            Else
                checkBox1.Enabled = False
            End If

            Application.DoEvents()
        End If

        modJaldeLix.g_Form.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Steps the zoom up by one level while below MaxZoom. At an integer zoom the control's own
    ''' redraw is relied on. At a fractional one, such as 14.5 to 15.5, the zoom-changed handler is
    ''' called directly, the map is refreshed and m_GsOverlay is drawn once more on a temporary
    ''' Graphics.
    ''' </summary>
    Private Sub butZoomIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomIN.Click
        With MainMap
            If .Zoom < .MaxZoom Then
                .Zoom += 1
                If .Zoom - CInt(.Zoom) <> 0 Then
                    MainMap_OnMapZoomChanged()
                    MainMap.Refresh()
                    Using g As Graphics = MainMap.CreateGraphics
                        m_GsOverlay.Render(g)
                    End Using
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Steps down one level only while the current zoom is above MinZoom.
    ''' </summary>
    Private Sub butZoomOut_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomOut.Click
        With MainMap
            If .Zoom > .MinZoom Then
                .Zoom -= 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Checked selects the local tile provider, unticks the custom-map menu item and, if a tile
    ''' center is known, shows the pick marker there on a white empty background. Unchecked returns
    ''' to OpenStreetMap. In both cases MaxZoom is reset from g_MaxZoom. With caching off, tiles are
    ''' fetched server-only without the memory cache. With caching on, the access mode is left as it
    ''' was.
    ''' </summary>
    Private Sub checkBox1_CheckedChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBox1.CheckedChanged

        If Me.checkBox1.Checked = True Then
            checkBox1.Image = My.Resources.checkbox
            CustomMapToolStripMenuItem.Checked = False
            GalveRioLocalMapProvider.Instance.Copyright = "DalneRex Cloud 2020"
            MainMap.MapProvider = GalveRioLocalMapProvider.Instance
            If m_TileCenter <> Nothing Then
                m_PickPnt.Position = m_TileCenter
                m_PickPnt.IsVisible = True
                MainMap.EmptyMapBackground = Color.White
            End If
        Else
            checkBox1.Image = My.Resources.checkbox_unchecked
            MainMap.MapProvider = OpenStreetMapProvider.Instance
        End If

        MainMap.MaxZoom = g_MaxZoom
        If g_MapCacheOn = False Then
            GMaps.Instance.Mode = AccessMode.ServerOnly
            GMaps.Instance.UseMemoryCache = False
        Else
        End If

    End Sub

    ''' <summary>
    ''' Swaps axis order for the geometry helpers: X takes longitude and Y latitude. For example,
    ''' (lat 38.2, lng -85.7) becomes X = -85.7, Y = 38.2. An empty input gives an empty list.
    ''' </summary>
    Friend Function ConvertPointLLtoPNT2D(argPoints As List(Of PointLatLng)) As List(Of PNT2D)
        Dim rc As New List(Of PNT2D)
        For Each pnt In argPoints
            Dim newPnt As PNT2D
            newPnt.X = pnt.Lng
            newPnt.Y = pnt.Lat
            rc.Add(newPnt)
        Next
        Return rc
    End Function
    Private Sub chkAutoDraw_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoDraw.CheckedChanged

        ' Checking clears the drawing overlay's polygons, routes and line markers and the list
        ' view, so a new shape starts from nothing.
        If chkAutoDraw.Checked = True Then
            chkAutoDraw.Image = My.Resources.checkbox
            m_GsOverlay.Polygons.Clear()
            m_GsOverlay.Routes.Clear()
            ClearLineMarkers(m_GsOverlay, "")
            Me.ListView1.Items.Clear()

        Else
            chkAutoDraw.Image = My.Resources.checkbox_unchecked
            ' Only an overlay holding exactly one polygon, or else exactly one route, is
            ' converted; a polygon takes priority when both exist. The polygon's points become an
            ' outline route in m_RefOverlay that keeps the original name. A cross marker at the
            ' centroid carries length and area, computed from the points converted by
            ' ConvertPointLLtoPNTUTM and labelled in feet.
            If m_GsOverlay.Polygons.Count = 1 Then
                Dim OrigName As String = m_GsOverlay.Polygons(0).Name
                Dim areaPolygon As New GMapRoute(m_GsOverlay.Polygons(0).Points, "")
                m_RefOverlay.Routes.Add(areaPolygon)
                areaPolygon.Name = OrigName

                areaPolygon.Stroke.Color = Color.SaddleBrown
                areaPolygon.Stroke.Width = 1.0
                Dim GetDistanceinFt = ConvertPointLLtoPNTUTM(m_GsOverlay.Polygons(0).Points)
                Dim GetCentorid = ConvertPointLLtoPNT2D(m_GsOverlay.Polygons(0).Points)
                Dim ctr = FindCentroid2(GetCentorid.ToArray)
                ' FindCentroid2 works in the X = longitude frame, so Y and X are swapped back into
                ' PointLatLng's latitude-first order.
                Dim CtrPnt = New PointLatLng(ctr.Y, ctr.X)
                Dim Marker = New GMapMarkerCross(CtrPnt)
                Marker.Tag = OrigName
                Marker.ToolTipMode = MarkerTooltipMode.Never
                Marker.ToolTipText = "Length (FT): " & Format(MeasureDistance2(GetDistanceinFt.ToArray), "0.00")
                Dim SqFt = modGeometry.GetArea2D(GetDistanceinFt.ToArray)
                Marker.ToolTipText &= vbNewLine & "Area (SF): " & Format(SqFt, "0.00")
                Marker.ToolTip.Font = New Font("Arial", 9.0!)
                Marker.Pen = Pens.SaddleBrown

                m_RefOverlay.Markers.Add(Marker)
                ' Leaving here skips the MainMap.Refresh at the end; the route branch below does
                ' reach it.
                Exit Sub
            ElseIf m_GsOverlay.Routes.Count = 1 Then
                Dim OrigName As String = m_GsOverlay.Routes(0).Name
                Dim areaPolygon As New GMapRoute(m_GsOverlay.Routes(0).Points, "")
                m_RefOverlay.Routes.Add(areaPolygon)
                areaPolygon.Name = OrigName

                areaPolygon.Stroke.Color = Color.SaddleBrown
                areaPolygon.Stroke.Width = 1.0
                ' Arrow caps at both ends mark a polyline apart from a closed area. Its marker
                ' sits at the line's midpoint and carries only length, since an open line has no
                ' area.
                areaPolygon.Stroke.CustomEndCap = New System.Drawing.Drawing2D.AdjustableArrowCap(4, 4)
                areaPolygon.Stroke.CustomStartCap = New System.Drawing.Drawing2D.AdjustableArrowCap(4, 4)

                Dim GetDistanceinFt = ConvertPointLLtoPNTUTM(m_GsOverlay.Routes(0).Points)
                Dim GetCentorid = ConvertPointLLtoPNT2D(m_GsOverlay.Routes(0).Points)
                Dim ctr = GetMidPointofPolyline2(GetCentorid.ToArray)
                Dim CtrPnt = New PointLatLng(ctr.Y, ctr.X)
                Dim Marker = New GMapMarkerCross(CtrPnt)
                Marker.Tag = OrigName
                Marker.ToolTipMode = MarkerTooltipMode.Never
                Marker.ToolTipText = "Length (FT): " & Format(MeasureDistance2(GetDistanceinFt.ToArray), "0.00")

                Marker.ToolTip.Font = New Font("Arial", 9.0!)
                Marker.Pen = Pens.SaddleBrown

                m_RefOverlay.Markers.Add(Marker)
            End If
        End If
        MainMap.Refresh()
    End Sub


    Private Sub chkAutoDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoDraw.Click

    End Sub


    ''' <summary>
    ''' Only swaps the checkbox image between checked and unchecked artwork to show the state.
    ''' </summary>
    Private Sub chkDemActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDemActive.CheckedChanged
        If chkDemActive.Checked = True Then
            chkDemActive.Image = My.Resources.checkbox
        Else
            chkDemActive.Image = My.Resources.checkbox_unchecked
        End If
    End Sub

    Private Sub chkDemActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDemActive.Click

    End Sub

    ''' <summary>
    ''' Shows the find dialog modally and reads the text boxes before disposing it. Val turns
    ''' non-numeric entries into 0.
    ''' </summary>
    Private Sub butFind_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFind.Click
        Dim frm = New frmFindonMap
        frm.ShowDialog()

        If frm.Cancel = False Then
            Dim LAT = Val(frm.TextBox1.Text)
            Dim LON = Val(frm.TextBox2.Text)
            m_PickPnt.Position = New PointLatLng(LAT, LON)
            m_PickPnt.IsVisible = True
            m_PickPnt.ToolTipText = "Location"
            m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
            m_PickPnt.ToolTip.Fill = Brushes.LightBlue
            Dim elev = ""
            elev = modJaldeLix.GetKYAPEDElevation(m_PickPnt.Position.Lat.ToString, m_PickPnt.Position.Lng.ToString)
            ' The elevation line is added only when the service reply reads as a number above
            ' zero. An empty, zero or non-numeric reply leaves the tooltip as "Location".
            If Val(elev) > 0 Then m_PickPnt.ToolTipText = "Location" & vbNewLine & elev
            linkGoogleMaps.Visible = True
            linkNationalMap.Visible = True

            MainMap.ZoomAndCenterMarkers(m_Top.Id)
            ' Zoom 4 is set after framing, so it overrides the zoom chosen by
            ' ZoomAndCenterMarkers.
            MainMap.Zoom = 4
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

End Class
