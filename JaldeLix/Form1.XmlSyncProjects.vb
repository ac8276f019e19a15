' Publishes XML sync files into per-layer database tables on a background worker, and sets up
' folders and settings for the chosen project. DoWork goes through m_xmlPublishItems one file at a
' time. For each it loads the file with its schema, creates or reads its xmllayer table, merges
' rows by muid_g through an ODBC adapter, deletes rows the file no longer lists, then rebuilds
' geo. RunWorkerCompleted turns e.Error or e.Result into the status labels. Choosing a project
' sets g_GoProject, which the auto-process combo saves back, and the folder globals the refresh
' handlers use.
Imports System.IO
Imports System.Data.Odbc

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents butRefreshXML As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Its text is "ON" or "OFF" and mirrors the "|AUTOPROCESS" token in the project's KeyWord.
    ''' </summary>
    Friend WithEvents cboAutoProcess As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents butRefreshXMLProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtFolderProject As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Shows "P: " followed by the selected project's ID.
    ''' </summary>
    Friend WithEvents StatusLabelProject As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Runs on the worker thread. For each listed sync file it upserts rows by muid_g into
    ''' xmllayer&lt;name&gt;, deletes rows missing from the file, and rebuilds geo. An error for a
    ''' layer is kept in e.Result, and UpdateGsLayer is skipped for it.
    ''' </summary>
    Private Sub m_publishSyncXMLWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_publishSyncXMLWorker.DoWork
        Dim GsGoTools As New clsSQLTools
        Dim sync_dset As Data.DataSet
        Dim tableKeys As Data.DataSet
        ' Holds muid_g for each table row in gsid order and grows as rows are added, so an index
        ' here equals a row position in the "import" table.
        Dim tableMuids As List(Of String) = New List(Of String)
        Dim matchint As List(Of Integer) = New List(Of Integer)
        ' Collects every muid_g in the file; the delete search compares table rows against it.
        Dim matchString As List(Of String) = New List(Of String)
        Dim searchDeletes As List(Of String)
        Dim hasLastUpdated As Boolean = False

        'load all sync fles that are not muids
        For Each item As ListViewItem In m_xmlPublishItems
            ' The table name is matched against existing tables ignoring case.
            Dim tablename As String = "xmllayer" & item.Text
            tableMuids.Clear()
            matchint.Clear()
            matchString.Clear()

            sync_dset = New DataSet
            ' ReadSchema takes column types from the file's inline schema; Tables(0) is the
            ' layer's rows.
            sync_dset.ReadXml(item.Name, System.Data.XmlReadMode.ReadSchema)

            'add muids to list
            If Not sync_dset Is Nothing Then
                ' Without a lastupdated column, rows already in the table are never changed; only
                ' new muids get written.
                hasLastUpdated = DataTableColumnExists(sync_dset.Tables(0), "lastupdated")

                '--------------------------------------------------------------------------
                'check to see if table exists, if not create new table
                Dim Matched As Boolean = False
                For Each Name As String In GetTablesListGIS1(False)
                    If Name.ToLower = tablename.ToLower Then
                        Matched = True
                    End If
                Next
                If Matched = False Then
                    ' A new table leaves tableMuids empty, so every file row below is treated as
                    ' new.
                    CreateTableGIS1(sync_dset, tablename, "")

                Else
                    tableKeys = GetODBCDataSet(GsGo_CS(True, "60"), "select gsid, muid_g from " & tablename & " order by gsid", tablename)
                    For Each ftrrow As DataRow In tableKeys.Tables(0).Rows
                        matchint.Add(ftrrow.Item(0))
                        ' The placeholder keeps tableMuids one entry per database row, so later
                        ' positions still line up with the rows.
                        If IsDBNull(ftrrow.Item(1)) = False Then
                            tableMuids.Add(ftrrow.Item(1))
                        Else
                            'should not hit this
                            tableMuids.Add("")
                        End If

                    Next
                End If

                '--------------------------------------------------------------------------
                'now add or update features in table
                Try
                    ' Picks GsID, each file column except geometry, label and helper columns (a ]
                    ' in a name is doubled), then the five derived columns. For file columns
                    ' muid_g, name and geometry this gives "select GsID,
                    ' [muid_g],[name],[xlong],[ylat],[geometrytype],[geojson],[geolist] from
                    ' xmllayerX order by gsid".
                    Dim queryString As String = "select GsID, "
                    For Each colx As DataColumn In sync_dset.Tables(0).Columns
                        Select Case colx.Caption.ToLower
                            Case "geometry", "geometrytype"
                            Case "geo", "geom"
                            Case "gsid"
                            Case "_gslabel"
                            Case "geolist1", "xlong1", "ylat1"
                            Case "geolist", "m_arc", "m_arctype"
                            Case Else
                                queryString = queryString & "[" & colx.Caption.Replace("]", "]]") & "],"
                        End Select
                    Next
                    queryString = queryString & "[xlong],[ylat],[geometrytype],[geojson],[geolist],"


                    queryString = queryString.TrimEnd(",")
                    queryString = queryString & " from " & tablename & " order by gsid"

                    Dim dataAdapter As New OdbcDataAdapter(queryString, New OdbcConnection(GsGo_CS(True, "60")))
                    Dim dataSet As New System.Data.DataSet()

                    dataAdapter.Fill(dataSet, "import")
                    ' The builder derives insert and update commands from queryString; its bracket
                    ' quotes match those used to build it.
                    Dim commandBuilder As New OdbcCommandBuilder(dataAdapter)
                    commandBuilder.QuotePrefix = "["
                    commandBuilder.QuoteSuffix = "]"

                    Dim rownone As Integer = 0
                    Dim go As Boolean = False
                    Dim ixn As Integer = -1
                    For Each fileRow As DataRow In sync_dset.Tables(0).Rows
                        ' Added before any check, so a row skipped or failed below still keeps its
                        ' table row from deletion.
                        matchString.Add(fileRow("muid_g"))
                        ixn = -1

                        'check muids, use GSID if NULL
                        Dim writeToDB As Boolean = True
                        ' A match's position in tableMuids is used as the row position in the
                        ' filled "import" table. The list comes from the "order by gsid" query
                        ' and the table from queryString, so the two must list rows in the
                        ' same order.
                        Dim muidIndex As Integer = tableMuids.IndexOf(fileRow("muid_g"))
                        ' A muid repeated in the file finds the entry appended for its first copy
                        ' and goes down the update path against that added row.
                        If muidIndex >= 0 Then
                            writeToDB = False
                        Else
                            writeToDB = True
                        End If

                        go = False

                        Dim newrow As DataRow
                        If writeToDB = True Then
                            ' A new empty row goes to the end of the table, and its muid goes to
                            ' the end of tableMuids, so positions stay aligned.
                            newrow = dataSet.Tables(0).Rows.Add()
                            go = True
                            'add to list to compare for deletes
                            tableMuids.Add(fileRow("muid_g"))
                        Else
                            newrow = dataSet.Tables(0).Rows(muidIndex)
                            If hasLastUpdated = True Then
                                ' Late-bound comparison: a row is overwritten only when the file's
                                ' lastupdated is strictly later; equal times leave it as is.
                                If newrow("lastupdated") < fileRow("lastupdated") Then
                                    go = True
                                End If
                            End If
                        End If

                        If go = True Then
                            Dim geomFailed As Boolean = False
                            ' Loops over the query's columns, so the copy at the Case Else only
                            ' touches columns that came from the file.
                            For Each colx As DataColumn In dataSet.Tables(0).Columns
                                Select Case colx.Caption.ToLower
                                    Case "geom", "gsid", "_gslabel"
                                    ' Skipped because the geojson case sets xlong, ylat and
                                    ' geometrytype, and geolist too.
                                    Case "xlong", "ylat",
                                         "geometrytype",
                                         "xlong1", "ylat1",
                                         "geolist1"

                                    Case "geolist"
                                    Case "geojson"
                                        Dim genjson As String = ""
                                        Dim json_geometry As String = ""

                                        Dim XMLToJson As clsToByteArray = New clsToByteArray
                                        Dim labelPoint As PNT2D
                                        ' The layer type comes from the second subitem. A point
                                        ' uses x1/y1 as its label point, a polyline its midpoint,
                                        ' a polygon its centroid. Any other type leaves genjson
                                        ' empty and labelPoint unassigned. The point case has no
                                        ' Try, so bad x1/y1 values end the whole layer at the
                                        ' outer Catch.
                                        Select Case item.SubItems(1).Text.ToLower

                                            Case "point"
                                                labelPoint.X = fileRow("x1")
                                                labelPoint.Y = fileRow("y1")

                                                newrow("geolist") = "point (" & Convert.ToString(fileRow("x1"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(fileRow("y1"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                                                genjson = MapSync.GeoLib.Convert.PointToJson(labelPoint.X, labelPoint.Y)
                                                newrow("geometrytype") = "point"
                                            Case "polyline", "linestring"
                                                Try
                                                    json_geometry = fileRow("geometry")
                                                    Dim points() As PNT2D = GetPNTF(json_geometry)
                                                    newrow("geolist") = GetGeomList("polyline", points)
                                                    labelPoint = GetMidPointofPolyline2(points)
                                                    genjson = MapSync.GeoLib.Convert.PolylineToJson(labelPoint.X, labelPoint.Y, json_geometry)
                                                    newrow("geometrytype") = "polyline"

                                                Catch ex As Exception
                                                    ' The column loop goes on and still writes xlong,
                                                    ' ylat and geojson; the check after the loop undoes
                                                    ' them.
                                                    geomFailed = True
                                                End Try

                                            Case "polygon"
                                                Try
                                                    json_geometry = fileRow("geometry")
                                                    Dim points() As PNT2D = GetPNTF(json_geometry)
                                                    newrow("geolist") = GetGeomList("polygon", points)
                                                    labelPoint = FindCentroid2(points)

                                                    genjson = MapSync.GeoLib.Convert.PolygonToJson(labelPoint.X, labelPoint.Y, json_geometry)
                                                    newrow("geometrytype") = "polygon"
                                                Catch ex As Exception
                                                    geomFailed = True
                                                End Try
                                        End Select
                                        newrow.Item("xlong") = labelPoint.X
                                        newrow.Item("ylat") = labelPoint.Y
                                        newrow.Item("geojson") = genjson


                                    Case Else
                                        newrow(colx.Caption) = fileRow(colx.Caption)
                                End Select

                            Next
                            ' Deleting an Added row takes it out of the table, and its muid is the
                            ' last entry since it was appended this pass, so popping it keeps
                            ' alignment. An existing row gets its original values back.
                            If geomFailed = True Then
                                If newrow.RowState = Data.DataRowState.Added Then
                                    newrow.Delete()
                                    tableMuids.RemoveAt(tableMuids.Count - 1)
                                Else
                                    newrow.RejectChanges()
                                End If
                            End If


                        End If
                    Next

                    'search deletes
                    searchDeletes = New List(Of String)

                    ' Runs only when the file has fewer rows than the import table, which counts
                    ' new rows. With table rows A, B, C and file rows A, B, D, E where D's
                    ' geometry fails, both counts are 4, so C stays.
                    If sync_dset.Tables(0).Rows.Count < dataSet.Tables(0).Rows.Count Then
                        For Each row As Object In dataSet.Tables(0).Rows
                            If Not matchString.IndexOf(row("muid_g")) >= 0 Then
                                searchDeletes.Add(row("muid_g"))
                            End If
                        Next
                    End If

                    Try
                        ' Inserts and updates are written first; the deletes then run as separate
                        ' SQL keyed on muid_g.
                        dataAdapter.Update(dataSet, "import")
                        For Each strval As String In searchDeletes
                            'here we can delete user sync features

                            Dim sql As String = "delete from " & tablename & " where muid_g ='" & Replace(strval, "'", "''") & "'"
                            RunDeleteQuery(GsGo_CS(True, "60"), sql, True)
                        Next

                        ' Rebuilds geo for the whole table from the GEOLIST text with SRID 4326;
                        ' MakeValid and the layer index run only when this update reports success.
                        Dim fg As String = "update " & tablename & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                        If GsGoTools.UpdateODBCTable2(GsGo_CS(True, "60"), tablename, fg) = True Then
                            fg = "update " & tablename & " set geo = geo.MakeValid()"
                            GsGoTools.UpdateODBCTable2(GsGo_CS(True, "60"), tablename, fg)
                            CreateLayerIndex(GsGo_CS(True, "60"), item, tablename)
                        End If

                    Catch ex As Exception
                        ' Rethrown so the outer Catch records it for this layer.
                        Throw
                    End Try

                Catch ex As Exception
                    ' Only the last failing layer's message is kept, and later successful layers
                    ' don't clear it; Continue For skips UpdateGsLayer for this layer.
                    e.Result = ex.Message
                    Continue For
                End Try
            End If
            ' Reached by every layer whose merge finished without an exception.
            UpdateGsLayer(tablename, item.SubItems(1).Text.ToLower, "NewWebLayer")
        Next


    End Sub

    ''' <summary>
    ''' Reports failure when a layer failed (e.Result set by DoWork) or DoWork threw. The buttons
    ''' are re-enabled so another publish can start.
    ''' </summary>
    Private Sub m_publishSyncXMLWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishSyncXMLWorker.RunWorkerCompleted
        ' The order matters: reading e.Result throws when e.Error is set or the run was cancelled,
        ' so those are checked first. A cancelled run with no error shows "Publish Complete...".
        If e.Error IsNot Nothing OrElse (Not e.Cancelled AndAlso e.Result IsNot Nothing) Then
            labelPublishingXML.Text = "Publish Failed..."
            labelPublishingXML2.Text = "Publish Failed..."
            labelPublishingXML.ForeColor = Color.Red
            labelPublishingXML2.ForeColor = Color.Red
        Else
            labelPublishingXML.Text = "Publish Complete..."
            labelPublishingXML2.Text = "Publish Complete..."
            labelPublishingXML.ForeColor = Color.Green
            labelPublishingXML2.ForeColor = Color.Green
        End If

        butPublishXML.Enabled = True
        butPublishXML2.Enabled = True
        butPublishSyncXML.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets the map, status label and auto-process combo for the chosen project, rebuilds the
    ''' folder globals, then refills both XML lists.
    ''' </summary>
    Private Sub cboProjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjects.SelectedIndexChanged
        ' The first project whose "(GoProjectID)" ends the combo text wins. If none
        ' matches, the last project in m_Projects stays selected.
        For Each pj As GalveRio.GoProjectEntity In m_Projects
            g_GoProject = pj
            If cboProjects.Text.EndsWith("(" & g_GoProject.GoProjectID & ")") Then
                Exit For
            End If
        Next

        butMap.Checked = False
        ' The map is unchecked and closed before the project globals change.
        CloseMap()

        StatusLabelProject.Text = "P: " & g_GoProject.GoProjectID
        ' Shown, not saved: under Mono TextChanged fires while Text still reads the old pick.
        RemoveHandler cboAutoProcess.TextChanged, AddressOf cboAutoProcess_TextChanged
        cboAutoProcess.Text = "OFF"
        Try
            ' The check ignores case; a KeyWord of Nothing throws here and the empty Catch leaves
            ' "OFF".
            If g_GoProject.KeyWord.ToUpper.Contains("|AUTOPROCESS") Then
                cboAutoProcess.Text = "ON"
            Else
                cboAutoProcess.Text = "OFF"
            End If
        Catch ex As Exception

        End Try
        ' Added back so the user's later picks are saved.
        AddHandler cboAutoProcess.TextChanged, AddressOf cboAutoProcess_TextChanged
        TreeView1.Focus()

        Dim pn As String = g_GoProject.GoProjectID
        ' Cleared here and set only once the project folder is confirmed to exist.
        g_RootWebIDPath = ""
        'standardize project file structure for all GSGO projects
        CreateFolder(g_RootData & "\GsGo\")
        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID)
        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap")
        Debug.WriteLine(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap")
        g_ZTMapFolder = g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap"
        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap" & "\" & "xml")
        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap" & "\" & "xyz_tiles")
        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "ztmap" & "\" & "hotspot")
        Try
            CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "GISDatabases")
            CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "GISDatabases\Templates")
            ' Both templates overwrite existing copies; any failure in this block is swallowed and
            ' the remaining folders are still made.
            System.IO.File.Copy(Application.StartupPath & "\Templates\gisdatabases\_GISTemplate.lyr.ini", g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "GISDatabases\Templates\_GISTemplate.lyr.ini", True)
            System.IO.File.Copy(Application.StartupPath & "\Templates\gisdatabases\_GISTemplate.mdf", g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & "GISDatabases\Templates\_GISTemplate.mdf", True)
        Catch ex As Exception

        End Try


        CreateFolder(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & pn)
        If Directory.Exists(g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & pn) Then
            g_RootWebIDPath = g_RootData & "\GsGo\" & g_GoProject.GoUID & "\" & pn

        Else
        End If

        'set mediamap path
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go")
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\UserWorkflows")
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo")
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo\" & g_GoProject.GoUID)
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM")
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LR")
        CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LRM")
        ' Default media path is the LM folder under My Documents; LR and LRM are created but not
        ' assigned.
        g_RootMediaMapFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM"

        'override media map path

        Dim sx As String = ""
        If Not GetSetting("GalveRio", "Preferences", "RootMediaPath", "") = "" Then
            sx = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
            sx = sx.TrimEnd("\")
            CreateFolder(sx & "\DalneRex Go")
            CreateFolder(sx & "\DalneRex Go\GsGo")
            CreateFolder(sx & "\DalneRex Go\GsGo\" & g_GoProject.GoUID)
            CreateFolder(sx & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM")
            CreateFolder(sx & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM" & "\" & "Map")
            CreateFolder(sx & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM" & "\" & "Report")

            g_RootMediaMapFolder = sx & "\DalneRex Go\GsGo\" & g_GoProject.GoUID & "\" & "LM"
        End If

        If Not GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") = "" Then
            sx = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
            g_RootMediaMapFolder = sx
        End If


        ' Per-project subfolders; FORMS is made only when the user is not a manager.
        CreateFolder(g_RootWebIDPath & "\GeoSearchLayers")
        CreateFolder(g_RootWebIDPath & "\INSP")
        CreateFolder(g_RootWebIDPath & "\INSP_sent")
        CreateFolder(g_RootWebIDPath & "\MediaSend")
        CreateFolder(g_RootWebIDPath & "\SQLLayers")
        If g_IsManager = False Then CreateFolder(g_RootWebIDPath & "\FORMS")


        txtFolder.Text = g_ArcGISExportFolder
        ' The export form is pointed at the same GeoSearchLayers folder.
        txtFolderProject.Text = CheckforSlash(g_RootWebIDPath) & "GeoSearchLayers"

        m_Export.RadioButton1.Checked = True
        m_Export.txtFolder.Text = txtFolderProject.Text

        ' Both lists are emptied, then refilled by calling the refresh click handlers directly.
        ListView4.Items.Clear()
        ListView5.Items.Clear()
        butRefreshXML_Click(butRefreshXML, New EventArgs)
        butRefreshXMLProject_Click(butRefreshXMLProject, New EventArgs)
    End Sub

    ''' <summary>
    ''' The user's pick is written back through g_Blob.UpdateGoProject; a project pick sets the
    ''' text without it. Text other than ON or OFF saves KeyWord unchanged.
    ''' </summary>
    Private Sub cboAutoProcess_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoProcess.TextChanged
        ' Also covers TextChanged firing before any project is chosen.
        If g_GoProject Is Nothing Then Exit Sub
        Select Case cboAutoProcess.Text
            Case "ON"
                ' Appends the token only once however often ON is chosen.
                If Not g_GoProject.KeyWord.Contains("|AUTOPROCESS") Then
                    g_GoProject.KeyWord &= "|AUTOPROCESS"
                End If
            Case "OFF"
                ' Removes every occurrence of the exact token.
                g_GoProject.KeyWord = g_GoProject.KeyWord.Replace("|AUTOPROCESS", "")
        End Select
        g_Blob.UpdateGoProject(g_GoProject)
    End Sub

    Private Sub CreateNewProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateNewProjectToolStripMenuItem.Click
        Dim myForm As New frmCreateProject

        myForm.ShowDialog()


        ' Stays Nothing when the dialog closes without creating a project.
        If myForm.NewProject IsNot Nothing Then
            m_Projects.Add(myForm.NewProject)
            ' Uses the "Description (ID)" form that cboProjects_SelectedIndexChanged matches with
            ' EndsWith; adding the item does not select it.
            cboProjects.Items.Add(myForm.NewProject.Description & " (" & myForm.NewProject.GoProjectID & ")")

            Dim pn As String = myForm.NewProject.GoProjectID
            ' Builds the same per-project subfolders as the selection handler, under g_GoUID, with
            ' FORMS only for non-managers.
            CreateFolder(g_RootData & "\GsGo\" & g_GoUID & "\" & pn)
            Dim tmppath As String = g_RootData & "\GsGo\" & g_GoUID & "\" & pn
            CreateFolder(tmppath & "\GeoSearchLayers")
            CreateFolder(tmppath & "\INSP")
            CreateFolder(tmppath & "\INSP_sent")
            CreateFolder(tmppath & "\MediaSend")
            CreateFolder(tmppath & "\SQLLayers")
            If g_IsManager = False Then CreateFolder(tmppath & "\FORMS")
        End If
    End Sub

End Class
