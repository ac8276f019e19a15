' Runs the cloud and media features of the main form: per-container settings kept in one
' pipe-delimited text file, cache clears and XML publishing for checked layers, media listings for
' a record, SQL geometry updates and a GeoPackage export. Most paths are built under the user's
' Documents folder from g_GoContainer.GoUID, so a given container always maps to the same settings
' and search folders. butSavePaths_Click writes the fields in the same order ReadCloudSettings
' reads them, and ReadCloudSettings decides whether radDalneRex can be chosen. The two media radio
' handlers fill lsvImage and store the listed folder in lsvImage.Tag. Each does nothing while that
' Tag is still Nothing, and the refresh button reruns whichever one matches the checked option.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Receives a new GUID when Button16 is clicked; that value is then passed to
    ''' CreateCustomDBReadWriteUser.
    ''' </summary>
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Set by Button16_Click to the container WebID, an underscore and the project ID with its
    ''' hyphens removed.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Set while butExportGPKG_Click runs. The export loop calls Application.DoEvents, which can
    ''' deliver a second click to the same handler, and this flag makes that nested click return at
    ''' once.
    ''' </summary>
    Private m_exportingGPKG As Boolean = False

    ''' <summary>
    ''' Fills the cloud fields from cloudsettings.txt in the container folder. The file holds one
    ''' line split on "|": export folder, workflow source ID, GIS1 source ID, cloud media ID and,
    ''' optionally, link options. Any failure is swallowed, such as a missing file or fewer than
    ''' four fields. Fields assigned before the failure keep their new values and the rest keep
    ''' their old ones.
    ''' </summary>
    Private Sub ReadCloudSettings()
        Dim strProjFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        strProjFolder += "\DalneRex GO"
        strProjFolder += "\Manager"
        CreateFolder(strProjFolder)
        strProjFolder += "\GsGo"
        CreateFolder(strProjFolder)
        strProjFolder += "\" & g_GoContainer.GoUID
        CreateFolder(strProjFolder)

        Dim lines As String
        Dim line() As String
        Try

            ' ReadAllText throws when the file does not exist yet, for example before the first
            ' save. The Catch below then leaves every field unchanged.
            lines = System.IO.File.ReadAllText(strProjFolder & "\cloudsettings.txt")

            ' A value that itself contains "|" shifts every later field by one position. For
            ' example, an export folder "a|b" makes "b" load as the workflow source ID.
            line = lines.Split("|")

            ' If the file has fewer than three fields, the missing index throws here, and the
            ' Catch skips the remaining assignments.
            txtExportFolder.Text = line(0)
            txtWFSourceID.Text = line(1)
            txtGIS1SourceID.Text = line(2)

            ' radDalneRex is enabled only when a non-empty cloud media ID is read. If reading fails
            ' before that point, it keeps its previous state.
            radDalneRex.Enabled = False

            txtCloudMediaID.Text = line(3)

            If Not txtCloudMediaID.Text = "" Then
                radDalneRex.Enabled = True
            End If
            ' A four-field file such as "D:\exp|W1|G1|M1" leaves txtWFLinkOptions unchanged
            ' instead of throwing.
            If line.Length > 4 Then
                txtWFLinkOptions.Text = line(4)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the five cloud fields as one pipe-joined line, in the order ReadCloudSettings expects.
    ''' The file is overwritten each time. Unlike the read, a failure is reported to the user.
    ''' </summary>
    Private Sub butSavePaths_Click(sender As Object, e As EventArgs) Handles butSavePaths.Click
        ' Settings are kept per container under Documents\DalneRex GO\Manager\GsGo\<GoUID>. Each
        ' level is created before the next is appended.
        Dim strProjFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        strProjFolder += "\DalneRex GO"
        strProjFolder += "\Manager"
        CreateFolder(strProjFolder)
        strProjFolder += "\GsGo"
        CreateFolder(strProjFolder)
        strProjFolder += "\" & g_GoContainer.GoUID
        CreateFolder(strProjFolder)

        Dim line As String
        Try
            ' With the fields "D:\exp", "W1", "G1", "" and "" this writes "D:\exp|W1|G1||". On the
            ' next read, the empty fourth field keeps radDalneRex disabled.
            line = txtExportFolder.Text & "|" & txtWFSourceID.Text & "|" & txtGIS1SourceID.Text & "|" & txtCloudMediaID.Text & "|" & txtWFLinkOptions.Text
            System.IO.File.WriteAllText(strProjFolder & "\cloudsettings.txt", line)
        Catch ex As Exception
            ShowFormMessage("Settings could not be saved. " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sends one ClearLayer request per source ID and table name through a new clsCloudAPI. Each
    ''' menu and link handler below calls it once per layer.
    ''' </summary>
    Private Sub PostClearCloudCache(argID As String, argTable As String)
        Dim bSuccess As Boolean
        Dim API As New clsCloudAPI
        bSuccess = API.ClearLayer(argID, argTable)
        API = Nothing
    End Sub
    ''' <summary>
    ''' Clears the cloud cache of every layer checked in ListView2 under the workflow source ID,
    ''' using each item's Name as the table. With no source ID, nothing is sent.
    ''' </summary>
    Private Sub ClearCloudCacheToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClearCloudCacheToolStripMenuItem.Click

        If txtWFSourceID.Text = "" Then
            Exit Sub
        End If
        For Each lvi As ListViewItem In ListView2.CheckedItems
            Call PostClearCloudCache(txtWFSourceID.Text, lvi.Name)
        Next

    End Sub

    Private Sub cboSource_Click(sender As Object, e As EventArgs) Handles cboSource.Click

    End Sub

    ''' <summary>
    ''' Does the same as the workflow cache clear, but for the layers checked in ListView3 under the
    ''' GIS1 source ID.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        If txtGIS1SourceID.Text = "" Then
            Exit Sub
        End If
        For Each lvi As ListViewItem In ListView3.CheckedItems
            Call PostClearCloudCache(txtGIS1SourceID.Text, lvi.Name)
        Next
    End Sub

    ''' <summary>
    ''' Lists in frmBackup those checked ListView1 entries that exist as files under the export
    ''' folder. For example, root "D:\exp" and item "a\b.sqlite" test "D:\exp\a\b.sqlite". Entries
    ''' that are not found are left out without a message.
    ''' </summary>
    Private Sub butBackupSQLITE_Click(sender As Object, e As EventArgs) Handles butBackupSQLITE.Click
        Dim frm As New frmBackup
        Dim strRoot As String
        Dim tmpLvi As ListViewItem
        strRoot = txtExportFolder.Text
        Dim strSubDir As String
        For Each tmpLvi In ListView1.CheckedItems
            strSubDir = strRoot & "\" & tmpLvi.Text
            Dim lines() As String = tmpLvi.Text.Split("\")

            ' File.Exists is false for a folder, so an item that names a directory is never
            ' listed.
            If System.IO.File.Exists(strSubDir) = True Then
                frm.ListBox1.Items.Add(tmpLvi.Text)

            End If
        Next

        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Opens frmQMAP for the workflow selected in TreeView2. It offers the saved searches in the
    ''' container's GcSearch folder and the columns of the grid's current table. It expects a
    ''' selected tree node and a DataTable as the DataSource of DataGridView1. Without either, the
    ''' lines that read them throw.
    ''' </summary>
    Private Sub butWFAddTool_Click_1(sender As Object, e As EventArgs) Handles butWFAddTool.Click

        Dim strProjFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        strProjFolder += "\DalneRex GO"
        strProjFolder += "\Manager"
        CreateFolder(strProjFolder)
        strProjFolder += "\GsGo"
        CreateFolder(strProjFolder)
        strProjFolder += "\" & g_GoContainer.GoUID
        CreateFolder(strProjFolder)
        strProjFolder += "\GcSearch"
        CreateFolder(strProjFolder)

        ' CType throws if the grid is bound to anything other than a DataTable, and it yields
        ' Nothing when the grid is unbound.
        Dim dtFeature As DataTable = CType(DataGridView1.DataSource, DataTable)
        Dim frm As New frmQMAP
        Dim searchPath As String
        Dim searchName As String
        Dim files() As String
        files = System.IO.Directory.GetFiles(strProjFolder)
        ' The folder is stored in the combo's Tag so the dialog can rebuild full paths from the
        ' bare names added below.
        frm.cboSearches.Tag = strProjFolder
        frm.m_WF = TreeView2.SelectedNode.Name

        For Each f As String In files
            ' Only searchName, as set by GetFileName, is listed; the folder part is not used here.
            GetFileName(f, searchName, searchPath)
            frm.cboSearches.Items.Add(searchName)
        Next
        Dim d As DataColumn
        ' Each column name goes into both field combos, so they always offer the same choices.
        For Each d In dtFeature.Columns

            frm.cboToField.Items.Add(d.ColumnName.ToString)
            frm.cboFeatureField.Items.Add(d.ColumnName.ToString)
        Next


        ' Only the "workflows" source shows the add button, its label and the target-field combo,
        ' compared case-insensitively. Other sources hide them and set ListBox1 to 350 pixels
        ' high.
        If cboSource.Text.ToLower = "workflows" Then
            frm.butAdd.Visible = True
            frm.Label3.Visible = True
            frm.cboToField.Visible = True
        Else
            frm.butAdd.Visible = False
            frm.Label3.Visible = False
            frm.cboToField.Visible = False
            frm.ListBox1.Height = 350
        End If

        frm.m_FDT = dtFeature
        frm.ShowDialog()
        ' The tree node is reselected to reload its data only when the dialog leaves items in
        ' ListBox2. A dialog closed with ListBox2 empty changes nothing on this form.
        If frm.ListBox2.Items.Count > 0 Then
            Call TreeviewSelect(TreeView2.SelectedNode)
        End If
        frm.Dispose()
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Lists the GO Plus media of the current record, meaning the files in the root media folder
    ''' plus panDashMedia.Tag. The event also fires when the option is unchecked, and then nothing
    ''' happens.
    ''' </summary>
    Private Sub radGoPlus_CheckedChanged(sender As Object, e As EventArgs) Handles radGoPlus.CheckedChanged
        If lsvImage.Tag Is Nothing Then Exit Sub
        Dim subfolder As String

        Dim files() As String
        Dim slash As String
        slash = CheckforSlash(g_RootMediaMapFolder)
        subfolder = slash & panDashMedia.Tag.ToString
        If radGoPlus.Checked Then


            lsvMediaVersion.Visible = False
            lsvImage.Items.Clear()
            ' If the folder is missing, the list stays empty and lsvImage.Tag keeps its previous
            ' folder.
            If System.IO.Directory.Exists(subfolder) = True Then
                lsvImage.Tag = subfolder
                files = System.IO.Directory.GetFiles(subfolder)
                Dim fileName As String
                Dim filePath As String
                For Each f As String In files
                    Dim ok As Boolean = True
                    Call GetFileName(f, fileName, filePath)

                    ' The extension test is case-insensitive, so "Photo.JPG" is kept and
                    ' "notes.txt" is skipped. Accepted types are jpg, jpeg, png, pdf, rtf and m4a.
                    If Not fileName.ToLower.EndsWith(".jpg") Then
                        If Not fileName.ToLower.EndsWith(".png") Then
                            If Not fileName.ToLower.EndsWith(".pdf") Then
                                If Not fileName.ToLower.EndsWith(".jpeg") Then
                                    If Not fileName.ToLower.EndsWith(".rtf") Then
                                        If Not fileName.ToLower.EndsWith(".m4a") Then
                                            ok = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If ok = True Then
                        Dim lvi As System.Windows.Forms.ListViewItem = lsvImage.Items.Add(fileName)
                        ' The item's Name keeps the full path, which is what the double-click
                        ' handler opens.
                        lvi.Name = f
                        Dim fi As New System.IO.FileInfo(f)
                        lvi.SubItems.Add(fi.Extension)
                        ' Size uses decimal megabytes: 2,500,000 bytes / 1,000,000 = 2.5, shown as
                        ' "2.50 MB".
                        lvi.SubItems.Add(Format((fi.Length / 1000000), "0.00") & " MB")
                        lvi.SubItems.Add("GO Plus")

                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the DalneRex media of the current record from the folder under the cloud media ID.
    ''' Rows are tagged "Feature", followed by the record's version files when radDalneRex.Tag holds
    ''' a UID.
    ''' </summary>
    Private Sub radDalneRex_CheckedChanged(sender As Object, e As EventArgs) Handles radDalneRex.CheckedChanged

        If lsvImage.Tag Is Nothing Then Exit Sub
        Dim subfolder As String

        Dim files() As String
        Dim slash As String
        If radDalneRex.Checked Then
            lsvMediaVersion.Visible = True
            lsvImage.Items.Clear()
            slash = CheckforSlash(g_RootMediaMapFolder)
            ' DalneRex media adds the cloud media ID between the root and the record folder.
            subfolder = slash & txtCloudMediaID.Text & "\" & panDashMedia.Tag.ToString
            ' Creating the folder first means a record with no media yet shows an empty list.
            ' lsvImage.Tag still moves to this folder.
            CreateFolder(subfolder)

            If System.IO.Directory.Exists(subfolder) = True Then
                lsvImage.Tag = subfolder
                files = System.IO.Directory.GetFiles(subfolder)
                Dim fileName As String
                Dim filePath As String
                For Each f As String In files
                    Dim ok As Boolean = True
                    Call GetFileName(f, fileName, filePath)

                    If Not fileName.ToLower.EndsWith(".jpg") Then
                        If Not fileName.ToLower.EndsWith(".png") Then
                            If Not fileName.ToLower.EndsWith(".pdf") Then
                                If Not fileName.ToLower.EndsWith(".jpeg") Then
                                    If Not fileName.ToLower.EndsWith(".rtf") Then
                                        If Not fileName.ToLower.EndsWith(".m4a") Then
                                            ok = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If ok = True Then
                        Dim lvi As System.Windows.Forms.ListViewItem = lsvImage.Items.Add(fileName)
                        lvi.Name = f
                        Dim fi As New System.IO.FileInfo(f)
                        lvi.SubItems.Add(fi.Extension)
                        lvi.SubItems.Add(Format((fi.Length / 1000000), "0.00") & " MB")
                        lvi.SubItems.Add("Feature")

                    End If
                Next
            End If

            ' A non-empty UID in radDalneRex.Tag also lists that record's version subfolder. Its
            ' files are added after the feature files, and lsvImage.Tag ends on this deeper
            ' folder.
            If Not radDalneRex.Tag Is Nothing Then
                Dim UID As String
                UID = radDalneRex.Tag.ToString
                If Not UID = "" Then
                    subfolder = subfolder & "\" & UID
                    CreateFolder(subfolder)
                    If System.IO.Directory.Exists(subfolder) = True Then
                        lsvImage.Tag = subfolder
                        files = System.IO.Directory.GetFiles(subfolder)

                        Dim fileName As String
                        Dim filePath As String
                        For Each f As String In files
                            Dim ok As Boolean = True
                            Call GetFileName(f, fileName, filePath)

                            ' This filter has no ".rtf" test, so rtf files in the version folder
                            ' are skipped even though the feature folder accepts them.
                            If Not fileName.ToLower.EndsWith(".jpg") Then
                                If Not fileName.ToLower.EndsWith(".png") Then
                                    If Not fileName.ToLower.EndsWith(".pdf") Then
                                        If Not fileName.ToLower.EndsWith(".jpeg") Then
                                            If Not fileName.ToLower.EndsWith(".m4a") Then
                                                ok = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            If ok = True Then
                                Dim lvi As System.Windows.Forms.ListViewItem = lsvImage.Items.Add(fileName)
                                lvi.Name = f
                                Dim fi As New System.IO.FileInfo(f)
                                lvi.SubItems.Add(fi.Extension)
                                lvi.SubItems.Add(Format((fi.Length / 1000000), "0.00") & " MB")
                                ' The "Version" label in the last column tells these rows apart
                                ' from the "Feature" rows listed from the parent folder.
                                lvi.SubItems.Add("Version")

                            End If
                        Next
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Both handlers ignore sender, so passing radDalneRex to either is harmless.
    ''' </summary>
    Private Sub butDashMediaRefresh_Click(sender As Object, e As EventArgs) Handles butDashMediaRefresh.Click

        ' Each handler only acts when its own option is checked. When neither option is checked,
        ' the GO Plus call returns without changing the list.
        If radDalneRex.Checked Then
            radDalneRex_CheckedChanged(radDalneRex, New System.EventArgs)
        Else
            radGoPlus_CheckedChanged(radDalneRex, New System.EventArgs)
        End If

    End Sub

    Private Sub DataGridView1_CellErrorTextNeeded(sender As Object, e As DataGridViewCellErrorTextNeededEventArgs) Handles DataGridView1.CellErrorTextNeeded

    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
    End Sub

    ''' <summary>
    ''' Opens the double-clicked version item with its associated program, using the full path held
    ''' in the item's Name. A click on empty space finds no item and does nothing. Failures, such as
    ''' a deleted file, are logged through AddGsGOErr instead of being shown.
    ''' </summary>
    Private Sub lsvMediaVersion_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lsvMediaVersion.MouseDoubleClick

        Try


            Dim lvwFile As New System.Diagnostics.ProcessStartInfo
            Dim lvi As ListViewItem

            'find out which item was clicked
            lvi = sender.GetItemAt(e.X, e.Y)

            'make sure we found an item
            If Not lvi Is Nothing Then
                lvwFile.UseShellExecute = True
                lvwFile.FileName = lvi.Name
                System.Diagnostics.Process.Start(lvwFile)
            End If
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try

    End Sub

    Private Sub lsvMediaVersion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvMediaVersion.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Clears the cloud cache of the single layer selected in TreeView2, which needs both a
    ''' workflow source ID and a selected node. Only the "workflows" source sends a request; "gc
    ''' reports" and other sources do nothing.
    ''' </summary>
    Private Sub linkClearCache_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkClearCache.LinkClicked

        If txtWFSourceID.Text = "" Then
            Exit Sub
        End If
        If TreeView2.SelectedNode Is Nothing Then
            Exit Sub
        End If

        Select Case cboSource.Text.ToLower
            Case "workflows"
                PostClearCloudCache(txtWFSourceID.Text, TreeView2.SelectedNode.Name)

            Case "gc reports"
        End Select


    End Sub
    Private Sub mnuTools_Click(sender As System.Object, e As System.EventArgs) Handles mnuTools.Click


    End Sub

    ''' <summary>
    ''' Starts the XML publish on the background worker, provided it is not already busy. The source
    ''' IDs are copied into fields first, so the worker reads them from those fields. While the
    ''' worker is busy, a click does nothing.
    ''' </summary>
    Private Sub butPublishXML2_Click(sender As System.Object, e As System.EventArgs) Handles butPublishXML2.Click

        m_gis1SourceID = txtGIS1SourceID.Text
        m_workflowSourceID = txtWFSourceID.Text

        If Not m_publishXMLWorker.IsBusy Then
            butPublishXML2.Enabled = False
            labelPublishingXML2.Visible = True
            labelPublishingXML2.Text = "Publishing..."
            labelPublishingXML2.ForeColor = Color.Red

            m_publishXMLWorker.WorkerReportsProgress = True
            m_publishXMLWorker.WorkerSupportsCancellation = True

            ' The checked items are cloned into a separate list so the worker iterates that list
            ' instead of ListView5. Name is set on each copy so the worker sees the same layer key
            ' as the original item.
            Dim tmpList As New List(Of ListViewItem)
            For Each lvi As ListViewItem In ListView5.CheckedItems
                Dim lviCopy As ListViewItem = CType(lvi.Clone(), ListViewItem)
                lviCopy.Name = lvi.Name
                tmpList.Add(lviCopy)
            Next
            m_xmlPublishItems = tmpList
            m_publishXMLWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub butCIS2GIS_Click(sender As System.Object, e As System.EventArgs) Handles butCIS2GIS.Click

        Dim frm As New frmCIS2GIS
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub
    Private Sub TabPage42_Click(sender As System.Object, e As System.EventArgs) Handles TabPage42.Click

    End Sub

    ''' <summary>
    ''' Creates a database user for the project's GIS1 data. For example, WebID "w1" and project ID
    ''' "ab-cd" put "w1_abcd" in TextBox4. A fresh GUID goes in TextBox3, and both go to
    ''' CreateCustomDBReadWriteUser with WebID &amp; "L" and GoUID &amp; "-gis1".
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        TextBox3.Text = Guid.NewGuid.ToString
        Dim WF As clsWorkFlows

        Dim id As String = g_GoContainer.WebID
        id = g_GoProject.GoProjectID
        id = id.Replace("-", "")
        TextBox4.Text = g_GoContainer.WebID & "_" & id

        WF = New clsWorkFlows
        WF.CreateCustomDBReadWriteUser(g_GoContainer.WebID & "L", g_GoContainer.GoUID & "-gis1", TextBox4.Text, TextBox3.Text)
        WF = Nothing

    End Sub

    Private Sub Label53_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' For each checked ListView2 table that has a q_geom column, rebuilds q_geom as an SRID 4326
    ''' point with XLong as x and YLat as y. MakeValid runs only when that first update reports
    ''' success. Tables without the column, or whose query returns no DataSet, are skipped.
    ''' </summary>
    Private Sub UpdateQgeomFromXYToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UpdateQgeomFromXYToolStripMenuItem.Click
        Dim WF As New clsWorkFlows
        Dim ds As DataSet
        Dim sql As String
        Dim tbl As String
        For Each lvi As ListViewItem In ListView2.CheckedItems
            ds = GetODBCDataSet(GsGO_CS(False, 60), "select * from " & lvi.Name, lvi.Text)
            If Not ds Is Nothing Then
                If DataTableColumnExists(ds.Tables(0), "q_geom") Then
                    tbl = lvi.Name
                    sql = ""
                    sql = ""

                    sql = "update " & tbl & " set q_geom = geometry::Point(XLong, YLat, 4326)"
                    If WF.UpdateODBCTable(GsGO_CS(False, 60), tbl, sql) Then
                        sql = "update " & tbl & " set q_geom = q_geom.MakeValid()"
                        WF.UpdateODBCTable(GsGO_CS(False, 60), tbl, sql)
                    End If
                End If
            End If
        Next
        WF = Nothing
    End Sub

    ''' <summary>
    ''' Does the reverse of the XY-to-geometry update. Each q_geom point's STX and STY go into xlong
    ''' and ylat, and then q_geom is rebuilt from them as an SRID 4326 point. For example,
    ''' POINT(-80.1 35.2) gives xlong -80.1 and ylat 35.2.
    ''' </summary>
    Private Sub UpdateXYFromQgeomToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UpdateXYFromQgeomToolStripMenuItem.Click
        Dim WF As New clsWorkFlows
        Dim ds As DataSet
        Dim sql As String
        Dim tbl As String
        For Each lvi As ListViewItem In ListView2.CheckedItems
            ds = GetODBCDataSet(GsGO_CS(False, 60), "select * from " & lvi.Name, lvi.Text)
            If Not ds Is Nothing Then
                If DataTableColumnExists(ds.Tables(0), "q_geom") Then
                    tbl = lvi.Name
                    sql = ""
                    sql = ""

                    sql = "update " & tbl & " set xlong = q_geom.STX, ylat = q_geom.STY"
                    If WF.UpdateODBCTable(GsGO_CS(False, 60), tbl, sql) Then
                        sql = "update " & tbl & " set q_geom = geometry::Point(XLong, YLat, 4326)"
                        WF.UpdateODBCTable(GsGO_CS(False, 60), tbl, sql)
                    End If
                End If
            End If
        Next

        WF = Nothing
    End Sub

    ''' <summary>
    ''' Exports the checked ListView2 layers to GeoPackage and then to shapefiles, using ogr2ogr
    ''' from the OSGeo4W64 folder. It refuses gcvw sources, a missing ogr2ogr.exe or an empty
    ''' selection, and each refusal happens before m_exportingGPKG is set. The Finally clears the
    ''' flag however the export ends.
    ''' </summary>
    Private Sub butExportGPKG_Click(sender As System.Object, e As System.EventArgs) Handles butExportGPKG.Click
        ' A click while an export is running does nothing.
        If m_exportingGPKG Then Exit Sub
        If HasGCVWChecked(ListView2) Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")

        Else
            Dim ogr2ogrLoc As String
            ogr2ogrLoc = txtOSGeo4W64.Text & "\ogr2ogr.exe"
            If Not System.IO.File.Exists(ogr2ogrLoc) Then
                Dim frm2 As New frmMessage
                frm2.label1.Text = "Can't find program. " & ogr2ogrLoc
                frm2.ShowDialog()
                frm2.Dispose()
                frm2 = Nothing

            Else
                Dim bSuccess As Boolean = True
                If ListView2.CheckedItems.Count = 0 Then Exit Sub
                m_exportingGPKG = True
                Try
                    labelRunning.Visible = True

                    Dim gsSQL As New clsSQLTools
                    pbar_wf.Visible = True
                    Dim c As Integer = 0
                    Dim wkFolder As String = ""
                    wkFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export"
                    CreateFolder(wkFolder & "\GPKGTmp")
                    CreateFolder(wkFolder & "\GPKGTmp\xml")
                    ' Both folders are emptied before the run, because the conversion below turns
                    ' every .gpkg in GPKGTmp into shapefiles. Files left from an earlier export
                    ' would otherwise be converted again.
                    ClearFolder(wkFolder & "\GPKGTmp")
                    ClearFolder(wkFolder & "\GPKGTmp\xml")
                    wkFolder = wkFolder & "\GPKGTmp"
                    Dim destFolder As String = wkFolder
                    Dim xmlFolder As String = wkFolder & "\xml"
                    If pbar_wf.Visible Then
                        Me.Cursor = Cursors.WaitCursor

                        For Each lvi As ListViewItem In ListView2.CheckedItems
                            Call ExportWFLayerXML(lvi, xmlFolder & "\" & lvi.Text & ".shp.gse.xml", destFolder)
                            c = c + 1
                            ' The bar shows the percentage of layers done, rounded by CInt. With 3
                            ' layers it shows 33, then 67, then 100.
                            pbar_wf.Value = CInt((100 * c) / ListView2.CheckedItems.Count)
                            Application.DoEvents()
                        Next
                        ' The conversion is given the "wf-" prefix and runs only after every layer
                        ' has been exported into destFolder.
                        ProcessCSVtoGPKG(destFolder, "wf-")

                        Dim fList() As String = System.IO.Directory.GetFiles(destFolder)
                        For Each f As String In fList
                            If f.ToLower.EndsWith(".gpkg") Then
                                ProcessGPKGtoSHP(f, destFolder)
                            End If
                        Next
                        If bSuccess = True Then
                            ShowExportComplete(destFolder, "")
                        End If
                    End If
                    Me.Cursor = Cursors.Default
                    labelRunning.Visible = False
                    pbar_wf.Visible = False
                Finally
                    m_exportingGPKG = False
                End Try

            End If
        End If
    End Sub
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        Dim txt As String = ""

        Dim lines() As String = System.IO.File.ReadAllLines("C:\_support\Contoso_New\gcvwwatMeterDupsCnt-latitudes.csv")

        For i As Integer = 1 To lines.Length - 1
            txt = txt & "ylat='" & lines(i).Trim & "' or "
        Next
    End Sub

    ''' <summary>
    ''' Only one address duplicates tool is open at a time. While the tool is open, the menu item
    ''' does nothing; once its FormClosed handler clears the field, the next click creates a new
    ''' tool.
    ''' </summary>
    Private Sub AddressDupsToolToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddressDupsToolToolStripMenuItem.Click
        If Me.m_DupsAddressTool Is Nothing Then
            Me.m_DupsAddressTool = New frmAddressDupsTool
            m_DupsAddressTool.Show()
        End If
    End Sub
    ''' <summary>
    ''' Writes the flag sent by the tool into the "dupflg" cell of the grid's current row. Errors,
    ''' such as a grid without that column, are swallowed, and the row is simply left unchanged.
    ''' </summary>
    Private Sub m_DupsAddressTool_FeatureUpdated(argMUIDG As String, argFLAG As String) Handles m_DupsAddressTool.FeatureUpdated
        Try
            If Not Me.DataGridView1.CurrentCell Is Nothing Then
                Me.DataGridView1.CurrentCell.OwningRow.Cells("dupflg").Value = argFLAG
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub m_DupsAddressTool_FormClosed(sender As Object, e As FormClosedEventArgs) Handles m_DupsAddressTool.FormClosed
        Try

            Me.m_DupsAddressTool = Nothing
        Catch ex As Exception

        End Try

    End Sub


End Class
