' Handlers on the main form's dashboard that act on the DataTable bound to DataGridView1 and on
' the checked-item lists. The hydrant-flow and leak-loss handlers share one pattern: check that
' the needed columns exist, ask the user to confirm, compute a value for each row, then write it
' to the bound row and to the database by key. Other handlers filter the grid by a saved polygon,
' export a copy of the grid to a map folder as XML, CSV, GPKG and GeoJSON, and load inspection
' history into DataGridView12 when a tab is picked. Picking a history row lists its media files.
' State shared across handlers: panDashMedia.Tag holds the asset id, and GsGO_CS(False, "60")
' supplies the connection string.
Imports System.Data.SqlClient
Imports System.IO
Imports ExifLib
Imports Microsoft.VisualBasic.ApplicationServices
Imports Newtonsoft
Imports Newtonsoft.Json
Imports GsGoSQL
Imports GeoLib
Imports GsGoGenericPrint

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl8 As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Holds inspection history rows for the selected asset; its current row picks the media folder
    ''' that is listed in lsvMediaVersion.
    ''' </summary>
    Friend WithEvents DataGridView12 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Lists media files for the current history row; its Tag holds that row's folder path.
    ''' </summary>
    Friend WithEvents lsvMediaVersion As System.Windows.Forms.ListView

    ''' <summary>
    ''' Refuses to run while HasGCVWChecked reports a checked source in ListView2. Otherwise it
    ''' passes the checked items, as an array, to both workflow-summary builders.
    ''' </summary>
    Private Sub CreateWFSummaryViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateWFSummaryViewToolStripMenuItem.Click
        Dim bHasGCVW = HasGCVWChecked(ListView2)
        If bHasGCVW Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ' The upper bound is Count - 1, so with no items checked the bound is -1 and the array is
        ' empty.
        Dim arrSelectedLayers(ListView2.CheckedItems.Count - 1) As ListViewItem
        Dim k As Integer = 0
        For Each lvItem As ListViewItem In ListView2.CheckedItems
            arrSelectedLayers(k) = lvItem
            k += 1
        Next
        Dim clsWF = New clsWorkFlows
        clsWF.CreateGCVWWorkflowSummary(GsGO_CS(False, "60"), arrSelectedLayers)
        ' Gets the same connection string and layers as the call above, plus the extra argument
        ' "120".
        clsWF.CreateGCVWWorkflowSummaryRange(GsGO_CS(False, "60"), arrSelectedLayers, "120")
        clsWF = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DalneRexCloudReportBuilderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DalneRexCloudReportBuilderToolStripMenuItem.Click
        ' The dialog is modal, so Dispose runs only after the user closes it.
        Dim frm = New frmCreateViews
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub butHydrantCalcs_Click(sender As Object, e As EventArgs) Handles butHydrantCalcs.Click

    End Sub

    Private Sub FlowGPMToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FlowGPMToolStripMenuItem.Click
        Dim dt As DataTable
        Dim bCanUpdate As Boolean
        Dim sError As String
        dt = Nothing
        Try
            sError = ""
            dt = DataGridView1.DataSource
            If dt Is Nothing Then Exit Sub
            bCanUpdate = True
            ' Each check only clears the flag, so when several columns are missing the message
            ' still appears once.
            If Not DataTableColumnExists(dt, "fhcoeficient") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "fhdiameter") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "fhflowpressure") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "fhflowgpm") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "edittable") Then bCanUpdate = False
            If Not bCanUpdate Then
                MsgBox("FlowGPM columns missing", MsgBoxStyle.Critical, "DalneRex Go")
                Exit Sub
            End If
            If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Exit Sub
            ' As the dashboard's Update Flow GPM: rows with a flow pressure above 0, a missing or 0
            ' coefficient taken as 0.9 and diameter as 2.5; each row updated in its edittable by gsid.
            Dim clsHydrant As New clsHydrantCalc
            ' One connection serves every row; each update command is created and disposed per
            ' row.
            Using cn As New Odbc.OdbcConnection(GsGO_CS(False, "60"))
                cn.Open()
                For Each dr As DataRow In dt.Rows
                    ' Val gives 0 for empty or non-numeric text, so such rows are skipped and
                    ' their fhflowgpm is left as it was.
                    If Val(dr("fhflowpressure").ToString) > 0 Then
                        ' Example: a coefficient of "" becomes 0.9, while "0.85" is kept as 0.85.
                        clsHydrant.Hydrant_Coef = If(Val(dr("fhcoeficient").ToString) = 0, 0.9, Val(dr("fhcoeficient").ToString))
                        clsHydrant.Hydrant_Diameter = If(Val(dr("fhdiameter").ToString) = 0, 2.5, Val(dr("fhdiameter").ToString))
                        ' The bound row is changed before the database write, so the grid and the
                        ' table show the same value.
                        dr("fhflowgpm") = clsHydrant.CalculateHydrantFlow_GPM(Val(dr("fhflowpressure").ToString))
                        ' The target table comes from each row's edittable, so a grid that mixes
                        ' source tables updates each row in its own table.
                        Using cmd As New Odbc.OdbcCommand("update [" & dr("edittable").ToString & "] set fhflowgpm = ?, lastupdated = ? where gsid = ?", cn)
                            cmd.Parameters.AddWithValue("fhflowgpm", dr("fhflowgpm"))
                            cmd.Parameters.AddWithValue("lastupdated", DateTime.Now.ToString)
                            cmd.Parameters.AddWithValue("gsid", dr("gsid"))
                            ' Each row commits on its own. If a later row throws, the rows already
                            ' written stay updated and the empty Catch ends the loop with no
                            ' message.
                            cmd.ExecuteNonQuery()
                        End Using
                    End If
                Next
            End Using
            ' Rebinding shows the new fhflowgpm values.
            DataGridView1.DataSource = dt
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Flow20PSIToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Flow20PSIToolStripMenuItem.Click

    End Sub

    Private Sub RatingColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RatingColorToolStripMenuItem.Click

    End Sub


    ''' <summary>
    ''' After frmMessage confirms, deletes every row from each table checked in ListView1 (database
    ''' g_DB, schema dbo), then refreshes the table list.
    ''' </summary>
    Private Sub ClearCheckedTablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearCheckedTablesToolStripMenuItem.Click
        Dim sResponse As New frmMessage
        sResponse.label1.Text = "Are you sure you want to clear checked tables?"
        sResponse.ShowDialog()
        If Not sResponse.Cancel Then
            Me.Cursor = Cursors.WaitCursor

            Dim clsSQL As New clsSQLTools
            For Each lvItem As ListViewItem In ListView1.CheckedItems
                ' Doubling ] keeps a table name that contains ] inside the bracketed identifier of
                ' the delete statement; the second argument passes the name unescaped.
                clsSQL.UpdateODBCTable2(g_CS, g_DB & ".dbo.[" & lvItem.Text & "]", "delete from " & g_DB & ".dbo.[" & Replace(lvItem.Text, "]", "]]") & "]")
            Next
            Me.Cursor = Cursors.Default
            ' Calls the refresh button's handler directly so the list is rebuilt without deleted
            ' or changed entries going stale.
            RefreshTableList_Click(RefreshTableList, New EventArgs())
        End If
        sResponse.Dispose()
        sResponse = Nothing
    End Sub

    ''' <summary>
    ''' The first tab clears the history grid. Any other tab loads inspection rows for the asset id
    ''' in panDashMedia.Tag from the inspection table linked to the selected DataGridView1 row.
    ''' </summary>
    Private Sub TabControl8_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl8.SelectedIndexChanged
        ' Cleared first so no stale history shows when a later check exits early.
        DataGridView12.DataSource = Nothing
        If TabControl8.SelectedIndex = 0 Then
            DataGridView12.DataSource = Nothing
        Else
            If panDashMedia.Tag Is Nothing Then Exit Sub
            If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            Dim sMUID As String = CStr(panDashMedia.Tag)
            Dim sEditTable As String = ""
            Dim dgr As DataGridViewRow = DataGridView1.SelectedRows(0)
            ' edittable is read only when a column with that header text exists. Otherwise
            ' sEditTable stays "" and becomes just "inspection" below.
            For Each clmn As DataGridViewColumn In DataGridView1.Columns
                If clmn.HeaderText.ToLower = "edittable" Then
                    sEditTable = dgr.Cells("edittable").Value.ToString
                    Exit For
                End If
            Next
            ' Example: "watervalvevw" is lowercased, every "vw" becomes "lyr", and "inspection" is
            ' appended, giving "watervalvelyrinspection". A name already ending in inspection
            ' loads nothing.
            If Not sEditTable.ToLower.EndsWith("inspection") Then
                sEditTable = Replace(sEditTable.ToLower, "vw", "lyr")
                sEditTable += "inspection"
                ' The whole table is loaded first only so CheckIsDalneRexCloudHistory can decide
                ' which key column links history rows to the asset.
                Dim ds As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & sEditTable, sEditTable)

                If CheckIsDalneRexCloudHistory(ds) Then
                    ' When the history check passes, rows are matched on muid_g; otherwise on
                    ' linkid. Single quotes in the id are doubled in both queries.
                    ds = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & sEditTable & " where muid_g ='" & Replace(sMUID, "'", "''") & "'", sEditTable)
                Else
                    ds = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & sEditTable & " where linkid ='" & Replace(sMUID, "'", "''") & "'", sEditTable)
                End If

                ' The grid is bound only when a DataSet came back; otherwise it stays cleared.
                If Not ds Is Nothing Then

                    DataGridView12.DataSource = ds.Tables(0)
                End If
            Else
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Reads a polygon from the stored application setting and keeps only the grid rows whose
    ''' xlong/ylat point lies inside it. Clone copies only the schema, so matching rows are copied
    ''' value by value by column index.
    ''' </summary>
    Private Sub FilterbyMapBoundary_Click(sender As Object, e As EventArgs) Handles FilterbyMapBoundary.Click
        Dim sGeolist = GetSetting("DalneRex GO", "AM Tools", "ZToolsPolygon", "")

        If sGeolist = "" Then
            Exit Sub
        End If
        Dim polygon = GeoListtoPolygon(sGeolist)
        Dim dt As DataTable = DataGridView1.DataSource
        Dim dtNew = dt.Clone
        For Each dr As DataRow In dt.Rows
            ' Rows with empty or null coordinates are dropped from the result, not kept.
            If dr("xlong").ToString = "" Or dr("ylat").ToString = "" Then Continue For
            ' Non-numeric coordinate text makes CDbl throw, which ends the handler before the grid
            ' is replaced.
            Dim xlong = CDbl(dr("xlong"))
            Dim ylat = CDbl(dr("ylat"))
            ' x is passed as longitude and y as latitude.
            Dim IsInside = PointInPolygon2(polygon, xlong, ylat)
            If IsInside Then
                Dim r = dtNew.Rows.Add()
                For c = 0 To dt.Columns.Count - 1
                    r(c) = dr(c)
                Next
            Else

            End If
        Next
        DataGridView1.DataSource = dtNew
        ' The toolbar color change is the visible sign that the grid now shows a filtered subset.
        ToolStrip6.BackColor = Color.OrangeRed
    End Sub

    ''' <summary>
    ''' Exports a copy of the grid to Documents\...\Export\zmapbnd. It renames the geometry column
    ''' to geolist, derives label coordinates when none exist, writes XML with schema, converts to
    ''' CSV, GPKG and GeoJSON, and writes a stamp file.
    ''' </summary>
    Private Sub SendToMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendToMapToolStripMenuItem.Click
        'This function will copy the datatable to the web map folder as a geojson dataset.
        'get the target folder

        Dim sMapFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Export"
        CreateFolder(sMapFolder)
        sMapFolder &= "\zmapbnd"
        CreateFolder(sMapFolder)
        ' The folder is emptied before writing so files from an earlier export don't remain. An
        ' exit further down therefore leaves it empty.
        ClearFolder(sMapFolder)
        'get the datatable and clone it
        Dim dt As DataTable = DataGridView1.DataSource
        ' Copy takes both data and schema, so the renames and added columns below don't alter the
        ' table bound to the grid.
        Dim dtNew = dt.Copy
        dt = Nothing

        'do some quick prep
        'rename the geografield
        Dim bGeoFieldFound = True
        If DataTableColumnExists(dtNew, "geolist") Then
        Else
            If DataTableColumnExists(dtNew, "wkt") Then
                dtNew.Columns("wkt").ColumnName = "geolist"
                bGeoFieldFound = False
            End If
            If DataTableColumnExists(dtNew, "wkt_geometry") And bGeoFieldFound Then
                dtNew.Columns("wkt_geometry").ColumnName = "geolist"
                bGeoFieldFound = False
            End If
            If bGeoFieldFound Then
                MsgBox("Geolist field is missing.")
                Exit Sub
            End If
        End If
        'remove any existing geojson fields
        If DataTableColumnExists(dtNew, "geojson") Then dtNew.Columns.Remove("geojson")
        If DataTableColumnExists(dtNew, "geo") Then dtNew.Columns.Remove("geo")

        'check for xlat/ylong
        If DataTableColumnExists(dtNew, "xlong") Then
        ElseIf DataTableColumnExists(dtNew, "x1") Then
        Else
            dtNew.Columns.Add("xlong")
            dtNew.Columns.Add("ylat")
            For Each dr As DataRow In dtNew.Rows
                Dim pnts() As PNT2D = Nothing
                Dim labelPoint As PNT2D = Nothing
                Dim sGeolist As String = dr("geolist").ToString
                ' The prefixes are tested on lowercased text. Points are used as is, line types
                ' take the polyline midpoint, and polygon types take the centroid.
                If sGeolist.ToLower.StartsWith("point") Then
                    labelPoint = GeoListtoPNT2d(sGeolist)
                ElseIf sGeolist.ToLower.StartsWith("linestring") Then
                    pnts = GeoListtoPolyline(sGeolist)
                    labelPoint = GetMidPointofPolyline2(pnts)
                ElseIf sGeolist.ToLower.StartsWith("multilinestring") Then
                    ' Multilinestrings are parsed with the polygon parser but still placed at the
                    ' polyline midpoint.
                    pnts = GeoListtoPolygon(sGeolist)
                    labelPoint = GetMidPointofPolyline2(pnts)
                ElseIf sGeolist.ToLower.StartsWith("polygon") Then
                    pnts = GeoListtoPolygon(sGeolist)
                    labelPoint = FindCentroid2(pnts)
                ElseIf sGeolist.ToLower.StartsWith("multipolygon") Then
                    pnts = GeoListtoMultipolygon(sGeolist)
                    labelPoint = FindCentroid2(pnts)
                End If

                dr("xlong") = labelPoint.X
                dr("ylat") = labelPoint.Y
            Next
        End If

        'output the final datatable to the webmap folder
        Dim ds As DataSet = New DataSet
        ds.Tables.Add(dtNew.Copy)
        ' WriteSchema stores the column types along with the data, so the XML can be read back
        ' with the same schema.
        ds.WriteXml(sMapFolder & "\zmapbnd.xml", XmlWriteMode.WriteSchema)
        'for now changing mode from geojson to json using csv
        Dim sGeoFile As String
        Dim sGeoFilePath As String
        GetFileName(sMapFolder & "\zmapbnd.xml", sGeoFile, sGeoFilePath)

        If Not sMapFolder = "" Then
            ' The order matters: the CSV is written first, the GPKG is built from the folder, and
            ' the GeoJSON step is given zmapbnd.gpkg, the name the previous step is expected to
            ' produce.
            ExportXMLtoCSV(sMapFolder, "zmapbnd", ds.Tables(0), True, True)
            ProcessCSVtoGPKG(sMapFolder, "")
            ProcessGPKGtoGeoJSON(sMapFolder, sMapFolder & "\zmapbnd.gpkg")
        End If
        ' Example stamp: "updated: <now>: Leaks", plus ": <filter>" when butViewFilter.Tag is set.
        ' The table name comes through Copy unchanged.
        Dim sText As String = "updated: " & Date.Now.ToString & ": " & ds.Tables(0).TableName
        If Not butViewFilter.Tag Is Nothing Then
            sText &= ": " & butViewFilter.Tag.ToString
        End If
        File.WriteAllText(sMapFolder & "\zmapbnd.txt", sText)
    End Sub

    Private Sub ClearMapFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearMapFilterToolStripMenuItem.Click

    End Sub

    Private Sub m_ZToolsProcess_Exited(sender As Object, e As EventArgs) Handles m_ZToolsProcess.Exited
        ' Disposing and clearing the field releases the finished process.
        m_ZToolsProcess.Dispose()
        m_ZToolsProcess = Nothing
    End Sub

    Private Sub m_ZToolsProcessTimer_Tick(sender As Object, e As EventArgs) Handles m_ZToolsProcessTimer.Tick
        ' Polls by process name, so butMap stays disabled while any process with that name runs,
        ' whoever started it.
        Dim p() = Process.GetProcessesByName("GsGoZTools")
        If p.Count > 0 Then
            butMap.Enabled = False
        Else
            butMap.Enabled = True
        End If
    End Sub

    Private Sub DataGridView12_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView12.CellContentClick

    End Sub

    ''' <summary>
    ''' Only when the radio option is checked: lists supported media files from
    ''' root\cloudMediaID\assetTag\linkid. Both folder levels are created if they are missing.
    ''' </summary>
    Private Sub DataGridView12_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView12.CurrentCellChanged
        If radDalneRex.Checked Then
            lsvMediaVersion.Items.Clear()
            If panDashMedia.Tag Is Nothing Then Exit Sub
            Dim strFolder = CheckforSlash(g_RootMediaMapFolder) & txtCloudMediaID.Text & "\" & panDashMedia.Tag.ToString

            CreateFolder(strFolder)
            If DataGridView12.CurrentCell Is Nothing Then Exit Sub
            ' Reads the linkid cell of the current row, so the history grid must have a linkid
            ' column.
            Dim sLinkID As String = DataGridView12.CurrentCell.OwningRow.Cells("linkid").Value.ToString
            If Not sLinkID = "" Then
                strFolder &= "\" & sLinkID

                CreateFolder(strFolder)
                If Directory.Exists(strFolder) Then
                    lsvMediaVersion.Tag = strFolder
                    For Each strFile As String In IO.Directory.GetFiles(strFolder)
                        Dim bValidFile = True
                        Dim sFilename As String
                        Dim sFilePath As String
                        GetFileName(strFile, sFilename, sFilePath)

                        ' Matching uses the lowercased name, so "PHOTO.JPG" is listed, while any
                        ' extension not in this chain is skipped.
                        If sFilename.ToLower.EndsWith(".jpg") Then
                        ElseIf sFilename.ToLower.EndsWith(".png") Then
                        ElseIf sFilename.ToLower.EndsWith(".pdf") Then
                        ElseIf sFilename.ToLower.EndsWith(".jpeg") Then
                        ElseIf sFilename.ToLower.EndsWith(".m4a") Then
                        Else
                            bValidFile = False
                        End If
                        If bValidFile Then
                            Dim thumbItem As ListViewItem = lsvMediaVersion.Items.Add(sFilename)
                            ' Name keeps the full path, while the visible text is only the file
                            ' name.
                            thumbItem.Name = strFile

                            Dim NewFile As New FileInfo(strFile)
                            thumbItem.SubItems.Add(NewFile.Extension)
                            ' Divides by 1,000,000, not 1,048,576. For example, 2,500,000 bytes
                            ' shows as "2.50 MB".
                            thumbItem.SubItems.Add(Format(NewFile.Length / 1000000, "0.00") & " MB")
                            thumbItem.SubItems.Add("Version")
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub DataGridView12_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView12.DataError
        ' Handling the event stops the grid's default error dialog; Cancel = True stops the
        ' failing operation from going ahead.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Computes lossgpm for every row as coefficient × area × √psi, rounded. It writes the value to
    ''' the bound row and updates the table named by the selected TreeView2 node, matching on
    ''' muid_g.
    ''' </summary>
    Private Sub LeakRatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LeakRatesToolStripMenuItem.Click
        Dim dt As DataTable = Nothing
        Dim bCanUpdate As Boolean
        Dim sError As String
        Dim sTable As String
        Try
            ' With no node selected, SelectedNode is Nothing; the resulting exception is caught
            ' and its message is shown.
            sTable = TreeView2.SelectedNode.Name
            sError = ""
            dt = DataGridView1.DataSource
            If dt Is Nothing Then Exit Sub
            bCanUpdate = True
            If Not DataTableColumnExists(dt, "leaktype") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "diameter") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "pressure") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "lossgpm") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "cwidth") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "clength") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "edittable") Then bCanUpdate = False

            If Not bCanUpdate Then
                MsgBox("Leak Loss columns missing", MsgBoxStyle.Critical, "DalneRex Go")
                Exit Sub
            End If
            If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.Yes Then
                Dim clsWF As New clsWorkFlows
                For Each dr As DataRow In dt.Rows
                    Dim sLeakType As String = dr("leaktype").ToString.ToLower
                    Dim dArea As Double = 0.0#
                    ' leaktype is compared in lowercase, and rows of any other type are left
                    ' untouched.
                    Select Case sLeakType
                        Case "hole"
                            Dim dDiameter As Double = Val(dr("diameter").ToString)
                            Dim dPSI As Double = Val(dr("pressure").ToString)
                            If dDiameter > 0 And dPSI > 0 Then
                                ' Example: diameter 0.5 at 50 psi gives area π×0.25/4 = 0.19635;
                                ' 30.394 × 0.19635 × 7.0711 = 42.2, which rounds to 42.
                                dArea = (Math.PI * dDiameter ^ 2) / 4.0#
                                Dim iFlow As Double = 30.394 * dArea * Math.Sqrt(dPSI)
                                ' CInt rounds halves to the nearest even number, and the result is
                                ' stored back in a Double.
                                iFlow = CInt(iFlow)
                                dr.Item("lossgpm") = iFlow
                                ' The value is written as a quoted string. Each row is its own
                                ' update, so a failure keeps the earlier rows and ends the loop.
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update " & sTable & " set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dr("muid_g").ToString, "'", "''") & "'")
                            End If
                        Case "crack"

                            Dim iCL As Double = Val(dr("clength").ToString)
                            Dim dCW As Double = Val(dr("cwidth").ToString)
                            Dim dPSI As Double = Val(dr("pressure").ToString)

                            If iCL > 0 And dCW > 0 And dPSI > 0 Then
                                ' Example: length 2, width 0.1 at 36 psi gives 22.796 × 0.2 × 6 =
                                ' 27.36, which rounds to 27.
                                dArea = iCL * dCW
                                Dim iFlow As Double = 22.796 * dArea * Math.Sqrt(dPSI)
                                iFlow = CInt(iFlow)
                                dr.Item("lossgpm") = iFlow
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update " & sTable & " set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dr("muid_g").ToString, "'", "''") & "'")
                            End If
                        Case "circular crack"

                            Dim dDiameter As Double = Val(dr("diameter").ToString)
                            Dim dCW As Double = Val(dr("cwidth").ToString)
                            Dim dPSI As Double = Val(dr("pressure").ToString)
                            If dDiameter > 0 And dCW > 0 And dPSI > 0 Then
                                ' The circumference πd serves as the crack length. Example:
                                ' diameter 4, width 0.05 at 25 psi gives 22.796 × 0.6283 × 5 =
                                ' 71.6, which rounds to 72.
                                Dim iCL As Double = Math.PI * dDiameter
                                dArea = iCL * dCW
                                Dim iFlow As Double = 22.796 * dArea * Math.Sqrt(dPSI)
                                iFlow = CInt(iFlow)
                                dr.Item("lossgpm") = iFlow
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update " & sTable & " set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dr("muid_g").ToString, "'", "''") & "'")
                            End If

                    End Select
                Next

                ' Rebinding shows the new lossgpm values.
                DataGridView1.DataSource = dt
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try
    End Sub

    ''' <summary>
    ''' Same formulas as the all-rows handler, applied only to the selected grid rows, and always
    ''' updating the table "leaks" rather than the tree selection.
    ''' </summary>
    Private Sub LeakRateSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LeakRateSelectedToolStripMenuItem.Click
        Dim dt As DataTable = Nothing
        Dim bCanUpdate As Boolean
        Dim sError As String
        Try
            sError = ""
            dt = DataGridView1.DataSource
            If dt Is Nothing Then Exit Sub
            bCanUpdate = True
            If Not DataTableColumnExists(dt, "leaktype") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "diameter") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "pressure") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "lossgpm") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "cwidth") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "clength") Then bCanUpdate = False
            If Not DataTableColumnExists(dt, "edittable") Then bCanUpdate = False

            If Not bCanUpdate Then
                MsgBox("Leak Loss columns missing", MsgBoxStyle.Critical, "DalneRex Go")
                Exit Sub
            End If
            If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.Yes Then
                Dim clsWF As New clsWorkFlows
                For Each dgr As DataGridViewRow In DataGridView1.SelectedRows
                    Dim sLeakType As String = dgr.Cells("leaktype").Value.ToString.ToLower
                    Dim dArea As Double = 0.0#

                    Select Case sLeakType

                        Case "hole"
                            Dim dDiameter As Double = Val(dgr.Cells("diameter").Value.ToString)
                            Dim dPSI As Double = Val(dgr.Cells("pressure").Value.ToString)
                            If dDiameter > 0 And dPSI > 0 Then
                                dArea = (Math.PI * dDiameter ^ 2) / 4.0#
                                Dim iFlow As Double = 30.394 * dArea * Math.Sqrt(dPSI)
                                iFlow = CInt(iFlow)
                                ' Setting the cell writes through to the bound DataRow, so no
                                ' rebind follows here.
                                dgr.Cells("lossgpm").Value = iFlow
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update leaks set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dgr.Cells("muid_g").Value.ToString, "'", "''") & "'")
                            End If
                        Case "crack"

                            Dim iCL As Double = Val(dgr.Cells("clength").Value.ToString)
                            Dim dCW As Double = Val(dgr.Cells("cwidth").Value.ToString)
                            Dim dPSI As Double = Val(dgr.Cells("pressure").Value.ToString)

                            If iCL > 0 And dCW > 0 And dPSI > 0 Then
                                dArea = iCL * dCW
                                Dim iFlow As Double = 22.796 * dArea * Math.Sqrt(dPSI)
                                iFlow = CInt(iFlow)
                                dgr.Cells("lossgpm").Value = iFlow
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update leaks set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dgr.Cells("muid_g").Value.ToString, "'", "''") & "'")
                            End If
                        Case "circular crack"

                            Dim dDiameter As Double = Val(dgr.Cells("diameter").Value.ToString)
                            Dim dCW As Double = Val(dgr.Cells("cwidth").Value.ToString)
                            Dim dPSI As Double = Val(dgr.Cells("pressure").Value.ToString)
                            If dDiameter > 0 And dCW > 0 And dPSI > 0 Then
                                Dim iCL As Double = Math.PI * dDiameter
                                dArea = iCL * dCW
                                Dim iFlow As Double = 22.796 * dArea * Math.Sqrt(dPSI)
                                iFlow = CInt(iFlow)
                                dgr.Cells("lossgpm").Value = iFlow
                                clsWF.UpdateODBCTable(GsGO_CS(False, "60"), "Leaks", "update leaks set lossgpm = '" & iFlow.ToString & "' where muid_g = '" & Replace(dgr.Cells("muid_g").Value.ToString, "'", "''") & "'")
                            End If
                    End Select

                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try
    End Sub


End Class
