' Sets up the map form's map control and handles its mouse, zoom, position and closing events.
' StartMap must run before the handlers, because they all use the overlays and pick marker it
' creates (m_SelOverlay, m_RefOverlay, m_DashOverlay, m_PickPnt and others). Clicks and drags
' share the m_isDragging flag: MouseDown clears it, OnMapDrag sets it, and MouseUp acts only when
' no drag happened. A right click places a pick point and looks up its elevation. A left click
' searches the dashboard overlay first and then the reference overlay for a feature to edit or
' select. Saved rectangles get a route and a marker that share one "line_" id, which is how later
' edits, deletes and zoom-based visibility find them.
#Region " Imports "

Imports System.IO
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips

Imports System.Threading.Thread
Imports System.Xml
Imports System.Web.HttpUtility


Imports System.Net.Mail

#End Region 'Imports

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

#Region " class variables "

#End Region 'class variables

#Region " start zeromap "

    ''' <summary>
    ''' Prepares the map once: the tile source setting, the cache folder and access mode, the
    ''' default center and its UTM zone, the zoom limits, and the overlays in their drawing order.
    ''' </summary>
    Private Sub StartMap()
        linkNationalMap.Visible = False
        linkGoogleMaps.Visible = False
        linkGoogleMaps.ForeColor = System.Drawing.Color.Blue
        linkGoogleMaps.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        linkGoogleMaps.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Dim dataPath As String
        Dim sourceFileName As String = ""

        ' When the text file is missing, sourceFileName stays empty, so the directory check below
        ' fails and checkBox1 is disabled.
        dataPath = g_ZTMapFolder & "\xml\xyz_tile_source.txt"
        If File.Exists(dataPath) Then
            sourceFileName = File.ReadAllText(dataPath)
        End If

        ' Slashes are turned into backslashes only for this check; the environment variable below
        ' gets the raw text from the file.
        If Directory.Exists(sourceFileName.Replace("/", "\")) = True Then
            checkBox1.Enabled = True
        Else
            checkBox1.Enabled = False
        End If

        ' With EnvironmentVariableTarget.User, the value is stored in the user's persistent
        ' environment, not only for this process.
        System.Environment.SetEnvironmentVariable( _
            "GalveRioLocalProvider", "File://" & sourceFileName, EnvironmentVariableTarget.User)

        FindTileLocation(sourceFileName)

        ' The DEM list holds a single entry, so index 0 is the only valid selection.
        Me.cboAscDEM.Items.Add("KY DEM Web Service")
        Me.cboAscDEM.SelectedIndex = 0

        With Me.MainMap

            ' Tiles are cached under g_ZTMapFolder\zmap. The trailing backslash is added only
            ' after the folder is created.
            Dim fileName As String = g_ZTMapFolder & "\zmap"
            CreateFolder(fileName)
            fileName = fileName & "\"

            ' Any failure to set the cache location is swallowed, so map setup continues without
            ' it.
            Try
                .CacheLocation = fileName
            Catch ex As Exception
            End Try

            Try
                .CacheLocation = fileName
            Catch ex As Exception
            End Try

            Try
                Singleton(Of GMaps).Instance.Mode = AccessMode.ServerOnly
            Catch ex As Exception
            End Try

            .EmptyTileText = ""
            .EmptytileBrush = Brushes.Transparent
            .EmptyTileBorders = Pens.Transparent
            .EmptyMapBackground = Color.Transparent
            .BackColor = Color.White

            ' The string arguments are converted to Double by VB. m_DefLocation stores longitude
            ' as X and latitude as Y, which is the reverse of PointLatLng's argument order.
            .Position = New PointLatLng("38", "-84")
            m_DefLocation.X = .Position.Lng
            m_DefLocation.Y = .Position.Lat

            Dim myCoord As New GPS.Coordinate(.Position.Lat, GPS.CoordinateType.Latitude)
            Dim myCoord2 As New GPS.Coordinate(.Position.Lng, GPS.CoordinateType.Longitude)

            ' Stores the UTM zone of the default center. For longitude -84, the standard zone rule
            ' gives floor((-84 + 180) / 6) + 1 = 17.
            Dim myUTM As New GPS.UTM(myCoord, myCoord2)
            m_UTMZone = myUTM.Zone

            .MapProvider = OpenStreetMapProvider.Instance

            ' g_MapCacheOn decides the final access mode, replacing the ServerOnly value set
            ' above.
            If g_MapCacheOn = False Then
                Singleton(Of GMaps).Instance.Mode = AccessMode.ServerOnly
            Else
                Singleton(Of GMaps).Instance.Mode = AccessMode.ServerAndCache
            End If

            .MaxZoom = 21
            If .MaxZoom = 0 Then
                .MaxZoom = 20

            End If
            .MinZoom = 1
            ' The limit that stays in effect is g_MaxZoom read with Val. For example, "19" gives
            ' 19, and text that does not start with digits gives 0.
            .MaxZoom = CType(Val(g_MaxZoom), Integer)

            ' g_ZMapZoom is the zoom that frmZMap_FormClosing saved when the form last closed.
            .Zoom = g_ZMapZoom

            ' The pick marker stays hidden until a right click in MainMap_MouseUp places it.
            m_PickPnt = New GMapMarkerGoogleGreen(.Position)
            m_PickPnt.IsVisible = False

            m_Center = New GMapMarkerCross(.Position)
            m_Center.IsVisible = True

            ' Overlays are added in drawing order. m_Top, which holds the pick marker, is added
            ' last so that marker draws after the rest.
            m_SelOverlay = New GMapOverlay(MainMap, "selection")
            .Overlays.Add(m_SelOverlay)

            m_Ref1Overlay = New GMapOverlay(MainMap, "ref1")
            .Overlays.Add(m_Ref1Overlay)

            m_RefOverlay = New GMapOverlay(MainMap, "reference")
            .Overlays.Add(m_RefOverlay)

            m_DashOverlay = New GMapOverlay(MainMap, "dashboard")
            .Overlays.Add(m_DashOverlay)

            m_GsOverlay = New GMapOverlay(MainMap, "gsoverlay")
            .Overlays.Add(m_GsOverlay)

            m_Top = New GMapOverlay(MainMap, "top")
            m_Top.Markers.Add(m_PickPnt)
            .Overlays.Add(m_Top)

            .DragButton = Windows.Forms.MouseButtons.Left
            .Zoom = .Zoom

            'set background image
            Me.AddBackgroundLayer("")

        End With
    End Sub
#End Region 'start zeromap

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Without a drawn selection there is nothing to save.
        If MainMap.SelectedArea.IsEmpty Then Exit Sub

        Dim mySelArea As RectLatLng = MainMap.SelectedArea
        ' An upper bound of 4 gives five corners: bottom-left, top-left, top-right, bottom-right,
        ' then bottom-left again to close the ring. For example, Left -85, Right -84, Top 38,
        ' Bottom 37 gives (-85,37), (-85,38), (-84,38), (-84,37), (-85,37).
        Dim myExtent(4) As PNT2D
        myExtent(0).X = mySelArea.Left
        myExtent(0).Y = mySelArea.Bottom
        myExtent(1).X = mySelArea.Left
        myExtent(1).Y = mySelArea.Top
        myExtent(2).X = mySelArea.Right
        myExtent(2).Y = mySelArea.Top
        myExtent(3).X = mySelArea.Right
        myExtent(3).Y = mySelArea.Bottom
        myExtent(4).X = mySelArea.Left
        myExtent(4).Y = mySelArea.Bottom

        Dim myPG As New List(Of PointLatLng)
        ' PointLatLng takes latitude first, so each corner's Y goes before its X.
        myPG.Add(New PointLatLng(myExtent(0).Y, myExtent(0).X))
        myPG.Add(New PointLatLng(myExtent(1).Y, myExtent(1).X))
        myPG.Add(New PointLatLng(myExtent(2).Y, myExtent(2).X))
        myPG.Add(New PointLatLng(myExtent(3).Y, myExtent(3).X))
        myPG.Add(New PointLatLng(myExtent(0).Y, myExtent(0).X))

        ' When SaveBufferXML returns Nothing, the click does nothing.
        Dim myDs As DataSet = SaveBufferXML(myExtent)

        If Not myDs Is Nothing Then
            Dim myFrm As New frmSaveFeature
            Dim myResult As String

            ' An unnamed session gets a default name made from the current tick count, which the
            ' user can edit in the dialog.
            If m_CurrentXMLName = "" Then
                m_CurrentXMLName = "New" & DateTime.Now.Ticks.ToString
            End If

            myFrm.TextBox1.Text = m_CurrentXMLName
            myFrm.ShowDialog()

            ' Cancelling disposes the dialog and returns before the cursor is changed.
            If myFrm.Cancel Then
                myFrm.Dispose()
                myFrm = Nothing
                Return
            End If

            myResult = myFrm.TextBox1.Text
            m_CurrentXMLName = myResult

            g_Form.Cursor = Cursors.WaitCursor

            ' An empty name skips the save and drawing, but the cursor is still reset and the
            ' dialog disposed below.
            If myResult <> "" Then

                'save dataset with new name
                Dim myName As String = "line_" & Guid.NewGuid.ToString
                ' These lines write into row 0 of table 0, so the dataset from SaveBufferXML must
                ' already have that row and the "height" and "elev" columns.
                myDs.Tables(0).Rows(0).Item("height") = myFrm.txtHeight.Text
                myDs.Tables(0).Rows(0).Item("elev") = ""

                Dim myXml As String = g_ZTMapFolder & "\xml\" & myResult & ".shp.gse.xml"
                ' WriteSchema stores the column definitions with the data, so reading the file
                ' back keeps the table layout.
                myDs.WriteXml(myXml, XmlWriteMode.WriteSchema)

                'draw line return the length
                Dim myRT As New GMapRoute(myPG, myName)
                ' The route and the centroid marker below share the "line_" id. RemoveRTbyID and
                ' FindRoutebyID match routes by that name, and MainMap_MouseUp and the zoom
                ' handler treat the prefix as a saved shape.
                Me.m_RefOverlay.Routes.Add(myRT)

                myRT.Stroke.Color = System.Drawing.Color.SaddleBrown
                myRT.Stroke.Width = 1

                ' The centroid is computed from the lat/lng points, while length and area use the
                ' same points converted to UTM. The labels present these as feet and square feet.
                Dim LLArray As PNT2D() = ConvertPointLLtoPNT2D(myRT.Points).ToArray
                Dim myCentroid As PNT2D = FindCentroid2(LLArray)
                Dim myUTMArr As PNT2D() = ConvertPointLLtoPNTUTM(myRT.Points).ToArray
                Dim MyPnt As New GMapMarkerCross(New PointLatLng(myCentroid.Y, myCentroid.X))

                MyPnt.Tag = myName
                ' The tooltip stays hidden until the user turns it on in the edit dialog.
                MyPnt.ToolTipMode = MarkerTooltipMode.Never
                MyPnt.ToolTipText = "Length (FT): " & Format(MeasureDistance2(myUTMArr), "0.00")
                Dim myArea As Double = GetArea2D(myUTMArr)
                MyPnt.ToolTipText += vbCrLf & "Area (SF): " & Format(myArea, "0.00")

                MyPnt.ToolTip.Font = New Font("Arial", 9)

                MyPnt.Pen = Pens.SaddleBrown
                Me.m_RefOverlay.Markers.Add(MyPnt)

                ' Adds a "state" column and rewrites the file. Columns.Add throws if that column
                ' already exists; any failure is swallowed and the file written above is kept.
                Try
                    Dim myCounty As String = SearchConus(myXml)
                    myDs.Tables(0).Columns.Add("state")
                    myDs.Tables(0).Rows(0).Item("state") = myCounty
                    myDs.WriteXml(myXml, XmlWriteMode.WriteSchema)
                Catch ex As Exception

                End Try

            End If

            g_Form.Cursor = Cursors.Default
            myFrm.Dispose()
            myFrm = Nothing

        Else
            Return
        End If

    End Sub

    ''' <summary>
    ''' Saves the current view as the same closed five-point ring under the fixed name
    ''' "currentmapview". Each call overwrites that file in the g_ZTMapFolder root rather than the
    ''' xml subfolder.
    ''' </summary>
    Private Sub SaveScreenRectangle()
        Dim myViewArea As RectLatLng = MainMap.CurrentViewArea
        Dim myExtent(4) As PNT2D
        myExtent(0).X = myViewArea.Left
        myExtent(0).Y = myViewArea.Bottom
        myExtent(1).X = myViewArea.Left
        myExtent(1).Y = myViewArea.Top
        myExtent(2).X = myViewArea.Right
        myExtent(2).Y = myViewArea.Top
        myExtent(3).X = myViewArea.Right
        myExtent(3).Y = myViewArea.Bottom
        myExtent(4).X = myViewArea.Left
        myExtent(4).Y = myViewArea.Bottom

        Dim myPG As New List(Of PointLatLng)
        myPG.Add(New PointLatLng(myExtent(0).Y, myExtent(0).X))
        myPG.Add(New PointLatLng(myExtent(1).Y, myExtent(1).X))
        myPG.Add(New PointLatLng(myExtent(2).Y, myExtent(2).X))
        myPG.Add(New PointLatLng(myExtent(3).Y, myExtent(3).X))
        myPG.Add(New PointLatLng(myExtent(0).Y, myExtent(0).X))

        Dim myDs As DataSet = SaveBufferXML(myExtent)

        If Not myDs Is Nothing Then

            Dim myResult As String = "currentmapview"

            If myResult <> "" Then

                ' Height and elevation are left blank because no dialog supplies them here.
                myDs.Tables(0).Rows(0).Item("height") = ""
                myDs.Tables(0).Rows(0).Item("elev") = ""

                Dim myXml As String = g_ZTMapFolder & "\" & myResult & ".shp.gse.xml"
                myDs.WriteXml(myXml, XmlWriteMode.WriteSchema)

            End If
        End If

    End Sub

    Private Sub frmZMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the position and zoom into globals so the next StartMap can restore the zoom.
        ' Errors are swallowed so they cannot stop the form from closing.
        Try
            m_UserDem = Nothing
            g_ZMapLat = MainMap.Position.Lat
            g_ZMapLng = MainMap.Position.Lng
            g_ZMapZoom = MainMap.Zoom
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MainMap_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMap.MouseDoubleClick
    End Sub

    Private Sub MainMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMap.MouseDown

        ' Only a left press clears the drag flag. OnMapDrag sets it again if the press turns into
        ' a drag, and MouseUp then ignores the release.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_isDragging = False
        End If

    End Sub

    Private Sub MainMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMap.MouseMove
        Dim myCoord As String
        Dim myLat, myLon As GPS.Coordinate

        myCoord = ""
        ' Shows the cursor's latitude and longitude with six decimals, followed by the UTM zone at
        ' that point.
        myCoord = Format(MainMap.FromLocalToLatLng(e.X, e.Y).Lat, "0.000000") & ", "
        myCoord = myCoord & Format(MainMap.FromLocalToLatLng(e.X, e.Y).Lng, "0.000000")

        myLat = New GPS.Coordinate(MainMap.FromLocalToLatLng(e.X, e.Y).Lat, GPS.CoordinateType.Latitude)
        myLon = New GPS.Coordinate(MainMap.FromLocalToLatLng(e.X, e.Y).Lng, GPS.CoordinateType.Longitude)

        Dim myUTM As New GPS.UTM(myLat, myLon)
        statusLatLng.Text = (myCoord & ", UTM=" & myUTM.Zone.ToString)

        myLat = Nothing
        myLon = Nothing
        myUTM = Nothing
    End Sub

    ''' <summary>
    ''' Matches route names without regard to case and removes only the first match.
    ''' </summary>
    Private Sub RemoveRTbyID(ByVal argOverlay As GMapOverlay, ByVal argID As String)

        For Each myRoute As GMapRoute In argOverlay.Routes
            If myRoute.Name.ToLower = argID.ToLower Then
                argOverlay.Routes.Remove(myRoute)
                ' Leaving the loop right after the removal keeps the enumeration from continuing
                ' over a collection that has just changed.
                Exit For
            End If
        Next
    End Sub

    Private Sub MainMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMap.MouseUp
        ' Releases that end a drag are ignored, so panning never places a point or opens a dialog.
        If m_isDragging = False Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                'add point feature
                m_PickPnt.Position = MainMap.FromLocalToLatLng(e.X, e.Y)
                m_PickPnt.IsVisible = True
                m_PickPnt.ToolTipText = "Location"
                m_PickPnt.ToolTipMode = MarkerTooltipMode.Always
                m_PickPnt.ToolTip.Fill = Brushes.LightBlue

                Dim myelev As String = ""
                ' While a user DEM is active and loaded, it gives the elevation and no web lookup
                ' is made.
                If Me.chkDemActive.Checked And Not (m_UserDem Is Nothing) Then
                    ' The click position is projected into the DEM's own coordinate system before
                    ' its value is read.
                    Dim myPNT As PNT2D = NAD83toPROJ4(m_PickPnt.Position.Lng, m_PickPnt.Position.Lat, m_UserDem.Proj4)
                    myelev = m_UserDem.GetDemValue(myPNT.X, myPNT.Y)
                Else
                    myelev = GetKYAPEDElevation(m_PickPnt.Position.Lat.ToString, m_PickPnt.Position.Lng.ToString)
                End If
                ' The "Location" text is replaced only by an elevation above zero, rounded to two
                ' decimals; for example, "812.3" shows as "812.30". Zero, negative or non-numeric
                ' results keep "Location".
                If Val(myelev) > 0 Then
                    m_PickPnt.ToolTipText = Format(Val(myelev), "0.00")
                End If
                Me.linkNationalMap.Visible = True
                If Me.chkAutoDraw.Checked = True Then
                    ' With auto draw on, each placed point immediately runs Button2's handler as
                    ' if the button had been clicked.
                    Button2_Click(Button2, New System.EventArgs)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then

                'find any feature in overlay or overlay 2
                Me.m_SelOverlay.Markers.Clear()
                ' The ID list is emptied before the search, and its first entry is read further
                ' down when a non-"line_" feature is found.
                Me.m_IDMarkersList.Clear()
                ' The dashboard overlay is searched first; the reference overlay is searched only
                ' when nothing is found here.
                Dim myMarker As GMapMarker = Me.FindMarkerFeature(MainMap.FromLocalToLatLng(e.X, e.Y), New GMap.NET.GPoint(e.X, e.Y), m_DashOverlay)

                If myMarker Is Nothing = False Then

                    Dim myID As String = CType(myMarker.Tag, String)

                    If myID.StartsWith("line_") Then 'selected shape file feature 
                        Dim myFrm As New frmEditNotes
                        myFrm.StartPosition = FormStartPosition.CenterParent

                        ' The dialog opens with the marker's current tooltip state. "Move to pick
                        ' point" (CheckBox2) is enabled only while a pick point is shown, and the
                        ' color and width controls are disabled for dashboard features.
                        If myMarker.ToolTipMode = MarkerTooltipMode.Always Then
                            myFrm.CheckBox1.Checked = True
                        Else
                            myFrm.CheckBox1.Checked = False
                        End If

                        If m_PickPnt.IsVisible = True Then
                            myFrm.CheckBox2.Enabled = True
                        Else
                            myFrm.CheckBox2.Enabled = False
                        End If

                        myFrm.TextBox1.Text = myMarker.ToolTipText
                        myFrm.ComboBox1.SelectedIndex = 0
                        myFrm.ComboBox1.Enabled = False
                        myFrm.NumericUpDown1.Enabled = False

                        myFrm.ShowDialog()

                        ' A delete removes the route first, then the marker, since both carry the
                        ' same id.
                        If myFrm.markerDelete = True Then
                            'remove route with ID
                            RemoveRTbyID(m_DashOverlay, CType(myMarker.Tag, String))
                            Me.m_DashOverlay.Markers.Remove(myMarker)

                        Else
                            If myFrm.CheckBox1.Checked Then
                                myMarker.ToolTipMode = MarkerTooltipMode.Always
                            Else
                                myMarker.ToolTipMode = MarkerTooltipMode.Never
                            End If

                            If myFrm.CheckBox2.Checked Then
                                myMarker.Position = New PointLatLng(m_PickPnt.Position.Lat, m_PickPnt.Position.Lng)
                            End If
                            myMarker.ToolTipText = myFrm.TextBox1.Text
                        End If

                        myFrm.Dispose()
                        myFrm = Nothing
                        Return

                    End If

                    ' For features without the "line_" prefix, the grid row whose muid_g matches
                    ' the marker's id is selected. A highlight marker is then placed at the first
                    ' entry of m_IDMarkersList.
                    For Each myRow As DataGridViewRow In Me.DataGridView1.Rows
                        If myRow.Cells.Item("muid_g").Value = myID Then
                            Me.DataGridView1.CurrentCell = myRow.Cells.Item(0)
                            myRow.Selected = True
                            Exit For
                        End If
                    Next
                    Dim myRT As New GMapMarker_GeoSearch(m_IDMarkersList.Item(0).Position)
                    Me.m_SelOverlay.Markers.Add(myRT)

                Else

                    myMarker = Me.FindMarkerFeature(MainMap.FromLocalToLatLng(e.X, e.Y), New GMap.NET.GPoint(e.X, e.Y), m_RefOverlay)
                    If myMarker Is Nothing = False Then

                        Dim myID As String = CType(myMarker.Tag, String)

                        If myID.StartsWith("line_") Then 'selected shape file feature 
                            Dim myFrm As New frmEditNotes
                            myFrm.StartPosition = FormStartPosition.CenterParent

                            If myMarker.ToolTipMode = MarkerTooltipMode.Always Then
                                myFrm.CheckBox1.Checked = True
                            Else
                                myFrm.CheckBox1.Checked = False
                            End If

                            If m_PickPnt.IsVisible = True Then
                                myFrm.CheckBox2.Enabled = True
                            Else
                                myFrm.CheckBox2.Enabled = False
                            End If

                            myFrm.TextBox1.Text = myMarker.ToolTipText
                            ' Routes are named with the id, so the matching route supplies the
                            ' stroke width and color name shown in the dialog.
                            Dim mysel As GMapRoute = FindRoutebyID(m_RefOverlay, myID.ToLower)

                            If Not mysel Is Nothing Then
                                myFrm.SetColorandWidth(mysel.Stroke.Width, mysel.Stroke.Color.Name.ToString)
                            End If

                            myFrm.ShowDialog()

                            If myFrm.markerDelete = True Then
                                'remove route with ID
                                RemoveRTbyID(m_RefOverlay, CType(myMarker.Tag, String))
                                Me.m_RefOverlay.Markers.Remove(myMarker)
                            Else
                                If myFrm.CheckBox1.Checked Then
                                    myMarker.ToolTipMode = MarkerTooltipMode.Always
                                Else
                                    myMarker.ToolTipMode = MarkerTooltipMode.Never
                                End If

                                If myFrm.CheckBox2.Checked Then
                                    myMarker.Position = New PointLatLng(m_PickPnt.Position.Lat, m_PickPnt.Position.Lng)
                                End If

                                myMarker.ToolTipText = myFrm.TextBox1.Text

                                ' The new color and width are applied only when a matching route
                                ' was found.
                                If Not mysel Is Nothing Then
                                    SetLineColorWidth(m_RefOverlay, myID, myFrm.NumericUpDown1.Value, myFrm.ComboBox1.Text)
                                End If

                            End If

                            myFrm.Dispose()
                            myFrm = Nothing
                            Return

                        End If
                    End If

                End If
            End If
        End If
        ' The flag is reset after every handled release; the dialog branches return early, but
        ' they are only reached when the flag is already False.
        m_isDragging = False
    End Sub

    Private Sub MainMap_OnMapDrag() Handles MainMap.OnMapDrag
        m_isDragging = True
    End Sub

    Private Sub MainMap_OnMapZoomChanged() Handles MainMap.OnMapZoomChanged
        ' At zoom 14 and above, every reference and dashboard marker is shown. Below 14, dashboard
        ' markers are hidden, and reference markers are hidden unless their tag starts with
        ' "line_" or "note_". Those keep whatever visibility they already had, and markers without
        ' a tag are hidden.
        statusZM.Text = "ZM: " & MainMap.Zoom.ToString
        If MainMap.Zoom >= 14 Then
            For Each myRefMarker As GMapMarker In Me.m_RefOverlay.Markers
                myRefMarker.IsVisible = True
            Next
            For Each myDashMarker As GMapMarker In Me.m_DashOverlay.Markers
                myDashMarker.IsVisible = True
            Next

        Else
            For Each myRefMarker As GMapMarker In Me.m_RefOverlay.Markers
                If Not myRefMarker.Tag Is Nothing Then
                    If CType(myRefMarker.Tag, String).StartsWith("line_") Then
                        'ignore selected shape file item
                    ElseIf CType(myRefMarker.Tag, String).StartsWith("note_") Then
                    Else
                        myRefMarker.IsVisible = False
                    End If
                Else
                    myRefMarker.IsVisible = False
                End If
            Next
            For Each myDashMarker As GMapMarker In Me.m_DashOverlay.Markers
                myDashMarker.IsVisible = False
            Next
        End If
        UpdateMapDistanceLabel()

    End Sub

    Private Sub UpdateMapDistanceLabel()
        ' Measurement runs only while the layout is open.
        If m_LayoutOpen = False Then Exit Sub
        Dim mydis As Double
        Dim cordArr(1) As PNT2D
        ' Both points share the top-left latitude, so the measurement runs along the top edge of
        ' the view, from its left side to its right side.
        cordArr(0).X = Me.MainMap.CurrentViewArea.LocationTopLeft.Lng
        cordArr(0).Y = Me.MainMap.CurrentViewArea.LocationTopLeft.Lat
        cordArr(1).Y = Me.MainMap.CurrentViewArea.LocationTopLeft.Lat
        cordArr(1).X = Me.MainMap.CurrentViewArea.LocationRightBottom.Lng
        mydis = MeasureDistanceLL2(cordArr)

    End Sub

    Private Sub MainMap_OnPositionChanged(ByVal point As GMap.NET.PointLatLng) Handles MainMap.OnPositionChanged
        ' Panning does not change the zoom, but the label and distance are refreshed here as well.
        statusZM.Text = "ZM: " & MainMap.Zoom.ToString
        UpdateMapDistanceLabel()
    End Sub

End Class
