' Runs the snapshot tab and hosts the dashboard window. On the UI thread, the import button copies
' the checked snapshot list items into m_importItems. The m_importSnapshot background worker then
' loads each item's XML file into a new ss_ table over ODBC, builds its geometry from point text,
' and reports any failure through e.Result, which the completion handler turns into the status
' label. The snapshot type combo decides which toolbar actions are enabled, and export moves the
' checked files into a new, uniquely named folder. The dashboard form is created once and kept in
' m_Dashboard until it closes, and its events are answered here with map zooms, dialogs, cloud
' transfers and a grid print.
Imports ZalraDor
Imports System.Data.Odbc

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to their Click events.
    ''' </summary>
    Friend WithEvents butRefreshSS As System.Windows.Forms.ToolStripButton
    Friend WithEvents butImportSS As System.Windows.Forms.ToolStripButton
    Friend WithEvents butExportShpSS As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Runs on the worker thread over the copies in m_importItems. For each item, Name is the
    ''' snapshot XML path and Text is the table name. An exception in the import block records its
    ''' message in e.Result and moves on to the next item. A later failure overwrites that message,
    ''' and a later success does not clear it.
    ''' </summary>
    Private Sub m_importSnapshot_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_importSnapshot.DoWork
        ' Declared once for the whole run, so these keep whatever values the last SBAS conversion
        ' left in them.
        Dim dx, dy, dshift As Double
        Dim ODBCCon As New clsSQLTools

        For Each li In m_importItems
            ' Builds the target table name: for example, "Fire Hydrants" becomes
            ' "ss_Fire_Hydrants".
            li.Text = "ss_" & Replace(li.Text, " ", "_")

            Try
                ' Any existing table of that name is dropped first. Errors are swallowed, so a
                ' table that does not exist does not stop the import.
                ODBCCon.DropTable(g_CS, g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]")
            Catch ex As Exception
            End Try

            ''from table

            Dim dstable As New DataSet

            ' Loads the snapshot, and the rest of the method works on its first table.
            dstable.ReadXml(li.Name)



            If Not dstable Is Nothing Then


                Try

                    ' These columns are added to the source table so the created table, the select
                    ' list and the row copy all include them. Adding a name that already exists
                    ' throws, and the catch ignores it.
                    dstable.Tables(0).Columns.Add("dx", GetType(Double))
                    dstable.Tables(0).Columns.Add("dy", GetType(Double))
                    dstable.Tables(0).Columns.Add("dshift", GetType(Double))

                Catch ex As Exception

                End Try


                ' The select below reads from the table named li.Text, so that table must exist by
                ' this point.
                CreateTableWF(dstable, li.Text)


                ''Import Data
                Try

                    Dim SQLImport As String = ""

                    ' For example, source columns name, x1 and y1 give "select gsid,
                    ' [name],[x1],[y1],[dx],[dy],[dshift],[geolist] from <db>.dbo.[ss_X]".
                    ' Geometry, id, arc, shift and geolist columns are left out of the loop, and
                    ' gsid, dx, dy, dshift and geolist are then named once at fixed places, so the
                    ' table must have all five.
                    SQLImport = "select gsid, "
                    Dim Col As String
                    For Each sdCol As DataColumn In dstable.Tables(0).Columns

                        Col = sdCol.Caption.ToLower
                        If Col = "geometry" OrElse Col = "geometrytype" OrElse Col = "geo" Then

                        ElseIf Col = "gsid" Then
                        ElseIf Col = "m_arc" OrElse Col = "m_arctype" Then
                        ElseIf Col = "dx" OrElse Col = "dy" OrElse Col = "dshift" Then
                        ElseIf Col = "geolist" Then
                        Else

                            ' A "]" inside the column name is doubled so that it stays inside the
                            ' bracket quoting.
                            SQLImport = SQLImport & "[" & sdCol.Caption.Replace("]", "]]") & "],"
                        End If
                    Next

                    SQLImport = SQLImport & "[dx],[dy],[dshift],[geolist],"
                    ' Removes the comma left after [geolist] before the from clause is added.
                    SQLImport = SQLImport.TrimEnd(","c)
                    SQLImport = SQLImport & " from " & g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]"
                    Dim da As New System.Data.Odbc.OdbcDataAdapter(SQLImport, New OdbcConnection(g_CS))
                    Dim Ds As New DataSet
                    ' Fill gives the import table the selected columns, which the command builder
                    ' needs in order to generate its insert command.
                    da.Fill(Ds, "import")

                    Dim sCB As New System.Data.Odbc.OdbcCommandBuilder(da)

                    ' Bracket quoting lets the generated commands handle column names that contain
                    ' spaces or keywords.
                    sCB.QuotePrefix = "["
                    sCB.QuoteSuffix = "]"

                    ' Each snapshot row becomes an added row, and da.Update inserts all of them at
                    ' once.
                    For Each r As DataRow In dstable.Tables(0).Rows
                        Dim rs As DataRow = Ds.Tables(0).Rows.Add

                        For Each c As DataColumn In Ds.Tables(0).Columns

                            Select Case c.Caption.ToLower
                                Case "geom", "gsid"
                                Case "dx" : Case "dy" : Case "dshift"
                                Case "geolist"
                                Case Else
                                    ' Columns are matched by caption, and each column in the
                                    ' select list came from the source table, so the name exists
                                    ' in r.
                                    rs(c.Caption) = r(c.Caption)
                            End Select

                        Next

                        ' geolist is skipped in the copy above, so this branch fills it in from
                        ' the row's x1/y1.
                        If IsDBNull(rs("geolist")) Then

                            ' Invariant culture keeps the decimal point regardless of locale: x1
                            ' -97.5 and y1 35.2 give "point (-97.5 35.2)". A row without x1 or y1
                            ' columns throws here, and the error ends this item's import.
                            rs("geolist") = "point (" & Convert.ToString(rs("x1"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(rs("y1"), System.Globalization.CultureInfo.InvariantCulture) & ")"

                            If modJaldeLix.DataTableColumnExists(dstable.Tables(0), "engineType") Then

                                If Not IsDBNull(r("enginetype")) Then
                                    Dim engineType As String = r("enginetype").ToString.ToLower

                                    ' Only rows whose engineType is "sbas", in any letter case,
                                    ' are converted. Those rows use the source row's own geolist
                                    ' rather than x1/y1.
                                    If engineType = "sbas" Then
                                        Dim sPoint As PNT2D = modJaldeLix.GeoListtoPNT2d(r("geolist"))

                                        Dim pp As PNT2D = modJaldeLix.WGS84toNAD83(sPoint, dx, dy, dshift)

                                        rs("geolist") = "point (" & pp.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pp.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                                        ' The values dx and dy hold after the conversion are
                                        ' scaled by one million before they are stored: 0.0000123
                                        ' is stored as 12.3. dshift is stored unscaled.
                                        rs("dx") = dx * 1000000.0#
                                        rs("dy") = dy * 1000000.0#
                                        rs("dshift") = dshift


                                    Else

                                    End If

                                Else

                                End If

                            Else


                            End If
                        End If

                    Next

                    ' Sends every added row to the server as an insert.
                    da.Update(Ds, "import")


                    ' Builds geom from the geolist text with SRID 4269. This must run before
                    ' geolist is dropped below.
                    SQLImport = "update " & g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"

                    ' The cleanup only runs when the geometry update returns True. Otherwise
                    ' geolist, ylat and xlong are kept.
                    If ODBCCon.UpdateODBCTable2(g_CS, li.Text, SQLImport) Then

                        ' MakeValid replaces any geometry that is not valid with a valid
                        ' equivalent.
                        SQLImport = "update " & g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "] set geom = geom.MakeValid()"


                        ODBCCon.UpdateODBCTable2(g_CS, li.Text, SQLImport)

                        ODBCCon.DropField(g_CS, g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]", "geolist")
                        ODBCCon.DropField(g_CS, g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]", "ylat")
                        ODBCCon.DropField(g_CS, g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]", "xlong")



                    End If


                Catch ex As Exception
                    ' The stored message makes the completion handler report a failure.
                    e.Result = ex.Message
                End Try


            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs on the UI thread once the worker finishes. Any uncaught error, or any message stored in
    ''' e.Result by a run that was not cancelled, shows "Import Failed...".
    ''' </summary>
    Private Sub m_importSnapshot_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_importSnapshot.RunWorkerCompleted

        butImportSS.Enabled = True
        labelRunningSS.Visible = True
        If e.Error IsNot Nothing OrElse (Not e.Cancelled AndAlso e.Result IsNot Nothing) Then
            labelRunningSS.Text = "Import Failed..."
            labelRunningSS.ForeColor = Color.Red
        Else
            labelRunningSS.Text = "Complete..."
            labelRunningSS.ForeColor = Color.Green
        End If
    End Sub

    ''' <summary>
    ''' Snapshot import entry point.
    ''' </summary>
    Private Sub butImportSS_Click(sender As System.Object, e As System.EventArgs) Handles butImportSS.Click

        labelRunningSS.Visible = True
        labelRunningSS.Text = "Running..."
        labelRunningSS.ForeColor = Color.Red


        m_importSnapshot.WorkerReportsProgress = True
        m_importSnapshot.WorkerSupportsCancellation = True

        ' The worker gets copies of the checked items rather than the ListView's own items. DoWork
        ' rewrites each item's Text, so the list shown on screen is left unchanged.
        Dim lstTemp As New List(Of ListViewItem)
        For Each objItem As ListViewItem In ListView6.CheckedItems
            Dim newItem As ListViewItem = objItem.Clone()
            ' Name is set explicitly on each copy because the worker reads the snapshot file path
            ' from it.
            newItem.Name = objItem.Name

            lstTemp.Add(newItem)
        Next

        m_importItems = lstTemp

        ' RunWorkerAsync throws if the worker is still busy with an earlier import.
        m_importSnapshot.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Drops each checked table in ListView1 after the user confirms, then reloads the table list
    ''' through the refresh handler.
    ''' </summary>
    Private Sub DeleteCheckedTablesToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles DeleteCheckedTablesToolStripMenuItem1.Click

        Dim msg As New frmMessage
        msg.label1.Text = "Are you sure you want to delete checked tables?"

        msg.ShowDialog()

        If Not msg.Cancel Then

            Me.Cursor = Cursors.WaitCursor
            Dim ODBCCon As New clsSQLTools

            For Each li As ListViewItem In ListView1.CheckedItems
                ' The table name is bracket-quoted, with any "]" doubled.
                ODBCCon.DropTable(g_CS, g_DB & ".dbo.[" & li.Text.Replace("]", "]]") & "]")
            Next

            Me.Cursor = Cursors.Default
            RefreshTableList_Click(RefreshTableList, New System.EventArgs)
        Else

        End If
        msg.Dispose()
        msg = Nothing
    End Sub

    ''' <summary>
    ''' Clears the preview grid, then loads the first selected snapshot file into it, but only while
    ''' the split toggle is checked.
    ''' </summary>
    Private Sub ListView6_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListView6.SelectedIndexChanged

        DataGridView7.DataSource = Nothing

        If ListView6.SelectedItems.Count > 0 Then

            DataGridView7.DataSource = Nothing

            If butSplitSS.Checked Then

                If ListView6.SelectedItems.Count > 0 Then

                    Dim fl As String = ListView6.SelectedItems.Item(0).Name


                    Dim myData As DataSet = New DataSet

                    ' ReadSchema applies the schema stored in the file, so column types follow the
                    ' snapshot rather than being inferred.
                    myData.ReadXml(fl, XmlReadMode.ReadSchema)


                    DataGridView7.DataSource = myData.Tables(0)

                End If

            Else

            End If

        End If
    End Sub

    Private Sub ListView6_SizeChanged(sender As Object, e As System.EventArgs) Handles ListView6.SizeChanged

    End Sub

    ''' <summary>
    ''' Starts the builder executable with the project text as its argument.
    ''' </summary>
    Private Sub butRunBuilder_Click(sender As System.Object, e As System.EventArgs) Handles butRunBuilder.Click

        Try
            ' The 32-bit Program Files path is tried first, then the 64-bit one. If neither file
            ' exists, nothing starts and nothing is logged.
            Dim builderExe As String = "C:\Program Files (x86)\IxtaVik\DalneRex Go Pro911\GeoSearchBuilder.exe"
            Dim projectFile As String = txtBuilderProject.Text

            If Not IO.File.Exists(builderExe) Then
                builderExe = "C:\Program Files\IxtaVik\DalneRex Go Pro911\GeoSearchBuilder.exe"
            End If


            If IO.File.Exists(builderExe) Then
                Dim psInfo As System.Diagnostics.ProcessStartInfo
                psInfo = New System.Diagnostics.ProcessStartInfo

                psInfo.Arguments = projectFile
                psInfo.FileName = builderExe

                Dim procBuilder As System.Diagnostics.Process = System.Diagnostics.Process.Start(psInfo)
                procBuilder = Nothing
            Else

            End If

        Catch ex As Exception
            AddGsGOErr("Form1", "butRunBuilder_Click", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Disposing and clearing m_Dashboard makes the next dashboard click create a fresh form.
    ''' </summary>
    Private Sub m_Dashboard_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_Dashboard.FormClosed

        Try
            m_Dashboard.Dispose()
            m_Dashboard = Nothing
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "m_Dashboard_FormClosed", ex.Message)
        End Try
    End Sub

    Private Sub m_Dashboard_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_Dashboard.FormClosing

    End Sub

    ''' <summary>
    ''' A dashboard point is marked and centred on the internal map, which the map button opens.
    ''' </summary>
    Private Sub m_Dashboard_ZoomToEvent(ByVal argLat As Double, ByVal argLong As Double) Handles m_Dashboard.ZoomToEvent
        butMap.Checked = True
        m_Map.m_PickPnt.Position = New GMap.NET.PointLatLng(argLat, argLong)
        m_Map.m_PickPnt.IsVisible = True
        ' Zooms and centres the map on the markers of the overlay whose Id is m_Top's.
        m_Map.MainMap.ZoomAndCenterMarkers(m_Map.m_Top.Id)
    End Sub

    ''' <summary>
    ''' A dashboard row with an edittable column opens in the feature editor, as a row of the
    ''' Dashboard tab's grid does, on the dashboard's connection.
    ''' </summary>
    Private Sub m_Dashboard_EditRowEvent(ByVal argRow As DataGridViewRow, ByVal CS As String) Handles m_Dashboard.EditRowEvent
        ' Rows from a grid without an edittable column are ignored. The cell's value names the
        ' table passed to the editor.
        If Not argRow.DataGridView.Columns.Contains("edittable") Then Exit Sub
        Dim m_editFeatureFRM As New frmEditFeature
        m_editFeatureFRM.LoadDataGridRow(argRow, argRow.Cells("edittable").Value.ToString, CS)
        m_editFeatureFRM.ShowDialog()
        ' A feature deleted in the editor is also removed from the dashboard grid once the dialog
        ' closes.
        If m_editFeatureFRM.FlagDeleted Then argRow.DataGridView.Rows.Remove(argRow)
        m_editFeatureFRM.Dispose()
    End Sub

    ''' <summary>
    ''' The dashboard's table goes to the reporter, as the Dashboard tab's Reporter button sends its grid.
    ''' </summary>
    Private Sub m_Dashboard_LaunchReporter(ByVal argDS As DataSet, ByVal argName As String) Handles m_Dashboard.LaunchReporter
        Dim frmReporter As New frmReporter
        frmReporter.SetLayer(argDS, argName)
        frmReporter.ShowDialog()
        frmReporter.Dispose()
    End Sub

    ''' <summary>
    ''' The dashboard has already copied the files into the feature's media folder; they go up to
    ''' its cloud folder as the media tools upload local media.
    ''' </summary>
    Private Sub m_Dashboard_AddRelateMedia(ByVal argFiles As List(Of String), ByVal argMUIDG As String) Handles m_Dashboard.AddRelateMedia
        For Each sFile As String In argFiles
            ' Each file is uploaded to the folder "lm/" followed by the feature's MUIDG.
            g_Blob.UploadTo("lm/" & argMUIDG, sFile, "", "")
        Next
    End Sub

    ''' <summary>
    ''' As the hosted tools' ProcessRunning does here, the wait cursor shows while the dashboard works.
    ''' </summary>
    Private Sub m_Dashboard_ShowWorking(ByVal argMsg As String, ByVal argVisible As Boolean) Handles m_Dashboard.ShowWorking
        If argVisible Then
            m_Dashboard.Cursor = Cursors.WaitCursor
        Else
            m_Dashboard.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' "To GsGo": a dashboard settings file goes up to the account's gcreport cloud folder.
    ''' </summary>
    Private Sub m_Dashboard_ToZalraDorSettings(ByVal argFile As String) Handles m_Dashboard.ToZalraDorSettings
        g_Blob.UploadTo("gcreport", argFile, "", "")
    End Sub

    ''' <summary>
    ''' "From GsGo": the file of that name comes back from gcreport over the local one.
    ''' </summary>
    Private Sub m_Dashboard_FromZalraDorSettings(ByVal argFile As String) Handles m_Dashboard.FromZalraDorSettings
        Dim sName As String = ""
        Dim sFolder As String = ""
        ' After GetFileName runs, sName and sFolder are used as the cloud file name to fetch and
        ' the local folder that receives it.
        GetFileName(argFile, sName, sFolder)
        g_Blob.DownloadTo("gcreport", sName, sFolder)
    End Sub

    ''' <summary>
    ''' The dashboard has staged PrintFeature.xml for a grid print; the grid's picture is saved
    ''' beside it and the folder prints as the Generic Report.
    ''' </summary>
    Private Sub m_Dashboard_SaveGridImage(ByVal argGrid As DataGridView, ByVal argFile As String) Handles m_Dashboard.SaveGridImage
        ' The bitmap matches the grid's current on-screen size, so only the visible part of the
        ' grid is captured.
        Dim bmp As New Bitmap(argGrid.Width, argGrid.Height)
        argGrid.DrawToBitmap(bmp, New Rectangle(0, 0, argGrid.Width, argGrid.Height))
        ' Written through IO.File, which takes the dashboard's backslash path under Mono too.
        Dim ms As New IO.MemoryStream
        bmp.Save(ms, Imaging.ImageFormat.Png)
        IO.File.WriteAllBytes(argFile, ms.ToArray)
        bmp.Dispose()
        Dim sName As String = ""
        Dim sFolder As String = ""
        ' The folder that holds the saved image is passed to the generic print form as its report
        ' path.
        GetFileName(argFile, sName, sFolder)
        Dim f2 As New GsGoGenericPrint.Form1
        f2.ReportPath = sFolder
        f2.ShowDialog()
        f2.Dispose()
    End Sub

    ''' <summary>
    ''' Creates and configures the dashboard only on the first click. Every click then calls
    ''' GetMainPanel with empty arguments.
    ''' </summary>
    Private Sub tlDashboard_Click(sender As System.Object, e As System.EventArgs) Handles tlDashboard.Click

        If m_Dashboard Is Nothing Then
            m_Dashboard = New frmDashboard

            Me.Cursor = Cursors.WaitCursor

            m_Dashboard.ShowInTaskbar = True


            Dim sCS As String = g_GoContainer.ConnectionString

            ' ar2 is split from the connection string here but is not read anywhere in this
            ' method.
            Dim ar2 As String() = sCS.Split(";")

            Dim cs As String = g_GoContainer.ConnectionString

            ' Replaces the account's database name with a placeholder. For example, a webID of
            ' ab12 turns "Database=ab12L" into "Database=[WEBID]L".
            cs = cs.Replace("Database=" & g_GoContainer.webID & "L", "Database=[WEBID]L")

            m_Dashboard.SetServerName("GalveRioSQL", cs)


            m_Dashboard.SetWebIDPath(g_RootWebIDPath)

            m_Dashboard.SetConnectionUID("", "")

            m_Dashboard.SetMediaPath(g_RootMediaMapFolder)


            Try
                ' Any error from setting the project UID is ignored, so the dashboard still opens.
                m_Dashboard.SetGoUID(g_GoProject.GoUID)
            Catch ex As Exception

            End Try

            If g_IsManager Then


                ' Managers also get their account type and a main panel loaded from the
                ' GsGoCMCloud DSN.
                m_Dashboard.SetIxtaVikType(g_Blob.GoUser.IxtaVikType, True)

                m_Dashboard.GetMainPanel(g_Blob.GoUser.WebID, "DSN=GsGoCMCloud")
            Else

            End If

            ''set start extent if has.


            Try
                ''start up
                Dim location As String = GetMapSetting("StartupLatLng", "")

                ' The setting is expected as "lat,lng". An empty setting splits into one element,
                ' so ar(1) throws, and the error is logged and the default position is skipped.
                ' Val turns any part that is not numeric into 0.
                Dim ar As String() = location.Split(",")

                m_Dashboard.SetDefaultLatLon(Val(ar(0)), Val(ar(1)))

            Catch ex As Exception
                AddGsGOErr("frmDesktop", "tlDashboard_Click_1", ex.Message)
            End Try


            m_Dashboard.Enabled = True
            m_Dashboard.Show()


        End If

        ' This call also runs on later clicks, when the dashboard already exists.
        m_Dashboard.GetMainPanel("", "")

        ' The wait cursor is only set when the dashboard is first created, but it is reset to the
        ' default on every click.
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub m_E911Analyzer_ProcessRunning(argTrue As Boolean) Handles m_E911Analyzer.ProcessRunning
        If argTrue Then
            Me.Cursor = Cursors.WaitCursor
        Else

            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Enables the toolbar actions for the chosen snapshot type, then refreshes the list. CSV
    ''' leaves the split toggle's checked state unchanged. GEOJSON and KML uncheck it, and KML also
    ''' disables import, shape export and the split toggle itself. Text that matches none of the
    ''' cases changes no buttons but still refreshes the list.
    ''' </summary>
    Private Sub cboSSType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboSSType.SelectedIndexChanged

        Select Case cboSSType.Text
            Case "CSV"

                butExportShpSS.Enabled = True
                butImportSS.Enabled = True

                butSSExportJson.Enabled = False

                butSplitSS.Enabled = True

            Case "GEOJSON"
                butExportShpSS.Enabled = True
                butImportSS.Enabled = True
                butSSExportJson.Enabled = True
                butSplitSS.Checked = False
                butSplitSS.Enabled = True

            Case "KML"
                butExportShpSS.Enabled = False
                butImportSS.Enabled = False
                butSSExportJson.Enabled = True
                butSplitSS.Checked = False

                butSplitSS.Enabled = False

        End Select
        butRefreshSS_Click(butRefreshSS, New System.EventArgs)
    End Sub

    Private Sub cboSSType_TextChanged(sender As Object, e As System.EventArgs) Handles cboSSType.TextChanged

    End Sub

    ''' <summary>
    ''' Moves the checked snapshot files into a new folder under Documents\DalneRex
    ''' Go\Export\&lt;type&gt;. Each file is copied, then its source is deleted, and the list is
    ''' refreshed at the end.
    ''' </summary>
    Private Sub butSSExportJson_Click(sender As System.Object, e As System.EventArgs) Handles butSSExportJson.Click

        labelRunning.Visible = False

        If ListView6.CheckedItems.Count = 0 Then
            Return
        End If

        pbar_ss.Visible = True

        Dim count As Integer = 0

        Dim objToExportName As String = ""

        Dim snapShotType As String = cboSSType.Text.ToUpper

        ' Creates both folder levels before the export folder is created inside them.
        modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export")
        modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType)


        ' The folder name is year-month-day-millisecond with no zero padding, so two exports
        ' within the same day can produce the same name.
        Dim filename1 As String = DateTime.Now.Year.ToString & "-" & DateTime.Now.Month.ToString & "-" & DateTime.Now.Day.ToString & "-" & DateTime.Now.Millisecond.ToString

        ' If that folder already exists, a counter is appended until the name is free before the
        ' folder is created.
        If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType & "\exp-" & filename1) Then


            ''then create new file name.
            Dim n As Integer = 1
            ' The first free suffix wins: if exp-<name> and exp-<name>-1 both exist, the folder
            ' becomes exp-<name>-2.
            Do While System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType & "\exp-" & filename1 & "-" & n.ToString)
                n += 1
            Loop
            filename1 = filename1 & "-" & n.ToString

            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType & "\exp-" & filename1)

        Else
            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType & "\exp-" & filename1)

        End If

        objToExportName = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Export\" & snapShotType & "\exp-" & filename1


        Me.Cursor = Cursors.WaitCursor

        For Each li As ListViewItem In ListView6.CheckedItems

            ' li.Name is the source file path, and li.Text becomes the file name inside the export
            ' folder.
            FileCopy(li.Name, objToExportName & "\" & li.Text)

            modJaldeLix.DeleteFile2(li.Name)

            count += 1
            ' The progress value is rounded to a whole percent: with three checked items it goes
            ' 33, 67, 100.
            pbar_ss.Value = (100 * count) / ListView6.CheckedItems.Count

            ' DoEvents lets the form repaint the progress bar while the loop runs on the UI
            ' thread.
            Application.DoEvents()
        Next

        Me.Cursor = Cursors.Default

        butRefreshSS_Click(butRefreshSS, New System.EventArgs)


        ' Tells the user where the export folder was created.
        ShowExportComplete(objToExportName, "")
    End Sub

End Class
