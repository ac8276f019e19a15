' Maintains the map's drawing overlays: it hides and removes temporary line and note items,
' restyles one line route, and rebuilds the dashboard overlay from the grid's rows. Each Clear
' method runs in two phases. It first hides the matching items, then counts the hidden items with
' the "line_" or "note_" prefix and removes them one by one. DrawDashOverlay reads each row's
' geolist text to pick a shape type. It adds points, routes and cross markers to m_DashOverlay,
' then refreshes MainMap so the rebuilt overlay is shown.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Drawing.Drawing2D
Imports GMap.NET.Internals
Imports GeoidHeights

Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

#Region "NOTES and Dashboard DRAWINGs"

    Friend Sub ClearLineRoutes(ByVal argOverlay As GMapOverlay, ByVal argLineID As String)

        Dim lineCount, dashcnt, i, j, k, l, x, y, z As Integer

        ' A non-empty id hides only the route whose name equals it exactly; an empty id hides
        ' every route whose name starts with "line_".
        If argLineID <> "" Then
            For x = 0 To argOverlay.Routes.Count - 1
                If argOverlay.Routes(x).Name.ToString = argLineID Then argOverlay.Routes(x).IsVisible = False
            Next
        Else
            For x = 0 To argOverlay.Routes.Count - 1
                If argOverlay.Routes(x).Name.ToString.StartsWith("line_") Then argOverlay.Routes(x).IsVisible = False
            Next
        End If

        ' Only hidden routes with the "line_" prefix are counted and removed, including ones
        ' hidden by earlier calls; an exact-id route without that prefix stays hidden but is kept
        ' in the collection.
        lineCount = 0

        For x = 0 To argOverlay.Routes.Count - 1
            If argOverlay.Routes(x).Name.ToString.StartsWith("line_") Then
                If argOverlay.Routes(x).IsVisible = False Then
                    lineCount += 1
                End If
            End If
        Next

        ' Each pass rescans from index 0 and removes only the first hidden match, so RemoveAt
        ' never shifts an index the loop still relies on. For example, with [line_a hidden, x,
        ' line_b hidden] the count is 2: pass one removes index 0, and pass two finds line_b at
        ' index 1.
        For i = 0 To lineCount - 1
            For j = 0 To argOverlay.Routes.Count - 1
                If argOverlay.Routes(j).Name.ToString.StartsWith("line_") Then
                    If argOverlay.Routes(j).IsVisible = False Then
                        argOverlay.Routes.RemoveAt(j)
                        Exit For
                    End If
                End If
            Next
        Next

    End Sub

    Friend Sub SetLineColorWidth(ByVal argOverlay As GMapOverlay, ByVal argLineID As String, ByVal w As Integer, ByVal c As String)
        Dim lineCount, i, j As Integer
        ' The route name is lower-cased but argLineID is not, so the id must be passed in lower
        ' case to match; an empty id changes nothing.
        If argLineID <> "" Then
            For lineCount = 0 To argOverlay.Routes.Count - 1
                If argOverlay.Routes(lineCount).Name.ToLower = argLineID Then
                    ' The width is set even when the colour name is not one of the five listed; in
                    ' that case the stroke keeps its current colour.
                    argOverlay.Routes(lineCount).Stroke.Width = w
                    Select Case c.ToLower
                        Case "brown"
                            argOverlay.Routes(lineCount).Stroke.Color = System.Drawing.Color.SaddleBrown
                        Case "black"
                            argOverlay.Routes(lineCount).Stroke.Color = System.Drawing.Color.Black
                        Case "yellow"
                            argOverlay.Routes(lineCount).Stroke.Color = System.Drawing.Color.Yellow
                        Case "red"
                            argOverlay.Routes(lineCount).Stroke.Color = System.Drawing.Color.Red
                        Case "cyan"
                            argOverlay.Routes(lineCount).Stroke.Color = System.Drawing.Color.Cyan
                    End Select
                    ' Only the first matching route is restyled.
                    Exit Sub
                End If
            Next
        Else

        End If

    End Sub

    Friend Sub ClearLineMarkers(ByVal argOverlay As GMapOverlay, ByVal argLineID As String)

        Dim lineCount, dashcnt, i, j, k, l, x, y, z As Integer

        ' Every marker must have a non-null Tag, because Tag.ToString on Nothing raises a
        ' NullReferenceException.
        If argLineID <> "" Then
            For x = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(x).Tag.ToString = argLineID Then argOverlay.Markers(x).IsVisible = False
            Next
        Else

            For x = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(x).Tag.ToString.StartsWith("line_") Then argOverlay.Markers(x).IsVisible = False
            Next

        End If

        ' Same count-then-remove scheme as ClearLineRoutes, keyed on marker Tag with the "line_"
        ' prefix.
        lineCount = 0

        For x = 0 To argOverlay.Markers.Count - 1
            If argOverlay.Markers(x).Tag.ToString.StartsWith("line_") Then
                If argOverlay.Markers(x).IsVisible = False Then
                    lineCount += 1
                End If
            End If
        Next

        ' Restarting the inner scan after each RemoveAt keeps the indexes valid as the list
        ' shrinks.
        For i = 0 To lineCount - 1
            For j = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(j).Tag.ToString.StartsWith("line_") Then
                    If argOverlay.Markers(j).IsVisible = False Then
                        argOverlay.Markers.RemoveAt(j)
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    Friend Sub ClearNoteMarkers(ByVal argOverlay As GMapOverlay, ByVal argNoteID As String)

        Dim lineCount, dashcnt, i, j, k, l, x, y, z As Integer

        ' Same two-phase scheme for note markers: an exact-tag hide or a prefix hide, followed by
        ' removal of hidden "note_" markers.
        If argNoteID <> "" Then
            For x = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(x).Tag.ToString = argNoteID Then argOverlay.Markers(x).IsVisible = False
            Next
        Else

            For x = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(x).Tag.ToString.StartsWith("note_") Then argOverlay.Markers(x).IsVisible = False
            Next

        End If

        lineCount = 0

        For x = 0 To argOverlay.Markers.Count - 1
            If argOverlay.Markers(x).Tag.ToString.StartsWith("note_") Then
                If argOverlay.Markers(x).IsVisible = False Then
                    lineCount += 1
                End If
            End If
        Next

        For i = 0 To lineCount - 1
            For j = 0 To argOverlay.Markers.Count - 1
                If argOverlay.Markers(j).Tag.ToString.StartsWith("note_") Then
                    If argOverlay.Markers(j).IsVisible = False Then
                        argOverlay.Markers.RemoveAt(j)
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    Friend Sub DrawDashOverlay()
        Dim g_pt, g_pt0 As PNT2D
        Dim g_pts() As PNT2D
        Dim objRow As DataRow
        Dim geolist As String

        Dim clsHotspot As GMapMarker_Hotspot

        ' All three collections are cleared first, so repeated calls rebuild the overlay instead
        ' of stacking duplicates.
        m_DashOverlay.Markers.Clear()
        m_DashOverlay.Routes.Clear()
        m_DashOverlay.Polygons.Clear()
        m_DashOverlay.IsVisibile = True

        Dim dt As DataTable
        ' The grid must be bound to a DataTable with geolist, xlong, ylat and muid_g columns;
        ' column 0 supplies the hotspot label.
        dt = DataGridView1.DataSource

        Dim ft, tagft As String
        ft = ""
        Dim line As GMap.NET.PointLatLng
        Dim route As GMapRoute

        Dim pntUTM() As PNT2D
        Dim cpnt As PNT2D

        For Each objRow In dt.Rows
            geolist = objRow.Item("geolist")
            ' The prefix tests run in order and are case-insensitive. "multilinestring" does not
            ' start with "linestring", so it reaches its own branch; any other text sets ft to ""
            ' and the row is skipped.
            If geolist.ToLower.StartsWith("point") Then
                ft = "point"
                ' Point rows take their coordinates from the xlong and ylat columns, not from the
                ' geolist text.
                g_pt.X = objRow.Item("xlong")
                g_pt.Y = objRow.Item("ylat")
            ElseIf geolist.ToLower.StartsWith("linestring") Then
                ft = "polyline"
                g_pts = GeoListtoPolyline(geolist)
            ElseIf geolist.ToLower.StartsWith("polygon") Then
                ft = "polygon"
                g_pts = GeoListtoPolygon(geolist)
            ElseIf geolist.ToLower.StartsWith("multilinestring") Then
                ft = "multipolyline"
                ' Multilinestring text is parsed by GeoListtoPolygon and is then drawn through the
                ' polyline branch.
                g_pts = GeoListtoPolygon(geolist)
            Else
                ft = ""
            End If

            Select Case ft
                Case "point"

                    ' PointLatLng takes latitude first, so Y is passed before X.
                    line = New GMap.NET.PointLatLng(g_pt.Y, g_pt.X)

                    clsHotspot = New GMapMarker_Hotspot(line, objRow.Item(0).ToString, 1)
                    m_DashOverlay.Markers.Add(clsHotspot)
                    ' The muid_g tag is the same value used as the route name below, which ties
                    ' each marker to its shape.
                    clsHotspot.Tag = objRow.Item("muid_g")

                Case "polyline", "multipolyline"

                    Dim ltmarkerpnts As New List(Of GMap.NET.PointLatLng)

                    For Each g_pt0 In g_pts
                        With ltmarkerpnts
                            .Add(New GMap.NET.PointLatLng(g_pt0.Y, g_pt0.X))
                        End With
                    Next

                    ' The length is measured on the converted copy of the points; the route itself
                    ' is drawn from the latitude/longitude list.
                    pntUTM = ConvertPointLLtoPNTUTM(ltmarkerpnts).ToArray
                    route = New GMapRoute(ltmarkerpnts, objRow.Item("muid_g"))

                    route.Stroke.Color = Color.Black
                    route.Stroke.Width = 1.0
                    ' Arrow caps at both ends mark the line as a dimension-style measurement.
                    route.Stroke.CustomEndCap = New AdjustableArrowCap(4, 4)
                    route.Stroke.CustomStartCap = New AdjustableArrowCap(4, 4)

                    ' The cross marker sits at the polyline midpoint, and hovering it shows the
                    ' measured length.
                    cpnt = GetMidPointofPolyline2(g_pts)

                    Dim marker0 As New GMapMarkerCross(New GMap.NET.PointLatLng(cpnt.Y, cpnt.X))
                    marker0.Pen = Pens.Black
                    marker0.Tag = objRow.Item("muid_g")
                    marker0.ToolTipText = "Length: " & MeasureDistance2(pntUTM)

                    m_DashOverlay.Routes.Add(route)
                    m_DashOverlay.Markers.Add(marker0)

                Case "polygon"

                    Dim ltmarkerpnts As New List(Of GMap.NET.PointLatLng)

                    For Each g_pt0 In g_pts
                        With ltmarkerpnts
                            .Add(New GMap.NET.PointLatLng(g_pt0.Y, g_pt0.X))
                        End With
                    Next
                    pntUTM = ConvertPointLLtoPNTUTM(ltmarkerpnts).ToArray
                    ' A polygon is drawn as an outline route rather than a filled GMap polygon, so
                    ' m_DashOverlay.Polygons stays empty.
                    route = New GMapRoute(ltmarkerpnts, objRow.Item("muid_g"))

                    route.Stroke.Color = Color.Black
                    route.Stroke.Width = 1.0

                    ' For polygons the cross marker goes at the centroid, and its tooltip shows
                    ' both perimeter length and area from the converted points.
                    cpnt = FindCentroid2(g_pts)

                    Dim marker0 As New GMapMarkerCross(New GMap.NET.PointLatLng(cpnt.Y, cpnt.X))
                    marker0.Pen = Pens.Black
                    marker0.Tag = objRow.Item("muid_g")
                    marker0.ToolTipText = "Length: " & MeasureDistance2(pntUTM).ToString() & vbCrLf & "Area: " & GetArea2D(pntUTM).ToString

                    m_DashOverlay.Routes.Add(route)
                    m_DashOverlay.Markers.Add(marker0)

            End Select

        Next

        ' The map is refreshed once after all rows are added, so the new overlay content is
        ' repainted.
        MainMap.Refresh()
    End Sub

#End Region

End Class
