' Handles map form actions: saving the current view into defaults.ini, loading a .gse.xml feature
' file onto the map and the vertex list, and toggles for map provider, bearing, layer visibility
' and drawing flags. The handlers share m_GsOverlay (the working shapes), m_RefOverlay (brown
' reference routes and their cross markers), ListView1 (one row per vertex) and m_CurrentXMLName.
' Opening a file sets m_CurrentXMLName, and saving temporary lines later offers that name as the
' default. Saving writes the .shp.gse.xml suffix that opening strips, so a saved file reopens
' under the same name.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports ExifLib
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.Internals
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.WindowsForms.Markers
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Data
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

#Region "Save and Load to xml"
    ''' <summary>
    ''' Stores the centre of the current view as "lat,lon,zoom" under [LOCATION]. For example, a
    ''' centre of 37.5,-85.2 at zoom 20 is stored as "37.5,-85.2,19". The outer Try swallows any
    ''' error from reading the ini file or the map state without a message.
    ''' </summary>
    Private Sub butSaveLocation_Click_1(sender As Object, e As EventArgs) Handles butSaveLocation.Click
        Try
            Dim strData As String = ReadINI(g_ZTMapFolder & "\defaults.ini", "[LOCATION]")
            Dim Lat As String = MainMap.CurrentViewArea.LocationMiddle.Lat.ToString
            Dim lon As String = MainMap.CurrentViewArea.LocationMiddle.Lng.ToString
            ' A zoom above 19 is stored as 19; otherwise the current map zoom is stored.
            If MainMap.Zoom > Val(19) Then
                strData = Lat & "," & lon & "," & 19
            Else
                strData = Lat & "," & lon & "," & MainMap.Zoom

            End If
            ' The global projection is reset here, and this value is what is written as [PROJ4],
            ' so any other projection saved before is replaced.
            g_ProjectionDefault = modJaldeLix.g_KYSZProj4
            ' The whole defaults.ini is rewritten. REFLAYER, HOTSPOT, MAXZOOM and MAPCACHE keep
            ' their earlier values; a missing MAXZOOM or MAPCACHE is written as 19 or True.
            Dim maxZoom As String = ReadINI(g_ZTMapFolder & "\defaults.ini", "[MAXZOOM]")
            Dim mapCache As String = ReadINI(g_ZTMapFolder & "\defaults.ini", "[MAPCACHE]")
            ' Sections are written in the order PROJ4, REFLAYER, HOTSPOT, MAXZOOM, MAPCACHE,
            ' LOCATION. LOCATION comes last and has no trailing line break.
            Dim output As String = "[PROJ4]" & vbCrLf & g_ProjectionDefault & vbCrLf &
                    "[REFLAYER]" & vbCrLf & ReadINI(g_ZTMapFolder & "\defaults.ini", "[REFLAYER]") & vbCrLf &
                    "[HOTSPOT]" & vbCrLf & ReadINI(g_ZTMapFolder & "\defaults.ini", "[HOTSPOT]") & vbCrLf
            output = output & "[MAXZOOM]" & vbCrLf & If(maxZoom = "", "19", maxZoom) & vbCrLf
            output = output & "[MAPCACHE]" & vbCrLf & If(mapCache = "", "True", mapCache) & vbCrLf

            output = output & "[LOCATION]" & vbCrLf & strData
            Try
                ' A write failure is reported to the user.
                File.WriteAllText(g_ZTMapFolder & "\defaults.ini", output)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Save Location", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads one feature file chosen by the user. Cancel leaves everything as it was. Otherwise the
    ''' vertex list and the working routes and polygons are cleared before the file is read, so a
    ''' file that fails to load leaves them empty.
    ''' </summary>
    Private Sub linkOpenXML_Click(sender As Object, e As EventArgs) Handles linkOpenXML.Click
        OpenFileDialog1.InitialDirectory = g_ZTMapFolder & "\xml"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Filter = "XML|*.gse.xml"

        If OpenFileDialog1.ShowDialog(g_Form) = Windows.Forms.DialogResult.Cancel Then
            g_Form.Cursor = Cursors.Default
            Exit Sub
        End If

        ListView1.Items.Clear()
        m_GsOverlay.Routes.Clear()
        m_GsOverlay.Polygons.Clear()

        g_Form.Cursor = Cursors.WaitCursor


        Dim dataFiles As String() = OpenFileDialog1.FileNames
        Dim strfilenamewext As String = ""
        Dim strfilenamewithouext As String

        strfilenamewext = OpenFileDialog1.FileName
        Dim strPath As String
        ' Whichever of the two suffixes remains in the returned name is removed, the longer one
        ' first. For example, "lot7.shp.gse.xml" becomes "lot7", where stripping ".gse.xml" first
        ' would leave "lot7.shp".
        GetFileName(strfilenamewext, strfilenamewithouext, strPath)
        strfilenamewithouext = strfilenamewithouext.Replace(".shp.gse.xml", "")
        strfilenamewithouext = strfilenamewithouext.Replace(".gse.xml", "")
        m_CurrentXMLName = strfilenamewithouext
        Dim ds As New DataSet()
        Dim xmlSettings As New XmlReaderSettings()
        ' With DTDs prohibited and no resolver, the reader does not expand DTD content or fetch
        ' external resources while parsing.
        xmlSettings.DtdProcessing = DtdProcessing.Prohibit
        xmlSettings.XmlResolver = Nothing
        Try
            Using xmlRdr As XmlReader = XmlReader.Create(strfilenamewext, xmlSettings)
                ' ReadSchema types the columns from the schema inline in the file. The code
                ' expects table 0 to hold the feature rows and table 1 to hold a row with the
                ' geometrytype.
                ds.ReadXml(xmlRdr, XmlReadMode.ReadSchema)
            End Using
            ' Reading this value inside the Try turns a missing table, row or column into the
            ' error message and an early exit.
            Dim geomTypeCheck As Object = ds.Tables(1).Rows(0)("geometrytype")
        Catch ex As Exception
            g_Form.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "Open XML", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' The Try above has checked that table 1 has a row with a geometrytype. The type is
        ' compared in lower case.
        If ds.Tables(1).Rows(0)("geometrytype").ToString().ToLower = "polygon" Then
            Dim myXMLLine As DataRow
            Dim tmpfeat As String
            Dim tmpRawPoints As String
            Dim aryPnt() As PNT2D
            Dim tmpraw As String

            ' GetPNTF returns points with X as longitude and Y as latitude. The first point is
            ' appended again to close the ring, so points A,B,C become A,B,C,A and the list gets
            ' four rows.
            For Each myXMLLine In ds.Tables(0).Rows

                tmpRawPoints = myXMLLine("geometry")
                aryPnt = GetPNTF(tmpRawPoints)


                tmpfeat = "line_" & Guid.NewGuid.ToString()
                Dim pnts As New List(Of PointLatLng)
                For iTemp As Integer = 0 To aryPnt.Length - 1
                    pnts.Add(New PointLatLng(aryPnt(iTemp).Y, aryPnt(iTemp).X))
                Next
                pnts.Add(New PointLatLng(aryPnt(0).Y, aryPnt(0).X))


                Dim mr As New GMap.NET.WindowsForms.GMapRoute(pnts, tmpfeat)
                mr.Stroke.Color = Color.Green
                mr.Stroke.Width = 2
                m_GsOverlay.Routes.Add(mr)


                For Each plll As PointLatLng In pnts
                    ' Numbering follows the list's current count, so it continues across features.
                    ' Because tmpraw is fixed at "0", the fourth column is always NoData.
                    Dim itm As ListViewItem = ListView1.Items.Add((ListView1.Items.Count + 1).ToString)
                    itm.SubItems.Add(Format(plll.Lat, "0.000000"))
                    itm.SubItems.Add(Format(plll.Lng, "0.000000"))

                    tmpraw = "0"

                    If Val(tmpraw) > 0 Then
                        itm.SubItems.Add(tmpraw)
                    Else
                        itm.SubItems.Add("NoData")
                    End If


                    itm.Checked = True
                Next

                ' The route built above is used only to fill the list. It is removed before
                ' DrawLine("") runs, and later steps read m_GsOverlay.Polygons(0), which must
                ' exist by then.
                m_GsOverlay.Routes.Clear()
                DrawLine("")

                ' Raw WKT replaces the list only when the file holds exactly one feature. The list
                ' is cleared only after parsing, so if reading or parsing throws, the list is kept.
                If ds.Tables(0).Rows.Count = 1 Then
                    If DataTableColumnExists(ds.Tables(0), "rawwkt") Then
                        Try
                            ' When this runs, myXMLLine is the only row. Raw WKT values are listed
                            ' unformatted as Y, X, Z, unlike the six-decimal rows above.
                            tmpraw = myXMLLine("rawwkt")

                            If tmpraw <> "" Then
                                Dim mypl2d() As PNT2D = GeoListtoPolygon(tmpraw)
                                ListView1.Items.Clear()
                                Dim txc As Integer = 0
                                For Each mp2d As PNT2D In mypl2d
                                    txc += 1
                                    Dim itmatxc As ListViewItem = ListView1.Items.Add(txc.ToString)
                                    itmatxc.SubItems.Add(mp2d.Y.ToString)
                                    itmatxc.SubItems.Add(mp2d.X.ToString)
                                    itmatxc.SubItems.Add(mp2d.Z.ToString)
                                    itmatxc.Checked = True
                                Next
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
                ' Button4_Click is called directly as part of the load. Afterwards polygon 0 of
                ' the working overlay is read.
                Button4_Click(Button4, New EventArgs())
                ' With auto draw off, a brown reference copy of polygon 0 and a cross marker at
                ' its centroid are added to m_RefOverlay. The marker's Tag holds the route's
                ' generated name, which ties the two together. Any failure silently skips the
                ' reference drawing.
                If chkAutoDraw.Checked = False Then
                    Try
                        Dim refRoute As New GMap.NET.WindowsForms.GMapRoute(m_GsOverlay.Polygons(0).Points, "")
                        tmpfeat = "line_" & Guid.NewGuid.ToString()
                        m_RefOverlay.Routes.Add(refRoute)
                        refRoute.Name = tmpfeat
                        refRoute.Stroke.Color = Color.SaddleBrown
                        refRoute.Stroke.Width = 1
                        ' We need to get a center of the line--------------------------------
                        Dim ll2dTRaw As List(Of PNT2D) = ConvertPointLLtoPNTUTM(refRoute.Points)
                        Dim ll2d As List(Of PNT2D) = ConvertPointLLtoPNT2D(refRoute.Points)
                        Dim cpnt As PNT2D = FindCentroid2(ll2d.ToArray)

                        Dim loc = New GMap.NET.PointLatLng(cpnt.Y, cpnt.X)
                        Dim marker As New GMapMarkerCross(loc)
                        marker.Tag = refRoute.Name
                        ' With the tooltip mode set to Never, the measurement text is stored on
                        ' the marker but not shown on hover.
                        marker.ToolTipMode = MarkerTooltipMode.Never
                        marker.ToolTipText = "Length (FT): " & Format(MeasureDistance2(ll2dTRaw.ToArray), "0.00")
                        Dim dbarea As Double = GetArea2D(ll2dTRaw.ToArray)
                        marker.ToolTipText = marker.ToolTipText & vbCrLf & "Area (SF): " & Format(dbarea, "0.00")
                        marker.ToolTip.Font = New Font("Arial", 9)
                        marker.Pen = System.Drawing.Pens.SaddleBrown
                        m_RefOverlay.Markers.Add(marker)


                    Catch ex As Exception

                    End Try

                End If

                ' Each feature zooms the map to polygon 0. With several features, the final zoom
                ' over the working overlay replaces these views.
                Dim routepnts As List(Of PointLatLng) = m_GsOverlay.Polygons(0).Points


                ' This route exists only to give ZoomAndCenterRoute something to frame. It is
                ' never added to an overlay.
                Dim r1 As New GMap.NET.WindowsForms.GMapRoute(routepnts, "")
                Me.MainMap.ZoomAndCenterRoute(r1)
                r1 = Nothing


            Next
        End If
        ' The polyline branch repeats the polygon steps with these differences: no closing point,
        ' a route named "pline", no Button4_Click, no reference copy and no per-feature zoom. Only
        ' one branch can match. Any other geometry type draws nothing, but the list and overlays
        ' have already been cleared.
        If ds.Tables(1).Rows(0)("geometrytype").ToString().ToLower = "polyline" Then
            Dim myXMLLine As DataRow
            Dim tmpRawPoints As String
            Dim aryPnt() As PNT2D
            Dim tmpraw As String

            For Each myXMLLine In ds.Tables(0).Rows

                tmpRawPoints = myXMLLine("geometry")
                aryPnt = GetPNTF(tmpRawPoints)


                Dim pnts As New List(Of PointLatLng)
                For iTemp As Integer = 0 To aryPnt.Length - 1
                    pnts.Add(New PointLatLng(aryPnt(iTemp).Y, aryPnt(iTemp).X))
                Next
                Dim mr As New GMap.NET.WindowsForms.GMapRoute(pnts, "pline")
                mr.Stroke.Color = Color.Green
                mr.Stroke.Width = 2
                m_GsOverlay.Routes.Add(mr)
                For Each plll As PointLatLng In pnts
                    Dim itm As ListViewItem = ListView1.Items.Add((ListView1.Items.Count + 1).ToString)
                    itm.SubItems.Add(Format(plll.Lat, "0.000000"))
                    itm.SubItems.Add(Format(plll.Lng, "0.000000"))

                    tmpraw = "0"

                    If Val(tmpraw) > 0 Then
                        itm.SubItems.Add(tmpraw)
                    Else
                        itm.SubItems.Add("NoData")
                    End If


                    itm.Checked = True

                Next

                m_GsOverlay.Routes.Clear()
                DrawLine("")

                ' Same rule as for polygons: raw WKT replaces the list only for a single feature,
                ' and it is parsed with GeoListtoPolygon here too.
                If ds.Tables(0).Rows.Count = 1 Then
                    If DataTableColumnExists(ds.Tables(0), "rawwkt") Then
                        Try
                            tmpraw = myXMLLine("rawwkt")

                            If tmpraw <> "" Then
                                Dim mypl2d() As PNT2D = GeoListtoPolygon(tmpraw)
                                ListView1.Items.Clear()
                                Dim txc As Integer = 0
                                For Each mp2d As PNT2D In mypl2d
                                    txc += 1
                                    Dim itmatxc As ListViewItem = ListView1.Items.Add(txc.ToString)
                                    itmatxc.SubItems.Add(mp2d.Y.ToString)
                                    itmatxc.SubItems.Add(mp2d.X.ToString)
                                    itmatxc.SubItems.Add(mp2d.Z.ToString)
                                    itmatxc.Checked = True
                                Next
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If

            Next

        End If

        ' Frames every route in the working overlay, identified by its Id.
        MainMap.ZoomAndCenterRoutes(m_GsOverlay.Id)

        g_Form.Cursor = Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' The info panel's visibility follows the check state, and the icon is swapped to match.
    ''' </summary>
    Private Sub butHideTools_CheckedChanged(sender As Object, e As EventArgs) Handles butHideTools.CheckedChanged
        paninfo.Visible = butHideTools.Checked

        If butHideTools.Checked = True Then
            butHideTools.Image = My.Resources.checkbox
        Else
            butHideTools.Image = My.Resources.checkbox_unchecked
        End If
    End Sub
    Private Sub butHideTools_Click(sender As Object, e As EventArgs) Handles butHideTools.Click
    End Sub
    ''' <summary>
    ''' Opens the help document through the shell, so the system's default handler for the link
    ''' runs. The Process object is disposed right after Start, and the code does not wait for the
    ''' viewer.
    ''' </summary>
    Private Sub butHelp_Click(sender As Object, e As EventArgs) Handles butHelp.Click
        Dim development As New Process()
        development.StartInfo.FileName = ("https://help.example/Roadmap_ZMap.pdf")
        development.StartInfo.UseShellExecute = True
        development.Start()
        development.Dispose()

        development = Nothing
    End Sub
    ''' <summary>
    ''' Recomputes every vertex of polygon 0 after the first. cGeometry works from each vertex's
    ''' pixel distance to vertex 0 and a fixed 30 degree angle (about 0.5236 rad), and the anchor
    ''' stays at vertex 0 throughout. Both LocalPoints and Points are replaced in place, so the
    ''' screen and geographic coordinates stay in step. The computed doubles become whole pixels in
    ''' the GPoint.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim layerPoints As List(Of GPoint) = m_GsOverlay.Polygons(0).LocalPoints
        Dim layerPnts As List(Of PointLatLng) = m_GsOverlay.Polygons(0).Points

        Dim oldPOint As GPoint = layerPoints(0)


        Dim oldPOint2d As New PNT2D
        oldPOint2d.X = oldPOint.X
        oldPOint2d.Y = oldPOint.Y

        For lc As Integer = 1 To layerPoints.Count - 1
            Dim seccond As GPoint = layerPoints(lc)

            Dim myPOint2d As New PNT2D
            myPOint2d.X = seccond.X
            myPOint2d.Y = seccond.Y

            Dim gcp As New cGeometry
            Dim linelenght As Double
            gcp.MSLineLength(linelenght, oldPOint2d.X, oldPOint2d.Y, myPOint2d.X, myPOint2d.Y)
            Dim px, py As Double
            gcp.MSLinePointCompute(px, py, linelenght, 30 * Math.PI / 180, oldPOint2d.X, oldPOint2d.Y, myPOint2d.X, myPOint2d.Y)

            Dim newPoint As New GPoint(px, py)
            layerPoints(lc) = newPoint
            Dim newPointLatLng As PointLatLng = MainMap.FromLocalToLatLng(newPoint.X, newPoint.Y)
            layerPnts(lc) = newPointLatLng

        Next
        MainMap.Refresh()
    End Sub

    Private Sub CalculateAlign()

    End Sub

    ''' <summary>
    ''' Clears only the working polygons and the vertex list. Routes, reference routes and markers
    ''' stay.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        m_GsOverlay.Polygons.Clear()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Compares route names in m_RefOverlay without regard to case and returns the first match, or
    ''' Nothing if no route matches.
    ''' </summary>
    Friend Function FindRefLinebyName(ByVal argName As String) As GMap.NET.WindowsForms.GMapRoute
        For Each glayer As GMap.NET.WindowsForms.GMapRoute In m_RefOverlay.Routes
            If glayer.Name.ToLower = argName.ToLower Then
                Return glayer
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Switches between the custom provider and OpenStreetMap. In both cases the cache mode is set
    ''' from g_MapCacheOn and the zoom limits are reset to 4 through 21. Choosing the custom map
    ''' also unchecks checkBox1.
    ''' </summary>
    Private Sub CustomMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomMapToolStripMenuItem.Click


        If CustomMapToolStripMenuItem.Checked = True Then
            checkBox1.Checked = False
            MainMap.MapProvider = KYArcGISMapProvider.Instance

            If g_MapCacheOn = True Then
                Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            Else
                Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerOnly
            End If
            Select Case g_CustomMap
                Case "imagery"
                    MainMap.MapProvider.Copyright = "Esri, DgitalGlobe, GeoEye, Earthstar Geographics, CNES/Airbus DS, USDA, USGS, AeroGRID, IGN, and the GIS User Community"
                Case "kentucky base map", "kyaped 2019 6 inch"
                    MainMap.MapProvider.Copyright = "Commonwealth of Kentucky"
                Case "tennessee imagery"
                    MainMap.MapProvider.Copyright = "State of Tennessee GIS"
            End Select

            CustomMapToolStripMenuItem.Image = My.Resources.checkbox
        Else
            MainMap.MapProvider = OpenStreetMapProvider.Instance

            If g_MapCacheOn = True Then
                Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerAndCache
            Else
                Singleton(Of GMaps).Instance.Mode = GMap.NET.AccessMode.ServerOnly
            End If
            CustomMapToolStripMenuItem.Image = My.Resources.checkbox_unchecked
        End If
        MainMap.MaxZoom = 21
        MainMap.MinZoom = 4
    End Sub
    ''' <summary>
    ''' GetBitMap(False) is expected to fill g_Bitmap. Any failure leaves the clipboard unchanged
    ''' and shows no message.
    ''' </summary>
    Private Sub CopyMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyMapToolStripMenuItem.Click
        Try
            GetBitMap(False)
            Clipboard.SetImage(g_Bitmap)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub MakeMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MakeMapToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' If SaveMultiRouteXML returns Nothing, nothing is saved. With no file opened yet, the default
    ''' name is "New" plus the current tick count. Whatever name the dialog returns, even an empty
    ''' one, becomes m_CurrentXMLName. An empty name skips the write. The schema is written so that
    ''' opening the file reads it back with ReadSchema.
    ''' </summary>
    Private Sub SaveTempLinesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveTempLinesToolStripMenuItem.Click
        Dim myds = SaveMultiRouteXML()
        If myds Is Nothing = False Then
            Dim myfrmSave As New frmSaveFeature
            If m_CurrentXMLName = "" Then
                m_CurrentXMLName = "New" & System.DateTime.Now.Ticks.ToString
            End If
            myfrmSave.TextBox1.Text = m_CurrentXMLName

            myfrmSave.ShowDialog()
            If myfrmSave.Cancel = False Then

                Dim newfilename As String = myfrmSave.TextBox1.Text
                m_CurrentXMLName = newfilename
                g_Form.Cursor = Cursors.WaitCursor
                If newfilename <> "" Then

                    Dim foutput As String = g_ZTMapFolder & "\xml\" & newfilename & ".shp.gse.xml"

                    myds.WriteXml(foutput, XmlWriteMode.WriteSchema)
                End If
                g_Form.Cursor = Cursors.Default
            End If
            myfrmSave.Dispose()
            myfrmSave = Nothing
        End If
    End Sub
    Private Sub chkAutoDraw_DragDrop(sender As Object, e As DragEventArgs) Handles chkAutoDraw.DragDrop
    End Sub
    Private Sub MainMap_MouseEnter(sender As Object, e As EventArgs) Handles MainMap.MouseEnter

    End Sub
    ''' <summary>
    ''' The g_Map flags set here and in the photo and pano handlers are read when the map draws.
    ''' Refresh repaints at once so a change shows immediately.
    ''' </summary>
    Private Sub chkNoImg_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoImg.CheckedChanged

        g_MapNoImage = chkNoImg.Checked
        MainMap.Refresh()
    End Sub
    Private Sub chkPhoto_CheckedChanged(sender As Object, e As EventArgs) Handles chkPhoto.CheckedChanged

        g_MapPhoto = chkPhoto.Checked

        MainMap.Refresh()


    End Sub
    Private Sub chkFan_CheckedChanged(sender As Object, e As EventArgs) Handles chkFan.CheckedChanged

    End Sub
    Private Sub chkPano_CheckedChanged(sender As Object, e As EventArgs) Handles chkPano.CheckedChanged

        g_MapPano = chkPano.Checked
        MainMap.Refresh()

    End Sub
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub
    Private Sub GetDeedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetDeedToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' Searches exactly two levels below argCloudMediaFolder for a directory whose path ends in "\"
    ''' plus argMUIDG. Only the path is lowered, so argMUIDG matches only when it is given in lower
    ''' case. Returns the first match, or "" when none is found.
    ''' </summary>
    Private Function FindCloudMediaFolder(ByVal argCloudMediaFolder As String, ByVal argMUIDG As String) As String
        Dim subdirectoryEntries As String() = Directory.GetDirectories(argCloudMediaFolder)

        For Each subdirectory As String In subdirectoryEntries
            Dim filesPath As String() = Directory.GetDirectories(subdirectory)

            For Each filePath As String In filesPath
                If filePath.ToLower.EndsWith("\" & argMUIDG) Then
                    Return filePath
                End If
            Next
        Next


        Return ""
    End Function

    Private Sub toolBearing_Click(sender As Object, e As EventArgs) Handles toolBearing.Click

    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text, so "90 deg" gives 90 and non-numeric text gives
    ''' bearing 0.
    ''' </summary>
    Private Sub toolBearing_KeyUp(sender As Object, e As KeyEventArgs) Handles toolBearing.KeyUp
        If e.KeyCode = Keys.Enter Then
            MainMap.Bearing = Val(toolBearing.Text)
        End If
    End Sub

    ''' <summary>
    ''' Only the key press is suppressed here. The control still commits its value and raises
    ''' ValueChanged.
    ''' </summary>
    Private Sub NumericUpDown1_KeyDown(sender As Object, e As KeyEventArgs) Handles NumericUpDown1.KeyDown

        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True           'turn off the annoying beep sound
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The north arrow is rotated by 360 minus the bearing to counter the map's rotation; a bearing
    ''' of 45 turns the image by 315. Each My.Resources access returns a new Bitmap, so disposing
    ''' the source does not affect later calls. The old image is disposed only after the new one is
    ''' assigned, so the PictureBox never shows a disposed image.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        MainMap.Bearing = Convert.ToSingle(NumericUpDown1.Value)
        Dim srcNorth As Bitmap = My.Resources.north2
        Dim north2 As Bitmap = RotateImage(srcNorth, New PointF(srcNorth.Width / 2, srcNorth.Height / 2), 360 - MainMap.Bearing)
        srcNorth.Dispose()
        Dim oldImage As Image = PictureBox2.Image
        PictureBox2.Image = north2
        If oldImage IsNot Nothing Then oldImage.Dispose()
        PictureBox2.SizeMode = PictureBoxSizeMode.Zoom
    End Sub

    Private Sub butQuickTip_Click(sender As Object, e As EventArgs) Handles butQuickTip.Click
    End Sub

    ''' <summary>
    ''' Shows or hides every working polygon together.
    ''' </summary>
    Private Sub chkBnd_CheckedChanged(sender As Object, e As EventArgs) Handles chkBnd.CheckedChanged
        For Each gPol As GMap.NET.WindowsForms.GMapPolygon In m_GsOverlay.Polygons
            gPol.IsVisible = chkBnd.Checked
        Next
        MainMap.Refresh()

    End Sub

    ''' <summary>
    ''' Only the reference routes follow this check box. The cross markers in m_RefOverlay keep
    ''' their own visibility.
    ''' </summary>
    Private Sub chkTemp_CheckedChanged(sender As Object, e As EventArgs) Handles chkTemp.CheckedChanged
        For Each glay As GMap.NET.WindowsForms.GMapRoute In m_RefOverlay.Routes
            glay.IsVisible = chkTemp.Checked
        Next
        MainMap.Refresh()
    End Sub
End Class
