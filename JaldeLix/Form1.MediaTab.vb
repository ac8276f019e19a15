' Keeps the local media folder tree and the "lm" cloud blob folders in step, and drives the media
' list shown beside the data grid. A timer tick starts the background worker. The worker
' bulk-copies the cloud media layer, downloads missing blobs, re-orients and re-uploads rotated
' JPEGs, moves media for each queued change, and uploads local files. Its completion handler
' updates the UI and re-enables the timer, so only one sync runs at a time. Grid selection builds
' a record's media folder path, and the list view lists and opens the files in it.
Imports JaldeLix.GalveRio
Imports System.IO
Imports Newtonsoft
Imports System.Threading
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the g_bytes total in gigabytes, set when each sync run completes.
    ''' </summary>
    Friend WithEvents labGB As System.Windows.Forms.Label

#Region "Global"

#End Region

    ''' <summary>
    ''' Runs on the worker thread, so form controls are read through Invoke. Every pass works
    ''' against the same local root, and each subfolder name doubles as the blob folder under "lm/".
    ''' </summary>
    Private Sub m_WorkerGetMedia_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerGetMedia.DoWork
        Dim m_Images As List(Of String) = New List(Of String)
        ' The saved preference defaults to "True" and is compared case-insensitively. It can only
        ' switch g_MediaSync on here, so a True already set elsewhere stays True.
        Dim m_MediaSync = GetSetting("GalveRio", "Preferences", "AutoSyncCloudMedia", "True")
        If m_MediaSync.ToLower = "true" Then
            g_MediaSync = True
        End If
        If g_MediaSync = False Then Exit Sub

        If Not g_Blob.IsConnected Then Exit Sub

        Try
            ' Refreshes the signed-in user before any transfer; if that query throws, the error is
            ' logged and the whole sync is skipped.
            g_Blob.QueryGoUser(g_Blob.GoUser.WebID, g_Blob.GoUser.GoUID)
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork", ex.Message)
            Exit Sub
        End Try

        ' Later paths are built by appending a folder name straight onto this value.
        Dim _folder = CheckforSlash(g_RootMediaMapFolder)
        Dim aStrings() As String
        If Not System.IO.Directory.Exists(_folder) Then Exit Sub

        Try


            aStrings = g_GoContainer.Description.Split("|")
            Dim m_uri As String
            Dim actionUri As String
            If aStrings.Length > 1 Then
                m_uri = aStrings(1)
                m_uri = Decrypt(m_uri, g_EncKey)
                If m_uri.StartsWith("https://") Then
                    aStrings = m_uri.Split("?")
                    m_uri = aStrings(0) & "/media/layer/" & CStr(txtCloudMediaID.Invoke(New Func(Of String)(Function() txtCloudMediaID.Text))).Replace(Chr(34), "") & "?" & aStrings(1)
                    actionUri = Application.StartupPath & "\azcopy\azcopy.exe"
                    If System.IO.File.Exists(actionUri) Then
                        Dim proc As System.Diagnostics.Process = New System.Diagnostics.Process
                        proc.StartInfo.FileName = actionUri
                        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        ' The trailing backslash is trimmed so it does not sit directly before the
                        ' closing quote, where command-line parsing would read it as escaping the
                        ' quote.
                        proc.StartInfo.Arguments = "cp " & Chr(34) & m_uri & Chr(34) & " " & Chr(34) & _folder.TrimEnd("\") & Chr(34) & " --recursive=true"
                        proc.Start()
                        ' Blocks the worker until the bulk copy ends, so the per-blob pass below
                        ' finds those files already on disk and skips them.
                        proc.WaitForExit()
                        proc.Dispose()
                        proc = Nothing
                    End If

                End If

            End If

        Catch ex As Exception

        End Try




        Try

            ' Folder names starting with "%7B" carry URL-encoded braces and are decoded, so
            ' "%7Babc%7D" becomes "{abc}"; other names are used unchanged.
            Dim r_BlobNames = g_Blob.QueryBlobsFolders("lm")
            For Each name As String In r_BlobNames
                If name.StartsWith("%7B") Then
                    name = name.Replace("%7B", "{")
                    name = name.Replace("%7D", "}")
                End If
                ' Cancellation is checked once per cloud folder; when set, the method returns
                ' before the orientation, change and upload passes.
                If Not e.Cancel Then
                    CreateFolder(_folder & name)
                    Dim m_blobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs("lm/" & name)
                    For Each m_blob As GoCloudBlob In m_blobs
                        Dim m_file = m_blob.Name
                        m_file = m_file.Replace(":", "_")
                        If Not File.Exists(_folder & name & "\" & m_file) Then

                            m_file = m_blob.Name
                            ' A log row is written with success False before the download starts
                            ' and then updated. AcceptChanges leaves it marked unchanged.
                            Dim drrow As DataRow = g_MediaLog.Tables(0).Rows.Add()
                            drrow("logtime") = DateTime.Now
                            drrow("folder") = name
                            drrow("name") = m_file
                            drrow("size") = m_blob.Blob.Attributes.Properties.Length
                            drrow("success") = False
                            If g_Blob.DownloadTo("lm/" & name, m_file, _folder & name) Then
                                drrow("success") = True
                            Else
                                drrow("success") = False
                            End If
                            drrow.AcceptChanges()

                        ElseIf File.Exists(_folder & name & "\" & m_file) Then

                            ' Local JPEGs are only collected here. Re-orientation and re-upload
                            ' happen after every folder has been walked, so files are not
                            ' rewritten while the download loop is still running.
                            If m_file.ToLower.EndsWith(".jpg") Then
                                'we need to orient these photos just in case taken without being in our app
                                Dim OrientJPG As clsOrientJPG
                                OrientJPG = New clsOrientJPG()

                                Dim result As Integer = OrientJPG.GetPhotoOrientation(_folder & name & "\" & m_file)
                                If result = 6 Or result = 8 Or result = 3 Then
                                    'we know that it is not oriented so add it to list to be oriented and uploaded.
                                    m_Images.Add(name & "|" & _folder & name & "\" & m_file)
                                End If
                                OrientJPG = Nothing
                            End If

                        End If

                    Next
                Else
                    Exit Sub
                End If
            Next

            Try
                ' Entries are "folder|full path". Windows file names cannot contain "|", so the
                ' split gives exactly two parts. An exception on one image is logged and the
                ' remaining images continue.
                For Each m_image In m_Images
                    Try
                        Dim astring() As String = m_image.Split("|")
                        Dim OrientJPG As clsOrientJPG
                        OrientJPG = New clsOrientJPG()
                        OrientJPG.OrientImage(astring(1), False)
                        OrientJPG = Nothing
                        ' The corrected file replaces the blob in the same "lm" folder, with an
                        ' explicit JPEG content type.
                        g_Blob.UploadTo("lm/" & astring(0), astring(1), "", "image/jpeg")
                    Catch ex As Exception
                        AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork_2", ex.Message)
                    End Try
                Next
            Catch ex As Exception

            End Try

            Try
                ' For each queued change, files in the report's local folder move to the feature's
                ' folder. The copy overwrites, and the local original is then removed. The file is
                ' uploaded under the feature only if absent there and deleted under the report if
                ' present. Each file has its own try, so one failure does not stop the rest.
                For Each vChange In g_ChangeList
                    Dim _folderFeature As String = CheckforSlash(g_RootMediaMapFolder) & vChange.featureMUID_G
                    Dim _folderReport As String = CheckforSlash(g_RootMediaMapFolder) & vChange.reportMUID_G
                    If IO.Directory.Exists(_folderReport) Then
                        CreateFolder(_folderFeature)
                        Dim m_files As String() = IO.Directory.GetFiles(_folderReport)
                        For Each m_file As String In m_files
                            Dim filename As String
                            Dim parentPath As String
                            GetFileName(m_file, filename, parentPath)
                            Try
                                IO.File.Copy(m_file, _folderFeature & "\" & filename, True)
                                DeleteFile2(m_file)

                                If Not g_Blob.BlobExists("lm/" & vChange.featureMUID_G, filename) Then
                                    g_Blob.UploadTo("lm/" & vChange.featureMUID_G, _folderFeature & "\" & filename, "", "")
                                Else
                                End If
                                If g_Blob.BlobExists("lm/" & vChange.reportMUID_G, filename) Then
                                    g_Blob.DeleteBlob("lm/" & vChange.reportMUID_G, filename)
                                Else
                                End If
                            Catch ex As Exception
                                AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork_3", ex.Message)
                            End Try

                        Next

                    End If

                Next
            Catch ex As Exception
                AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork_4", ex.Message)
            End Try


            Dim m_folderExists = False

            'Upload Local to cloud
            For Each dir As String In Directory.GetDirectories(_folder)
                If Not e.Cancel Then
                    m_folderExists = False
                    Dim guid As String, parentPath As String
                    GetFileName(dir, guid, parentPath)

                    For Each File As String In IO.Directory.GetFiles(dir)
                        If File.ToLower.EndsWith(".del") Then
                            ' Of the ".del" files, only one ending "synclist.del" is acted on. Its
                            ' text is a comma list, so "a.jpg,,b.png" names two files and the
                            ' empty entry is skipped. Listed files that no longer exist are
                            ' skipped, and the list file is deleted once processed.
                            If File.ToLower.EndsWith("synclist.del") Then
                                Dim syncList = System.IO.File.ReadAllText(File)
                                Dim FeatureSync As String() = syncList.Split(New Char() {","c})
                                For Each txt In FeatureSync
                                    If txt <> "" Then
                                        If System.IO.File.Exists(dir & "\" & txt) Then
                                            Dim fi As FileInfo = New System.IO.FileInfo(dir & "\" & txt)
                                            ' Files of 15,000,000 bytes or more are never
                                            ' uploaded: a 14,999,999-byte file goes, a
                                            ' 15,000,000-byte file does not. Files already present
                                            ' in the blob folder are not re-sent.
                                            If fi.Length < 15000000 Then
                                                If Not g_Blob.BlobExists("lm/" & guid, fi.Name) Then
                                                    g_Blob.UploadTo("lm/" & guid, dir & "\" & txt, "", "")
                                                Else
                                                End If
                                            End If
                                            fi = Nothing
                                        End If
                                    End If
                                Next
                                'lets delete it.
                                DeleteFile2(File)
                            End If
                        ElseIf Path.GetFileName(File).ToLower = "gsgodefault.jpg" Then
                            ' The default image marks the folder and is not uploaded;
                            ' ".gomedia.txt" files are skipped too.
                            m_folderExists = True
                        ElseIf File.ToLower.EndsWith(".gomedia.txt") Then
                        ElseIf SyncLocalFolders Then
                            Dim fi As FileInfo = New System.IO.FileInfo(File)
                            If fi.Length < 15000000 Then
                                If Not g_Blob.BlobExists("lm/" & guid, fi.Name) Then
                                    g_Blob.UploadTo("lm/" & guid, File, "", "")
                                Else
                                End If
                            End If
                            fi = Nothing


                        End If
                    Next

                    If Not m_folderExists Then
                        Try
                        Catch ex As Exception
                            AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork_5", ex.Message)
                        End Try

                    End If
                Else
                    Exit Sub
                End If
            Next
            GC.Collect()
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "m_WorkerGetMedia_DoWork_6", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the worker finishes, cancelled or not.
    ''' </summary>
    Private Sub m_WorkerGetMedia_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerGetMedia.RunWorkerCompleted
        ' Decimal gigabytes: 2,500,000,000 bytes shows as "2.500 GB".
        Dim m_size = g_bytes / 1000000000
        labGB.Text = Format(m_size, "0.000") & " GB"
        txtSyncRunning.Text = "Waiting..."
        SyncLocalFolders = False

        If g_MediaSync Then
            ' In manual mode the sync flag is cleared and the start button re-enabled, so the user
            ' starts the next run.
            If cboMediaAutoSync.Text.ToLower = "manual sync" Then
                g_MediaSync = False
                butStartMediaSync.Enabled = True
            End If
        End If

        Try
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "m_WorkerGetMedia_RunWorkerCompleted", ex.Message)
        End Try

        ' The tick handler disables the timer before starting the worker. Re-enabling it only
        ' here, and only when not cancelled, keeps runs from overlapping and lets cancellation
        ' stop the cycle.
        If Not e.Cancelled Then
            If Not m_TimerGetMedia Is Nothing Then
                m_TimerGetMedia.Enabled = True
            End If
        End If

        Try
            Dim reports = 0
            ' Projects are queried only while the running total is still zero. With counts 0, 3
            ' and 5, the first two are queried and reports ends at 3.
            For Each mProject In m_Projects
                If reports = 0 Then
                    Dim m_Reports = g_Blob.QueryGoReportHeaders(mProject.GoProjectID)
                    reports += m_Reports.Count
                End If
            Next
            Application.DoEvents()

        Catch ex As Exception
            AddGsGOErr("frmDesktop", "m_WorkerGetMedia_RunWorkerComplete_2", ex.Message)
        End Try

        If g_IsManager Then

            If g_Blob.GoUser Is Nothing Then

            Else


            End If
        End If
    End Sub

    Private Sub m_TimerGetMedia_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_TimerGetMedia.Tick
        ' Disabled first so further ticks cannot queue another start; the completion handler turns
        ' it back on.
        m_TimerGetMedia.Enabled = False

        txtSyncRunning.Text = "Waiting..."

        If Not m_WorkerGetMedia Is Nothing Then
            If Not m_WorkerGetMedia.IsBusy Then
                txtSyncRunning.Text = "Running..."
                m_WorkerGetMedia.RunWorkerAsync()
            End If
        End If

    End Sub
#Region " DATAGRID "


    Private Sub DataGridView1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    ''' <summary>
    ''' The checked state decides both the button image and whether the media panel is shown.
    ''' </summary>
    Private Sub butSplitView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSplitView.CheckedChanged
        If butSplitView.Checked Then
            butSplitView.Image = My.Resources.Resources.window_split_ver
            SplitContainer5.Panel2Collapsed = False
        Else
            butSplitView.Image = My.Resources.Resources.window
            SplitContainer5.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' Editing opens only for the "Workflows" and "GC Reports" sources, and only if the current
    ''' field project allows edits. With no field project, editing is allowed.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Select Case cboSource.Text
            Case "Workflows", "GC Reports"
            Case Else
                Exit Sub
        End Select
        If Not g_FieldProject Is Nothing Then
            If Not CBool(g_FieldProject.Edit) Then Exit Sub
        End If

        Dim dg As DataGridView = sender
        ' A double-click on the header row has a negative index and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim r As DataGridViewRow = dg.Rows(e.RowIndex)
        For Each c As DataGridViewColumn In dg.Columns
            ' The form opens only when the grid has a column headed "edittable", whose cell value
            ' names the table to edit.
            If c.HeaderText.ToLower = "edittable" Then
                Dim m_table As String = r.Cells.Item("edittable").Value.ToString
                Dim m_editFeatureFRM As frmEditFeature = New frmEditFeature
                m_editFeatureFRM.IsDalneRexCloudTracking = m_DalneRexCloudHistoryTracking
                ' History tables are loaded through the LINKID variant and flagged as history on
                ' the form.
                If m_isDalneRexCloudHistoryTable Then
                    m_editFeatureFRM.LoadDataGridRowLINKID(r, m_table, GsGO_CS(False, "60"), m_INILookupList)
                    m_editFeatureFRM.IsDalneRexCloudHistory = True
                Else
                    m_editFeatureFRM.LoadDataGridRow(r, m_table, GsGO_CS(False, "60"), m_INILookupList)
                End If
                Me.Cursor = Cursors.Default
                m_editFeatureFRM.ShowDialog()

                ' A record deleted inside the dialog is also removed from the grid, so the row
                ' never outlives its record.
                If m_editFeatureFRM.FlagDeleted Then
                    dg.Rows.Remove(r)
                End If
                m_editFeatureFRM.Dispose()
                m_editFeatureFRM = Nothing
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the previous record's media state before anything else, so a failure below never
    ''' leaves the old record's files showing.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        lsvImage.Items.Clear()
        PictureBox1.Visible = False
        lsvImage.Tag = Nothing
        panDashMedia.Tag = Nothing
        TabControl8.SelectedIndex = 0
        If Not m_DupsAddressTool Is Nothing Then

            With m_DupsAddressTool
                .txtMuid_G.Text = ""
                .txtTable.Text = ""
                .CheckBox1.Checked = False
                .txtDupsFlag.Text = ""
                Dim dt As DataTable = DataGridView1.DataSource
                Dim m_dupCol As Boolean = DataTableColumnExists(dt, "dupflg")
                .ClearList()
                Try
                    ' A missing "muid_g" column or an empty tree selection throws here, and the
                    ' empty catch leaves the tool fields cleared.
                    .txtMuid_G.Text = DataGridView1.CurrentCell.OwningRow.Cells.Item("muid_g").Value.ToString
                    .txtTable.Text = TreeView2.SelectedNode.Name
                    If m_dupCol Then
                        .txtDupsFlag.Text = DataGridView1.CurrentCell.OwningRow.Cells.Item("dupflg").Value.ToString
                        ' The checkbox records that the grid has a duplicate-flag column.
                        .CheckBox1.Checked = m_dupCol
                    End If

                Catch ex As Exception

                End Try
            End With

            m_DupsAddressTool.Refresh()
        End If
        If DataGridView1.CurrentCell Is Nothing Then Exit Sub
        ' Media is loaded only while the media panel is expanded.
        If Not SplitContainer5.Panel2Collapsed Then


            Try
                Dim muid_g = DataGridView1.CurrentCell.OwningRow.Cells.Item("muid_g").Value.ToString
                Dim linkid = DataGridView1.CurrentCell.OwningRow.Cells.Item("linkid").Value.ToString

                ' Each record's media lives in a folder named after its muid_g under the media
                ' root, created on demand so the list always has a folder.
                Dim _folder As String = CheckforSlash(g_RootMediaMapFolder) & muid_g
                CreateFolder(_folder)
                lsvImage.Tag = _folder
                radDalneRex.Tag = linkid
                panDashMedia.Tag = muid_g
                ' Calls whichever source radio button is checked, so the list refreshes from the
                ' current source without the user switching.
                If radGoPlus.Checked Then
                    radGoPlus_CheckedChanged(radGoPlus, New System.EventArgs)
                Else
                    radDalneRex_CheckedChanged(radDalneRex, New System.EventArgs)
                End If


            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub RefreshlsvImageList(ByVal argPath As String)
        lsvImage.Items.Clear()
        PictureBox1.Visible = False

        If IO.Directory.Exists(argPath) Then

            Dim m_files As String() = IO.Directory.GetFiles(argPath)
            For Each m_file As String In m_files
                Dim add = True
                Dim fileName As String, filePath As String
                GetFileName(m_file, fileName, filePath)
                ' Only .jpg, .png, .pdf and .m4a files are listed, matched case-insensitively; all
                ' others are skipped.
                If fileName.ToLower.EndsWith(".jpg") Then
                ElseIf fileName.ToLower.EndsWith(".png") Then
                ElseIf fileName.ToLower.EndsWith(".pdf") Then
                ElseIf fileName.ToLower.EndsWith(".m4a") Then
                Else
                    add = False
                End If
                If add Then
                    Dim lstItem = lsvImage.Items.Add(fileName)
                    ' The item's Name keeps the full path, which the double-click handler opens.
                    lstItem.Name = m_file
                    Dim fi As System.IO.FileInfo
                    fi = New System.IO.FileInfo(m_file)
                    lstItem.SubItems.Add(fi.Extension)
                    ' Decimal megabytes: 1,234,567 bytes shows as "1.23 MB".
                    lstItem.SubItems.Add(Format(fi.Length / 1000000, "0.00") & " MB")
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Despite its name, it handles grids 2 to 6 and not DataGridView1. Cancelling rejects the bad
    ''' value and shows no error dialog.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView3.DataError, DataGridView2.DataError, DataGridView4.DataError, DataGridView5.DataError, DataGridView6.DataError
        e.Cancel = True
    End Sub

    Private Sub lsvImage_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvImage.MouseDoubleClick
        Try

            Dim myProcess = New System.Diagnostics.ProcessStartInfo()
            ' Only an item under the pointer is opened; double-clicking empty space does nothing.
            Dim lst As ListViewItem = sender.GetItemAt(e.X, e.Y)
            If Not lst Is Nothing Then
                ' Shell execution opens the file in whatever application Windows associates with
                ' its extension.
                myProcess.UseShellExecute = True
                myProcess.FileName = lst.Name
                System.Diagnostics.Process.Start(myProcess)
            End If
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try
    End Sub

    Private Sub lsvImage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvImage.SelectedIndexChanged
        ' Any preview is cleared whenever the selection changes, so no stale image stays on
        ' screen.
        PictureBox1.Image = Nothing
        PictureBox1.Visible = False
    End Sub


    Private Sub Form1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

    End Sub
#End Region

End Class
