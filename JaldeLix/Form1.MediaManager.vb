' Backs the form's publish, export and media-manager tabs: it reacts to a finished background
' publish, picks an export folder, opens a QGIS project, and builds reports that compare each
' feature's local media folder with its cloud blobs. The media manager works as a chain:
' cboMediaManage picks the source, cboMediaManageLayer lists that source's layers,
' cboMediaManageLabel lists the chosen layer's columns, and butRefreshMediaReport_Click uses all
' three to fill DataGridView8. Every report path keys media by the row's muid_g value, both as a
' folder under g_RootMediaMapFolder and as the blob prefix "lm/<muid_g>". Selecting a grid row
' fills the preview list from that folder, and the context-menu tools act on the selected rows'
' cloud blobs.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml
Imports System.Data.OleDb
Imports System.IO
Imports DotSpatial.Topology
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports DotSpatial.Projections
Imports System.Data.SQLite
Imports System.Net.Mail
Imports JaldeLix.GalveRio

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Publish"

    ''' <summary>
    ''' BackgroundWorker raises RunWorkerCompleted on the UI thread, so the status label and the
    ''' publish buttons can be changed directly here; both buttons are enabled again, whether the
    ''' publish succeeded or not.
    ''' </summary>
    Private Sub m_publishWorkerSQLite_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishWorkerSQLite.RunWorkerCompleted
        labelPublishing.Text = "Publish Complete..."
        labelPublishing.ForeColor = Color.Green
        butPublishLayers.Enabled = True
        butPublishSync.Enabled = True
    End Sub

#End Region

#Region "Export Folder Browse"

    ''' <summary>
    ''' The handler is written for any button that might share it, but only the butExportFolder
    ''' sender writes its result back. A cancelled dialog leaves txtExportFolder as it was.
    ''' </summary>
    Private Sub butExportFolder_Click(sender As Object, e As EventArgs) Handles butExportFolder.Click
        Dim browser As FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Dim objButton As Button = sender
        ' The dialog starts in a "DalneRex GO" folder under My Documents.
        browser.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex GO"
        If browser.ShowDialog() = DialogResult.Cancel Then Exit Sub

        If objButton.Name = "butExportFolder" Then
            txtExportFolder.Text = browser.SelectedPath
        Else

        End If

    End Sub

    ''' <summary>
    ''' Opens a fixed .qgs project path through the shell, so whatever program the system associates
    ''' with .qgs files is launched. A missing file or a missing association is caught and passed to
    ''' AddGsGOErr instead of being raised.
    ''' </summary>
    Private Sub butStartQGIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartQGIS.Click
        Try

            Dim myProcess As New Process()
            myProcess.StartInfo.UseShellExecute = True
            myProcess.StartInfo.FileName = "C:\Projects\RallaBexUtil\GIS\_QGIS_RallaBex\RallaBex_Utilities_SQLITE.qgs"
            myProcess.Start()

        Catch ex As Exception
            AddGsGOErr("frmDesktop", "OpenProjectFolderToolSTripMenuItem_Click", ex.Message)
        End Try

    End Sub

#End Region

#Region "Media Manager"

    ''' <summary>
    ''' The layer and label lists depend on the chosen source, so both are emptied and get filled
    ''' again on their next DropDown.
    ''' </summary>
    Private Sub cboMediaManage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMediaManage.SelectedIndexChanged
        cboMediaManageLayer.Items.Clear()
        cboMediaManageLabel.Items.Clear()
    End Sub

    ''' <summary>
    ''' Fills the layer list from the ListView of the chosen source and calls that tab's refresh
    ''' handler first when the list is empty. The format of each entry must match how
    ''' butRefreshMediaReport_Click and cboMediaManageLabel_DropDown split it later.
    ''' </summary>
    Private Sub cboMediaManageLayer_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMediaManageLayer.DropDown
        Dim item As ListViewItem

        Cursor = Cursors.WaitCursor
        cboMediaManageLayer.Items.Clear()
        cboMediaManageLabel.Items.Clear()

        Select Case cboMediaManage.Text.ToLower
            Case "local database"
                ' SQLite entries use the item Name as stored in ListView1, a "|"-delimited string
                ' whose field 1 is the table and field 4 the database; PostGIS entries get a
                ' "postgis:" prefix; any other connection is written as "<connection>:<table>".
                If ListView1.Items.Count = 0 Then butRefreshLayers_Click(butRefreshLayers, New System.EventArgs)
                If cboConnection.Text.ToLower = "sqlite layers" Then
                    For Each item In ListView1.Items
                        cboMediaManageLayer.Items.Add(item.Name)
                    Next
                ElseIf cboConnection.Text.ToLower = "postgis" Then
                    For Each item In ListView1.Items
                        cboMediaManageLayer.Items.Add("postgis:" + item.Name)
                    Next
                Else
                    For Each item In ListView1.Items
                        cboMediaManageLayer.Items.Add(cboConnection.Text + ":" + item.Text)
                    Next
                End If

            Case "workflow database"
                If ListView2.Items.Count = 0 Then butWFRefresh_Click(butRefreshWF, New System.EventArgs)
                For Each item In ListView2.Items
                    cboMediaManageLayer.Items.Add(item.Name)
                Next

            ' Only CSV snapshots are listed, because the report and label handlers open
            ' "<name>.csv.gse.xml" in g_SnapshotFolder.
            Case "go+ snapshots" 'states xml
                If ListView6.Items.Count = 0 Then butRefreshSS_Click(butRefreshSS, New System.EventArgs)
                If cboSSType.Text.ToLower = "csv" Then
                    For Each item In ListView6.Items
                        cboMediaManageLayer.Items.Add(item.Text)
                    Next
                End If
            ' GetFileName reduces each ListView4 key to a file name, which the other handlers then
            ' join to g_ArcGISExportFolder.
            Case "gis xml" 'gis xml
                If ListView4.Items.Count = 0 Then butRefreshXML_Click(butRefreshXML, New System.EventArgs)
                Dim strFileName As String
                Dim strExtension As String
                For Each item In ListView4.Items
                    GetFileName(item.Name, strFileName, strExtension)
                    cboMediaManageLayer.Items.Add(strFileName)
                Next
            Case "project xml" 'project xml
                If ListView5.Items.Count = 0 Then butRefreshXMLProject_Click(butRefreshXMLProject, New System.EventArgs)
                For Each item In ListView5.Items
                    cboMediaManageLayer.Items.Add(item.Text)
                Next
        End Select

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the media report in DataGridView8. Index 0 of ToolStripcboMedia gives a per-feature
    ''' count of local files and cloud blobs for the chosen layer; any other index lists every blob
    ''' under "lm". Both the layer and the label combo must be set, because the label text is used
    ''' as a column name of the loaded table.
    ''' </summary>
    Private Sub butRefreshMediaReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshMediaReport.Click
        Cursor = Cursors.WaitCursor
        Dim ds As DataSet = Nothing
        Dim dsNew As New DataSet
        Dim dtnew As DataTable = dsNew.Tables.Add
        Select Case ToolStripcboMedia.SelectedIndex
            Case 0
                dtnew.Columns.Add("Layer")
                dtnew.Columns.Add("Label")
                dtnew.Columns.Add("MUID_G")
                dtnew.Columns.Add("Local_Cnt", GetType(Integer))
                dtnew.Columns.Add("Cloud_Cnt", GetType(Integer))
                dtnew.Columns.Add("Cloud_Size", GetType(Double))

                ' Loads the whole chosen layer into ds. Each XML case catches its own read error
                ' and leaves ds as Nothing, which skips the row loop, so the grid shows only the
                ' empty columns.
                Select Case cboMediaManage.Text.ToLower
                    Case "local database"
                        If cboConnection.Text.ToLower = "sqlite layers" Then
                            Dim strArray() As String
                            Dim strLayer As String, strDB As String, strTable As String
                            ' The item is split on "|": field 4 is the database and field 1 the
                            ' table. For a name whose fields are "a|Roads|t|b|C:\x.sqlite", the
                            ' query is "select * from [Roads]" run against C:\x.sqlite.
                            strArray = cboMediaManageLayer.Text.Split("|")
                            strDB = strArray(4)
                            strLayer = strArray(1)
                            strTable = strArray(2)
                            ds = GetSQLite(strArray(4), "select * from [" + strArray(1) + "]", strArray(1))
                        ElseIf cboConnection.Text.ToLower = "postgis" Then
                            Dim strArray() As String
                            strArray = cboMediaManageLayer.Text.Split(":")
                            ds = GetODBCDataSet(g_PostGIS, "select * from " + strArray(1), strArray(1))
                        Else
                            Dim strArray() As String
                            ' The part before ":" is used as the database name, so "Main:Parcels"
                            ' becomes "select * from Main.dbo.Parcels".
                            strArray = cboMediaManageLayer.Text.Split(":")
                            ds = GetODBCDataSet(g_CS, "select * from " + strArray(0) & ".dbo." & strArray(1), strArray(1))
                        End If

                    Case "workflow database"
                        ds = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " + cboMediaManageLayer.Text, cboMediaManageLayer.Text)
                    Case "go+ snapshots" 'states xml
                        Try
                            ds = New DataSet
                            ds.ReadXml(g_SnapshotFolder + "\" + cboMediaManageLayer.Text + ".csv.gse.xml", XmlReadMode.ReadSchema)
                        Catch ex As Exception
                            ds = Nothing
                        End Try
                    Case "gis xml" 'gis xml
                        Try
                            ds = New DataSet
                            ds.ReadXml(g_ArcGISExportFolder + "\" + cboMediaManageLayer.Text, XmlReadMode.ReadSchema)
                        Catch ex As Exception
                            ds = Nothing
                        End Try
                    Case "project xml" 'project xml
                        Try
                            ds = New DataSet
                            ds.ReadXml(g_RootWebIDPath + "\geosearchlayers\" + cboMediaManageLayer.Text, XmlReadMode.ReadSchema)
                        Catch ex As Exception
                            ds = Nothing
                        End Try
                End Select

                ' These totals span all rows: local file count, cloud blob count and cloud bytes.
                ' They feed the status bar after the loop.
                Dim intTotalCnt As Integer = 0
                Dim intFileCntTotal As Integer = 0
                Dim dblFileSizeTotal As Double = 0

                If ds IsNot Nothing Then
                    For Each drData In ds.Tables(0).Rows
                        Dim drNew As DataRow = dtnew.Rows.Add
                        drNew(0) = cboMediaManageLayer.Text
                        ' The source table must have the column named in cboMediaManageLabel and
                        ' also a "muid_g" column, which becomes the key for both local and cloud
                        ' media.
                        drNew(1) = drData(cboMediaManageLabel.Text).ToString
                        drNew(2) = drData("muid_g")

                        ' Local_Cnt stays 0 when the row has no media folder.
                        drNew(3) = 0
                        Dim fileCnt As Integer = 0
                        Dim blobCnt As Integer = 0
                        Dim blobSize As Double = 0

                        If System.IO.Directory.Exists(g_RootMediaMapFolder + "\" & drNew(2)) Then
                            For Each file As String In System.IO.Directory.GetFiles(g_RootMediaMapFolder + "\" & drNew(2))
                                ' Files ending in .del, .lst or .bak are not counted as media. A
                                ' folder that holds photo.jpg, notes.lst and old.bak counts 1.
                                If file.ToLower.EndsWith(".del") Then
                                ElseIf file.ToLower.EndsWith(".lst") Then
                                ElseIf file.ToLower.EndsWith(".bak") Then
                                Else
                                    fileCnt += 1
                                End If
                            Next
                            drNew(3) = fileCnt
                            intTotalCnt += fileCnt
                        End If

                        Dim blobs2 As List(Of GoCloudBlob)
                        ' Cloud media for a feature is every blob under the prefix "lm/<muid_g>".
                        ' The count and the byte lengths are summed per row and also added to the
                        ' totals.
                        blobs2 = g_Blob.QueryBlobs("lm/" & drNew(2))
                        For Each item In blobs2
                            blobSize += item.Blob.Properties.Length
                        Next
                        blobCnt = blobs2.Count
                        intFileCntTotal += blobCnt
                        dblFileSizeTotal += blobSize

                        drNew(4) = blobCnt
                        ' Sizes are shown in decimal megabytes, dividing by 1,000,000; 2,500,000
                        ' bytes shows as "2.50".
                        drNew(5) = Format(blobSize / 1000000, "0.00")

                    Next
                End If
                DataGridView8.DataSource = dtnew

                statusLocalCnt.Text = "Local Cnt: " & intTotalCnt.ToString
                statusCloudCnt.Text = "Cloud Cnt: " & intFileCntTotal.ToString
                statusCloudSize.Text = "Cloud Size: " & Format(dblFileSizeTotal / 1000000, "0.00") + " MB"

            ' This flat listing reads each blob path split on "/": the last segment is the file
            ' name and the one before it is the muid_g. For "lm/ABC/photo.jpg" that gives Name
            ' "photo.jpg" and MUID_G "ABC".
            Case Else
                dtnew.Columns.Add("Name")
                dtnew.Columns.Add("MUID_G")
                Dim blobs As List(Of String)
                blobs = g_Blob.QueryBlobsList("lm")
                For Each item In blobs
                    Dim strParts As String() = item.Split("/")
                    Dim strName As String = strParts(strParts.Length - 1)
                    Dim muid_g As String = strParts(strParts.Length - 2)
                    Dim drNew As DataRow = dtnew.Rows.Add
                    drNew("name") = strName
                    drNew("muid_g") = muid_g
                Next
                DataGridView8.DataSource = dtnew
        End Select
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the column captions of the chosen layer so the user can pick which one labels the
    ''' report rows. The layer is loaded the same way as in butRefreshMediaReport_Click, and the
    ''' same split rules apply to the layer text.
    ''' </summary>
    Private Sub cboMediaManageLabel_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMediaManageLabel.DropDown
        Cursor = Cursors.WaitCursor
        Dim ds As DataSet = Nothing
        ' Without a chosen layer there is nothing to load, so the cursor is reset before leaving.
        If cboMediaManageLayer.Text = "" Then
            Cursor = Cursors.Default
            Exit Sub
        End If
        cboMediaManageLabel.Items.Clear()
        Select Case cboMediaManage.Text.ToLower
            Case "local database"
                If cboConnection.Text.ToLower = "sqlite layers" Then
                    Dim strArray() As String
                    Dim strLayer As String, strDB As String, strTable As String
                    strArray = cboMediaManageLayer.Text.Split("|")
                    strDB = strArray(4)
                    strLayer = strArray(1)
                    strTable = strArray(2)
                    ds = GetSQLite(strArray(4), "select * from [" + strArray(1) + "]", strArray(1))
                ElseIf cboConnection.Text.ToLower = "postgis" Then
                    Dim strArray() As String
                    strArray = cboMediaManageLayer.Text.Split(":")
                    ds = GetODBCDataSet(g_PostGIS, "select * from " + strArray(1), strArray(1))
                Else
                    Dim strArray() As String
                    strArray = cboMediaManageLayer.Text.Split(":")
                    ds = GetODBCDataSet(g_CS, "select * from " + strArray(0) & ".dbo." & strArray(1), strArray(1))
                End If

            Case "workflow database"
                ds = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " + cboMediaManageLayer.Text, cboMediaManageLayer.Text)
            Case "go+ snapshots" 'states xml
                Try
                    ds = New DataSet
                    ds.ReadXml(g_SnapshotFolder + "\" + cboMediaManageLayer.Text + ".csv.gse.xml", XmlReadMode.ReadSchema)
                Catch ex As Exception
                    ds = Nothing
                End Try
            ' Unlike the snapshot case, these two XML reads have no Try here, so a read failure is
            ' raised from this handler.
            Case "gis xml" 'gis xml
                ds = New DataSet
                ds.ReadXml(g_ArcGISExportFolder + "\" + cboMediaManageLayer.Text, XmlReadMode.ReadSchema)
            Case "project xml" 'project xml
                ds = New DataSet
                ds.ReadXml(g_RootWebIDPath + "\geosearchlayers\" + cboMediaManageLayer.Text, XmlReadMode.ReadSchema)
        End Select

        If ds IsNot Nothing Then
            For Each col As DataColumn In ds.Tables(0).Columns
                cboMediaManageLabel.Items.Add(col.Caption)
            Next

            ' The first column is preselected, so the report has a label column as soon as the
            ' table has any columns.
            cboMediaManageLabel.SelectedIndex = 0
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only sets the shared flag g_MediaSync and disables the button; no code here reads the flag
    ''' or enables the button again.
    ''' </summary>
    Private Sub butStartMediaSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartMediaSync.Click
        g_MediaSync = True
        butStartMediaSync.Enabled = False
    End Sub

    ''' <summary>
    ''' The check state of the toggle button decides whether the preview panel, Panel2 of
    ''' SplitContainer12, is shown. DataGridView8_CurrentCellChanged fills the preview only while it
    ''' is checked.
    ''' </summary>
    Private Sub butSplitMediaManage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSplitMediaManage.CheckedChanged
        If butSplitMediaManage.Checked Then
            butSplitMediaManage.Image = My.Resources.window_split_ver
            SplitContainer12.Panel2Collapsed = False
        Else
            butSplitMediaManage.Image = My.Resources.window
            SplitContainer12.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the preview list for the current grid row. The list and the picture are cleared
    ''' first, so a row change never leaves the previous row's files on screen.
    ''' </summary>
    Private Sub DataGridView8_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView8.CurrentCellChanged
        lsvImage2.Items.Clear()
        picImage2.Visible = False
        If DataGridView8.CurrentCell Is Nothing Then Exit Sub
        If Not butSplitMediaManage.Checked Then Exit Sub
        ' The grid must have a "muid_g" column, which both report layouts supply.
        Dim strMUID_G As String = DataGridView8.CurrentCell.OwningRow.Cells("muid_g").Value.ToString
        ' lsvImage2.Tag keeps the folder of the row being previewed.
        Dim strFolder As String = CheckforSlash(g_RootMediaMapFolder) + strMUID_G
        lsvImage2.Tag = strFolder
        If System.IO.Directory.Exists(strFolder) Then
            Dim files() As String = Directory.GetFiles(strFolder)
            For Each file As String In files
                Dim blnShow As Boolean = True
                Dim strFileName As String
                Dim strExtension As String
                GetFileName(file, strFileName, strExtension)
                ' Only .jpg, .png, .m4a, .pdf, .dp and .mp4 names are listed; every other file in
                ' the folder is skipped. The test runs on the name that GetFileName returns.
                If strFileName.ToLower.EndsWith(".jpg") Then 'Process Image
                ElseIf strFileName.ToLower.EndsWith(".png") Then 'Process Image
                ElseIf strFileName.ToLower.EndsWith(".m4a") Then
                ElseIf strFileName.ToLower.EndsWith(".pdf") Then
                ElseIf strFileName.ToLower.EndsWith(".dp") Then
                ElseIf strFileName.ToLower.EndsWith(".mp4") Then
                Else
                    blnShow = False
                End If

                If blnShow Then

                    Dim lvitem As ListViewItem = lsvImage2.Items.Add(strFileName)
                    ' The item Name keeps the full path, which the double-click and selection
                    ' handlers use to open or show the file.
                    lvitem.Name = file
                    Dim file1 As New System.IO.FileInfo(file)
                    lvitem.SubItems.Add(file1.Extension)
                    ' The size is in decimal megabytes, the same unit as the report's Cloud_Size.
                    lvitem.SubItems.Add(Format(file1.Length / 1000000, "0.00") + " MB")
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the double-clicked file through the shell with its associated program, using the full
    ''' path kept in the item Name. Errors are logged, not raised.
    ''' </summary>
    Private Sub lsvImage2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvImage2.MouseDoubleClick
        Try

            Dim proc1 As New ProcessStartInfo
            Dim item As ListViewItem
            ' Handle the MouseDoubleClick event here.
            item = sender.GetItemAt(e.X, e.Y)
            ' GetItemAt returns Nothing when the click was not on an item.
            If item IsNot Nothing Then
                proc1.UseShellExecute = True
                proc1.FileName = item.Name
                Process.Start(proc1)
            End If

        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the first selected file in picImage2 when ShowImage returns a bitmap. The picture
    ''' stays hidden for files it does not turn into a bitmap and when nothing is selected.
    ''' </summary>
    Private Sub lsvImage2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvImage2.SelectedIndexChanged
        Dim item As ListViewItem
        Dim bmap As Bitmap
        picImage2.Image = Nothing
        picImage2.Visible = False
        picImage2.SizeMode = PictureBoxSizeMode.Zoom
        If lsvImage2.SelectedItems.Count > 0 Then
            item = lsvImage2.SelectedItems(0)
            bmap = ShowImage(item.Name)
            If bmap IsNot Nothing Then
                picImage2.Image = bmap
                picImage2.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' After confirmation, replaces each selected row's local media with the cloud copy:
    ''' ClearFolder empties the folder "&lt;g_RootMediaMapFolder&gt;\&lt;muid_g&gt;", then every
    ''' blob under "lm/&lt;muid_g&gt;" is downloaded into it.
    ''' </summary>
    Private Sub SyncCloudToLocalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncCloudToLocalToolStripMenuItem.Click
        Dim frm1 As New frmMessage
        frm1.label1.Text = "This tool runs against the selected rows. " & vbCrLf & "Local media will be deleted and cloud media will be downloaded." & vbCrLf & "Do you want to continue?"
        frm1.ShowDialog()

        ' frmMessage reports the user's choice through its Cancel property after ShowDialog.
        If frm1.Cancel = False Then
            Cursor = Cursors.WaitCursor

            For Each row As DataGridViewRow In DataGridView8.SelectedRows
                Dim strCenterID As String = row.Cells("muid_g").Value
                Dim strMediaFolderSource As String = g_RootMediaMapFolder & "\" & strCenterID
                ' Emptying the folder before the download means local files with no cloud copy do
                ' not survive the sync.
                ClearFolder(strMediaFolderSource)
                Dim blobs As List(Of GoCloudBlob)
                blobs = g_Blob.QueryBlobs("lm/" & strCenterID)
                For Each item In blobs
                    g_Blob.DownloadTo("lm/" & strCenterID, item.Name, g_RootMediaMapFolder + "\" + strCenterID)
                Next
            Next
        End If
        frm1.Dispose()
        frm1 = Nothing
        Cursor = Cursors.Default
        ' The completion message is shown after the confirmation dialog closes, whichever choice
        ' was made.
        frm1 = New frmMessage
        frm1.label1.Text = "Process completed..."
        frm1.ShowDialog()
        frm1.Dispose()
        frm1 = Nothing
    End Sub

    ''' <summary>
    ''' After confirmation, deletes every blob under "lm/&lt;muid_g&gt;" for each selected row.
    ''' Local media folders are not touched.
    ''' </summary>
    Private Sub DeleteCloudMediaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCloudMediaToolStripMenuItem.Click
        Dim frm1 As New frmMessage
        frm1.label1.Text = "This tool runs against the selected rows. " & vbCrLf & "Cloud media will be deleted." & vbCrLf & "Do you want to continue? This cannot be undone."
        frm1.ShowDialog()

        If frm1.Cancel = False Then
            Cursor = Cursors.WaitCursor

            For Each row As DataGridViewRow In DataGridView8.SelectedRows
                Dim strCenterID As String = row.Cells("muid_g").Value
                Dim blobs As List(Of GoCloudBlob)
                blobs = g_Blob.QueryBlobs("lm/" & strCenterID)
                For Each item In blobs
                    ' DeleteIfExists does not fail for a blob that is already gone.
                    item.Blob.DeleteIfExists()
                Next
            Next
        End If
        frm1.Dispose()
        frm1 = Nothing
        Cursor = Cursors.Default
        frm1 = New frmMessage
        frm1.label1.Text = "Process completed..."
        frm1.ShowDialog()
        frm1.Dispose()
        frm1 = Nothing
    End Sub


#End Region

End Class
