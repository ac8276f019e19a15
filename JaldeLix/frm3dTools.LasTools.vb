' Runs the point-cloud tools of the 3D form: it picks a LAS/LAZ/PLY file from a local folder, runs
' the bundled las2las and laszip tools on it, and opens the web viewer page for the selected
' folder. treeGroup_AfterSelect is the hub. It sets m_SelRow, m_FolderName, m_3dFolder and
' m_XMLFolder and creates the viewer's XML files. butViewDoc_Click and the settings code then
' depend on those fields. The external tools run synchronously, with a wait cursor shown until
' each process exits.
Imports System.IO
Imports System.ComponentModel

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form


#Region "Point Clouds"


    Private Sub butViewDoc_Click(sender As Object, e As EventArgs) Handles butViewDoc.Click
        Dim fqn As String = "https://viewer-storage.example/" & g_Blob.GoUID & "-3d/3dviewer/" & m_FolderName.ToLower & ".html"
        If chkUseLocalWebServer.Checked Then
            fqn = txtLocalWebURL.Text.TrimEnd("/") & "/" & g_Blob.GoUID & "-3d/3dviewer/" & m_FolderName.ToLower & ".html"
        End If

        Try
            Dim sInfo As New ProcessStartInfo
            ' m_FolderName stays empty until a level-2 tree node is selected, so nothing opens
            ' before then. Shell execute hands the URL to the default browser.
            If Not m_FolderName = "" Then
                sInfo.UseShellExecute = True
                sInfo.FileName = fqn
                Process.Start(sInfo)
            End If
        Catch ex As Exception
            AddGsGOErr("frmMap", "ListView2_MouseDoubleClick", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes any embedded double quotes and wraps the result in quotes, so spaces stay inside one
    ''' argument. For example, my "scan".las becomes "my scan.las" in quotes.
    ''' </summary>
    Private Function QuoteArg(value As String) As String
        Return """" & value.Replace("""", "") & """"
    End Function

    Private Sub butScaleLAS_Click(sender As Object, e As EventArgs) Handles butScaleLAS.Click
        g_Form.Cursor = Cursors.WaitCursor
        ' The path is rebuilt from the folder box and the combo text on every click, so a
        ' hand-typed name is used as is.
        m_LASFile = txtLocalLASPath.Text & "\" & cboLAS2.Text
        Dim myProcess As New System.Diagnostics.Process()
        Dim args As String = "-i " & QuoteArg(m_LASFile) & " -scale_x " & QuoteArg(txtScaleX.Text) & " -scale_y " & QuoteArg(txtScaleY.Text) & " -scale_z " & QuoteArg(txtScaleZ.Text)
        myProcess.StartInfo.Arguments = args
        myProcess.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        myProcess.Start()

        ' Blocks the UI thread until las2las exits. The cursor is reset only after that.
        myProcess.WaitForExit()
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub cboLAS2_DropDown(sender As Object, e As EventArgs) Handles cboLAS2.DropDown
        cboLAS2.Items.Clear()
        Dim FileArray() As String
        Dim DirPath As String = txtLocalLASPath.Text
        ' GetFiles lists only the top level of the folder. The extension test is case-insensitive.
        FileArray = Directory.GetFiles(DirPath)
        Dim FileFound As String
        Dim fname As String
        Dim convertname As String
        For Each FileFound In FileArray
            If FileFound.ToLower.EndsWith(".las") Or FileFound.ToLower.EndsWith(".laz") Or FileFound.ToLower.EndsWith(".ply") Then
                ' The combo shows whatever name GetFileName leaves in fname, not the full path.
                Call GetFileName(FileFound, fname, convertname)
                cboLAS2.Items.Add(fname)
            End If
        Next FileFound
    End Sub

    Private Sub cboLAS2_TextChanged(sender As Object, e As EventArgs) Handles cboLAS2.TextChanged
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        g_Form.Cursor = Cursors.WaitCursor
        m_LASFile = txtLocalLASPath.Text & "\" & cboLAS2.Text
        Dim myProcess As New System.Diagnostics.Process()
        ' The offsets 100, 100 and 1000 are fixed and ignore the scale text boxes.
        Dim args As String = "-i " & QuoteArg(m_LASFile) & " -translate_xyz 100 100 1000"
        myProcess.StartInfo.Arguments = args
        myProcess.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        myProcess.Start()
        myProcess.WaitForExit()
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub chkListPointclouds_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chkListPointclouds.ItemCheck
        ' ItemCheck fires before the check state changes, so CheckedItems still holds the old set.
        ' The changing item is added or removed by hand below.
        txtPointCloudList.Text = ""
        For Each c In chkListPointclouds.CheckedItems
            txtPointCloudList.Text = txtPointCloudList.Text & c & ","
        Next

        ' Example: with A checked, checking C gives "A," then "A" then "A,C". With A and B
        ' checked, unchecking A gives "A,B," then "B," then "B".
        If e.NewValue = CheckState.Checked Then
            txtPointCloudList.Text = txtPointCloudList.Text.TrimEnd(",")
            txtPointCloudList.Text = txtPointCloudList.Text & "," & chkListPointclouds.Items(e.Index)
        Else
            txtPointCloudList.Text = txtPointCloudList.Text.Replace(chkListPointclouds.Items(e.Index) & ",", "")
        End If

        txtPointCloudList.Text = txtPointCloudList.Text.Trim(",")
    End Sub

    Private Sub treeGroup_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeGroup.AfterSelect
        ' Every selection first clears the previous node's state, so a non-level-2 node leaves the
        ' form with no folder.
        m_SelRow = Nothing
        cboGroup.Items.Clear()
        cboSource.Items.Clear()
        cboReference.Items.Clear()
        ListView1.Items.Clear()
        m_FolderName = ""
        m_3dFolder = ""
        m_XMLFolder = ""
        status3DFolder.Text = "3D Folder:"
        m_ConvertedPath = txtLocalPath.Text
        Dim ds As New DataSet
        ' This table has an empty six-column schema. It becomes the starting annotations file.
        ds.Tables.Add()
        With ds.Tables(0)
            .Columns.Add("Name")
            .Columns.Add("xyz")
            .Columns.Add("title")
            .Columns.Add("description")
            .Columns.Add("cameraposition")
            .Columns.Add("cameratarget")
        End With
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        ' Only level-2 nodes carry a data row in Tag.
        If e.Node.Level = 2 Then
            m_SelRow = e.Node.Tag
            ' Example: local path C:\data and folder Site1 give C:\data\Site1\3dviewer\xml\Site1
            ' for the XML folder. Each level is created before the annotations file is written
            ' into it.
            m_3dFolder = txtLocalPath.Text & "\" & m_SelRow("folder") & "\3dviewer"
            m_XMLFolder = m_3dFolder & "\xml"
            CreateFolder(m_XMLFolder)
            m_XMLFolder = m_XMLFolder & "\" & m_SelRow("folder")
            CreateFolder(m_XMLFolder)
            m_FolderName = m_SelRow("folder")
            status3DFolder.Text = "3D Folder: " & m_FolderName
            If Not Directory.Exists(m_XMLFolder) Then
                CreateFolder(m_XMLFolder)
            End If
            ' The file is written only when missing, so existing annotations are never
            ' overwritten.
            If Not File.Exists(m_XMLFolder & "\" & "3d_annotations.xml") Then
                ds.WriteXml(m_XMLFolder & "\" & "3d_annotations.xml", XmlWriteMode.WriteSchema)
            End If
            ds = Nothing

            If Not Directory.Exists(m_3dFolder) Then
                CreateFolder(m_3dFolder)
            End If
            ' Default settings are created only when missing. FillHTMLSettings then reads the
            ' folder's settings.
            If Not File.Exists(m_XMLFolder & "\" & "3d_settings.xml") Then
                Call Create3dXML()
            End If
            FillHTMLSettings()

            ' Uses the same lowercased folder name as the default URL in butViewDoc_Click.
            txtBaseURL.Text = "https://viewer-storage.example/" & g_Blob.GoUID & "-3d/3dviewer/" & m_FolderName.ToLower & ".html"

            cboGroup.Text = m_SelRow("group")
            cboReference.Text = m_SelRow("reference")
            cboSource.Text = m_SelRow("source")
            txtDescription.Text = m_SelRow("description")
            txtUser1.Text = m_SelRow("user1").ToString
            txtName.Text = m_SelRow("name").ToString
            ListView1.Items.Clear()
            With ListView1
                Dim li As ListViewItem = .Items.Add("Folder Name:")
                li.SubItems.Add(m_SelRow("folder"))
                li = .Items.Add("Count:")
                li.SubItems.Add(m_SelRow("count"))
                li = .Items.Add("Description:")
                li.SubItems.Add(m_SelRow("description"))
                li = .Items.Add("Created:")
                li.SubItems.Add(m_SelRow("created"))
            End With

        End If
    End Sub


    Private Sub cboGroup_DropDown(sender As Object, e As EventArgs) Handles cboGroup.DropDown
        cboGroup.Items.Clear()
        ' The list is rebuilt on every open from m_Data, holding each distinct group once in
        ' first-seen order.
        For Each rw In m_Data.Tables(0).Rows
            If (cboGroup.Items.IndexOf(rw("group")) < 0) Then
                cboGroup.Items.Add(rw("group"))
            End If
        Next
    End Sub

    Private Sub cboReference_DropDown(sender As Object, e As EventArgs) Handles cboReference.DropDown
        cboReference.Items.Clear()
        For Each rw In m_Data.Tables(0).Rows
            If (cboReference.Items.IndexOf(rw("reference")) < 0) Then
                cboReference.Items.Add(rw("reference"))
            End If
        Next
    End Sub

    Private Sub cboSource_DropDown(sender As Object, e As EventArgs) Handles cboSource.DropDown
        cboSource.Items.Clear()
        For Each rw In m_Data.Tables(0).Rows
            If (cboSource.Items.IndexOf(rw("source")) < 0) Then
                cboSource.Items.Add(rw("source"))
            End If
        Next
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' The "colorize" argument reaches the worker's DoWork handler. A second click while the
        ' worker is busy raises an InvalidOperationException from the BackgroundWorker.
        m_workertools.RunWorkerAsync("colorize")
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        ' Folders are reloaded only once m_Started is set. The local-server checkbox always
        ' follows this radio button, set first so the reload lists the source just picked.
        chkUseLocalWebServer.Checked = RadioButton1.Checked
        If m_Started Then Call butRefreshFolders_Click(butRefreshFolders, New EventArgs())
    End Sub
#End Region


    Private Sub butZipLAS_Click(sender As Object, e As EventArgs) Handles butZipLAS.Click
        g_Form.Cursor = Cursors.WaitCursor
        Dim myProcess As New System.Diagnostics.Process()
        myProcess.StartInfo.FileName = Application.StartupPath & "\potree\laszip.exe"
        ' Arguments are set only when chkFolder is checked. Otherwise laszip starts with none. The
        ' quoted wildcard covers every .las file in the chosen subfolder.
        If chkFolder.Checked Then
            myProcess.StartInfo.Arguments = QuoteArg(txtLocalLASPath.Text & "\" & cboLasFiles.Text & "\*.las")
        End If
        myProcess.Start()
        ' Like the other tools, this waits on the UI thread before the cursor is restored.
        myProcess.WaitForExit()
        myProcess = Nothing
        g_Form.Cursor = Cursors.Default
    End Sub
End Class
