' Stores and restores the 3D viewer's settings in XML files and builds the script snippets the
' viewer page uses. Create3dXML writes a one-row 3d_settings.xml with defaults. FillHTMLSettings
' reads it into the form's controls, adding any columns an older file lacks and writing the file
' back. SaveHTMLSettings writes the controls back into that same row. Annotations travel between
' DataGridView1 and 3d_annotations.xml. Project rows gathered in m_Data drive the point-cloud
' lists and the group/reference/folder tree, and CheckUserAvailability claims one of two timed
' viewer slots on the user's record.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one addAnnotation call as script text, and the camera keys appear only when
    ''' argPosition is non-empty. For example, "1,2,3", "A", "B" with an empty position give
    ''' viewer.scene.addAnnotation([1,2,3], {"title": "A", "description": "B"});. Coordinates go in
    ''' unescaped, so they must already be valid script numbers.
    ''' </summary>
    Private Function CreateAnnotation(ByVal argXYZ As String, ByVal argTitle As String, ByVal argDesc As String, ByVal argPosition As String, ByVal argTarget As String) As String
        Dim annotation As String
        annotation = "viewer.scene.addAnnotation([" & argXYZ & "], {"
        If argPosition <> "" Then
            annotation = annotation & """cameraPosition"": [" & argPosition & "], "
            annotation = annotation & """cameraTarget"": [" & argTarget & "], "
        End If
        ' Title and description are escaped and placed between double quotes.
        annotation = annotation & """title"": """ & EscapeScriptString(argTitle) & """, "
        annotation = annotation & """description"": """ & EscapeScriptString(argDesc) & """});"
        Return annotation
    End Function

    ''' <summary>
    ''' Backslashes are doubled first, so the backslashes added for quotes and line breaks are not
    ''' doubled again. For example, a"b\ becomes a\"b\\. Nothing yields an empty string.
    ''' </summary>
    Private Function EscapeScriptString(ByVal argText As String) As String
        If argText Is Nothing Then Return ""
        Return argText.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    ''' <summary>
    ''' Returns a braced script block, so the let declaration stays local and several volumes can be
    ''' emitted side by side. Position and scale are inserted verbatim as set() arguments. Rotation
    ''' is read as comma-separated degrees and turned into radian expressions.
    ''' </summary>
    Private Function CreateClippingVolume(ByVal argPosition As String, ByVal argScale As String, ByVal argRotation As String, ByVal argVisible As String) As String
        Dim volume As String = "{ " & vbCrLf
        volume = volume & "let volume  = new Potree.Volume(); " & vbCrLf
        volume = volume & "volume.name = ""Clipping Volume""; " & vbCrLf
        volume = volume & "volume.scale.set(" & argScale & "); " & vbCrLf
        volume = volume & "volume.position.set(" & argPosition & "); " & vbCrLf
        volume = volume & "volume.clip = true; " & vbCrLf
        ' Each degree value gets a conversion appended for the browser to evaluate. For example,
        ' "0,90,0" becomes "0 * Math.PI / 180,90 * Math.PI / 180,0 * Math.PI / 180".
        Dim lar() As String = argRotation.Split(","c)
        For I As Integer = 0 To lar.Length - 1
            lar(I) = lar(I) & " * Math.PI / 180"
        Next
        argRotation = ""
        For I As Integer = 0 To lar.Length - 1
            argRotation = argRotation & lar(I) & ","
        Next
        ' Trailing separator left by the join loop is removed.
        argRotation = argRotation.TrimEnd(","c)
        volume = volume & "volume.rotation.set(" & argRotation & "); " & vbCrLf
        volume = volume & "volume.visible = " & argVisible & "; " & vbCrLf
        volume = volume & "viewer.scene.addVolume(volume); " & vbCrLf
        volume = volume & "}"
        Return volume
    End Function

    ''' <summary>
    ''' Claims one of two viewer slots, user3d1 then user3d2, on the record returned by QueryGoUser.
    ''' A slot is free when its stamp is Nothing or more than 15 minutes old. Claiming records the
    ''' slot name in m_3dUser, stores the current UTC time as text and saves the record. It returns
    ''' False when no record is found or both slots were stamped within the last 15 minutes.
    ''' </summary>
    Private Function CheckUserAvailability() As Boolean
        Dim goRec As GalveRio.GoContainerEntity = g_Blob.QueryGoUser(g_Acct, g_GoUID)
        If goRec IsNot Nothing Then
            If goRec.User3d1 Is Nothing Then
                m_3dUser = "user3d1"
                goRec.User3d1 = DateTime.Now.ToUniversalTime.ToString
                g_Blob.UpdateGoContainer3dUser1(goRec)
                Return True
            Else
                Dim dt3d As DateTime = CDate(goRec.User3d1)
                ' Whole minutes since the stored stamp. A stamp 20 minutes old gives 20 and is
                ' taken over, while one exactly 15 minutes old is not.
                Dim iDiff As Long = DateDiff(DateInterval.Minute, dt3d, DateTime.UtcNow)
                If iDiff > 15 Then
                    m_3dUser = "user3d1"
                    goRec.User3d1 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser1(goRec)
                    Return True
                End If
            End If
            ' Reached when slot 1 is held by a recent stamp.
            If goRec.User3d2 Is Nothing Then
                m_3dUser = "user3d2"
                goRec.User3d2 = DateTime.Now.ToUniversalTime.ToString
                g_Blob.UpdateGoContainer3dUser2(goRec)
                Return True
            Else
                Dim dt3d As DateTime = CDate(goRec.User3d2)
                Dim iDiff As Long = DateDiff(DateInterval.Minute, dt3d, DateTime.UtcNow)
                If iDiff > 15 Then
                    m_3dUser = "user3d2"
                    goRec.User3d2 = DateTime.Now.ToUniversalTime.ToString
                    g_Blob.UpdateGoContainer3dUser2(goRec)
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Resets the current selection and project data, then starts the background scan. The scan
    ''' argument is "countpointslocal" when the local web server option is used and "countpoints"
    ''' otherwise.
    ''' </summary>
    Private Sub butRefreshFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshFolders.Click
        m_FolderName = ""
        butAddFolder.Enabled = False
        butViewDoc.Enabled = False

        RadioButton1.Enabled = False
        RadioButton2.Enabled = False
        m_Data = Nothing
        m_Group = "Default"
        m_Reference = "Default"

        g_Form.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The button stays disabled while the worker runs, because BackgroundWorker.RunWorkerAsync
        ' throws if it is called again while busy.
        butRefreshFolders.Enabled = False
        m_LocalPath = txtLocalPath.Text
        ' Local web output lives in a per-user folder named from GoUID plus "-3d".
        m_LocalWebServerPath = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID() & "-3d"

        ListView1.Items.Clear()
        treeGroup.Nodes.Clear()
        statusRunning.Text = "Starting..."
        statusRunning.ForeColor = System.Drawing.Color.Red
        If chkUseLocalWebServer.Checked Then
            ' If the local web folder is missing, no work is started and the cursor, button and
            ' status are restored at once.
            If Directory.Exists(txtLocalWebPath.Text) Then
                m_workertools.RunWorkerAsync("countpointslocal")
            Else
                g_Form.Cursor = System.Windows.Forms.Cursors.Default
                butRefreshFolders.Enabled = True
                statusRunning.Text = ""
            End If
        Else
            m_workertools.RunWorkerAsync("countpoints")
        End If
    End Sub

    ''' <summary>
    ''' Rewrites row 0 of the existing 3d_settings.xml from the controls. The file must already
    ''' exist with at least one row, as Create3dXML produces. Booleans are stored in lowercase
    ''' ("true"/"false") so they can be placed straight into script text and read back by CBool.
    ''' </summary>
    Private Sub SaveHTMLSettings()
        Dim ds As New DataSet
        ds.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)
        Dim dr As System.Data.DataRow = ds.Tables(0).Rows(0)
        ' Files written before opacity existed get the column, with default 15, before it is
        ' assigned.
        If Not DataTableColumnExists(ds.Tables(0), "opacity") Then
            ds.Tables(0).Columns.Add("opacity")
            dr("opacity") = "15"
        End If
        dr("doc_name") = txtDocName.Text
        dr("descriptions") = txtDocDesc.Text
        dr("background") = cboBackground.Text
        dr("length_unit") = cboLengthUnit.Text
        dr("point_budget") = cboPointBudget.Text
        dr("fov") = NumericUpDown1.Value.ToString
        dr("edl") = chkEDL.Checked.ToString.ToLower
        dr("colortype") = cboColorType.Text
        dr("sizetype") = cboSizeType.Text
        dr("pointsize") = txtPointSize.Text
        dr("camera_position") = txtCameraPosition.Text
        dr("camera_target") = txtCameraTarget.Text
        dr("opacity") = NumericUpDown3.Value.ToString
        dr("clip_volume") = chkVolume.Checked.ToString.ToLower
        dr("volume_position") = txtVolumePosition.Text
        dr("volume_scale") = txtVolumeScale.Text
        dr("volume_rotation") = txtVolumeRotation.Text
        dr("volume_visible") = chkVolumeVisible.Checked.ToString.ToLower

        dr("pointcloud") = cboPointCloud.Text
        dr("addlist") = txtPointCloudList.Text
        dr("htmin") = txtHtMin.Text
        dr("htmax") = txtHtMax.Text

        ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)

        Dim dsAnnot As New DataSet
        ' When the grid is bound, its DataSource is a DataTable. A copy is saved so the bound table stays
        ' attached to the grid.
        Dim dt As DataTable = CType(DataGridView1.DataSource, DataTable)
        ' Annotations are written only when the grid has a bound table, so an unbound grid leaves
        ' any existing annotations file untouched.
        If dt IsNot Nothing Then
            dsAnnot.Tables.Add(dt.Copy)
            dsAnnot.WriteXml(m_XMLFolder & "\3d_annotations.xml", XmlWriteMode.WriteSchema)
        End If
    End Sub

    ''' <summary>
    ''' Loads point-cloud choices from m_Data, then loads 3d_settings.xml into the controls and
    ''' binds the annotations grid. m_Data must be filled before this runs.
    ''' </summary>
    Private Sub FillHTMLSettings()

        cboPointCloud.Items.Clear()
        chkListPointclouds.Items.Clear()
        For Each drFolder As Object In m_Data.Tables(0).Rows
            ' Folders with a non-empty count go into both lists. A folder without a count is
            ' offered only in the combo box, and only when it is the current folder.
            If drFolder("count") <> "" Then
                cboPointCloud.Items.Add(drFolder("folder"))
                chkListPointclouds.Items.Add(drFolder("folder"))
            Else
                If drFolder("folder") = m_FolderName Then
                    cboPointCloud.Items.Add(drFolder("folder"))
                End If
            End If
        Next
        Dim ds As New DataSet
        ds.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)

        ' Older files may lack the second table of sources, so an empty one with the same three
        ' columns as Create3dXML is added.
        If ds.Tables.Count = 1 Then
            ds.Tables.Add()
            Dim dt1 As DataTable = ds.Tables(1)
            dt1.Columns.Add("source_name")
            dt1.Columns.Add("source_path")
            dt1.Columns.Add("comments")
        End If

        ' A table with fewer than 17 columns predates the five clip-volume fields. These are added
        ' with defaults (clipping off, volume hidden) and saved straight away.
        If ds.Tables(0).Columns.Count < 17 Then
            ds.Tables(0).Columns.Add("clip_volume")
            ds.Tables(0).Columns.Add("volume_scale")
            ds.Tables(0).Columns.Add("volume_position")
            ds.Tables(0).Columns.Add("volume_rotation")
            ds.Tables(0).Columns.Add("volume_visible")
            ds.Tables(0).Rows(0).Item("clip_volume") = "false"
            ds.Tables(0).Rows(0).Item("volume_scale") = ""
            ds.Tables(0).Rows(0).Item("volume_position") = ""
            ds.Tables(0).Rows(0).Item("volume_rotation") = ""
            ds.Tables(0).Rows(0).Item("volume_visible") = "false"
            ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If
        ' dr refers to the same row object, so columns added below can still be read through it.
        Dim dr As System.Data.DataRow = ds.Tables(0).Rows(0)
        ' Unlike the upgrades that follow, this added column is not written here. It reaches disk
        ' on the next SaveHTMLSettings.
        If Not DataTableColumnExists(ds.Tables(0), "opacity") Then
            ds.Tables(0).Columns.Add("opacity")
            dr("opacity") = "15"
        End If
        If Not DataTableColumnExists(ds.Tables(0), "pointcloud") Then
            ds.Tables(0).Columns.Add("pointcloud")
            ds.Tables(0).Rows(0).Item("pointcloud") = m_FolderName
            ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If
        If Not DataTableColumnExists(ds.Tables(0), "addlist") Then
            ds.Tables(0).Columns.Add("addlist")
            ds.Tables(0).Rows(0).Item("addlist") = ""
            ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If
        ' htmin and htmax are added together, with defaults 0 and 10000.
        If Not DataTableColumnExists(ds.Tables(0), "htmin") Then
            ds.Tables(0).Columns.Add("htmin")
            ds.Tables(0).Rows(0).Item("htmin") = "0"
            ds.Tables(0).Columns.Add("htmax")
            ds.Tables(0).Rows(0).Item("htmax") = "10000"
            ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        End If

        txtDocName.Text = CStr(dr("doc_name"))
        txtDocDesc.Text = CStr(dr("descriptions"))
        cboBackground.Text = CStr(dr("background"))
        cboLengthUnit.Text = CStr(dr("length_unit"))
        cboPointBudget.Text = CStr(dr("point_budget"))
        NumericUpDown1.Value = CDec(dr("fov"))
        chkEDL.Checked = CBool(dr("edl"))
        cboColorType.Text = CStr(dr("colortype"))
        cboSizeType.Text = CStr(dr("sizetype"))
        txtPointSize.Text = CStr(dr("pointsize"))
        txtCameraPosition.Text = CStr(dr("camera_position"))
        txtCameraTarget.Text = CStr(dr("camera_target"))
        NumericUpDown3.Value = CDec(dr("opacity"))
        chkVolume.Checked = CBool(dr("clip_volume"))
        txtVolumePosition.Text = dr("volume_position").ToString
        txtVolumeRotation.Text = dr("volume_rotation").ToString
        txtVolumeScale.Text = dr("volume_scale").ToString
        chkVolumeVisible.Checked = CBool(dr("volume_visible").ToString)
        ' If the stored value cannot be read, the fallbacks keep the form usable with the current
        ' folder, an empty list, and the 0 to 10000 height range.
        Try
            cboPointCloud.Text = dr("pointcloud").ToString
        Catch ex As Exception
            cboPointCloud.Text = m_FolderName
        End Try
        Try
            txtPointCloudList.Text = CStr(dr("addlist"))
        Catch ex As Exception
            txtPointCloudList.Text = ""
        End Try
        Try
            txtHtMin.Text = CStr(dr("htmin"))
            txtHtMax.Text = CStr(dr("htmax"))
        Catch ex As Exception
            txtHtMin.Text = "0"
            txtHtMax.Text = "10000"
        End Try

        ' addlist is a comma-separated list of folder names. Each name that matches an item
        ' exactly ticks that item, so "a,b" checks a and b, and unknown names are ignored.
        For Each line As String In txtPointCloudList.Text.Split(","c)
            For Z As Integer = 0 To chkListPointclouds.Items.Count - 1
                If chkListPointclouds.Items(Z) = line Then
                    chkListPointclouds.SetItemChecked(Z, True)
                End If
            Next
        Next
        ds.Dispose()
        ds = Nothing

        ' The grid is unbound first, so it stays empty when there is no annotations file.
        DataGridView1.DataSource = Nothing

        If File.Exists(m_XMLFolder & "\3d_annotations.xml") Then
            ds = New DataSet
            ds.ReadXml(m_XMLFolder & "\3d_annotations.xml", XmlReadMode.ReadSchema)
            ' Annotation files written before camera views existed get both camera columns.
            If Not DataTableColumnExists(ds.Tables(0), "cameraposition") Then
                ds.Tables(0).Columns.Add("cameraposition")
                ds.Tables(0).Columns.Add("cameratarget")
            End If
            ' The table remains bound after its DataSet is disposed, and SaveHTMLSettings later
            ' reads it back from DataSource.
            DataGridView1.DataSource = ds.Tables(0)
            ds.Dispose()
            ds = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds the first row of argDS to m_Data, creating m_Data with the twelve project columns on
    ''' first use. Values are copied by column caption, so argDS.Tables(0) must contain every one of
    ''' those columns. Only row 0 of argDS is used.
    ''' </summary>
    Private Sub Addto3dData(ByVal argDS As DataSet)
        Dim x As DataRow

        If m_Data Is Nothing Then
            Dim ds As New DataSet
            ds.Tables.Add()
            Dim dt As DataTable = ds.Tables(0)
            dt.Columns.Add("folder")
            dt.Columns.Add("group")
            dt.Columns.Add("reference")
            dt.Columns.Add("name")
            dt.Columns.Add("description")
            dt.Columns.Add("source")
            dt.Columns.Add("count")
            dt.Columns.Add("projection")
            dt.Columns.Add("user1")
            dt.Columns.Add("user2")
            dt.Columns.Add("created")
            dt.Columns.Add("createdby")
            m_Data = ds
        End If
        ' Nothing only makes the (empty) project list.
        If argDS Is Nothing Then Exit Sub

        x = m_Data.Tables(0).Rows.Add()
        For Each dc As Object In m_Data.Tables(0).Columns
            x(dc.caption) = argDS.Tables(0).Rows(0)(dc.caption)
            Debug.WriteLine(x(dc.caption))
        Next

    End Sub

    ''' <summary>
    ''' Writes a one-row 3d_data.xml describing a new project folder, using the same twelve columns
    ''' as m_Data. The name defaults to m_FolderName. The group and reference come from m_Group and
    ''' m_Reference, the source is "other" and the count is "0".
    ''' </summary>
    Private Sub Create3d_DataXML(ByVal argFolder As String, Optional ByVal argName As String = "")
        Dim ds As New DataSet
        ds.Tables.Add()
        Dim dt As DataTable = ds.Tables(0)
        dt.Columns.Add("folder")
        dt.Columns.Add("group")
        dt.Columns.Add("reference")
        dt.Columns.Add("name")
        dt.Columns.Add("description")
        dt.Columns.Add("source")
        dt.Columns.Add("count")
        dt.Columns.Add("projection")
        dt.Columns.Add("user1")
        dt.Columns.Add("user2")
        dt.Columns.Add("created")
        dt.Columns.Add("createdby")
        Dim x As DataRow = dt.Rows.Add()
        Dim fldname As String = argName
        If argName = "" Then
            fldname = m_FolderName
        End If
        x("folder") = fldname
        x("group") = m_Group
        x("reference") = m_Reference
        x("name") = fldname
        x("description") = ""
        x("source") = "other"
        x("count") = "0"
        x("projection") = ""
        x("user1") = ""
        x("user2") = ""
        x("created") = DateTime.Now.ToString
        x("createdby") = My.Computer.Name
        ' The folder is created first, because WriteXml cannot create a missing directory.
        If Not IO.Directory.Exists(argFolder) Then
            CreateFolder(argFolder)
        End If
        ds.WriteXml(argFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
        ds.Dispose()
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Creates a default 3d_settings.xml in m_XMLFolder with all 22 columns. Later upgrades in
    ''' FillHTMLSettings therefore find nothing missing in files written here.
    ''' </summary>
    Private Sub Create3dXML()
        Dim ds As New DataSet
        ds.Tables.Add()
        Dim dt As DataTable = ds.Tables(0)
        dt.Columns.Add("doc_name")
        dt.Columns.Add("descriptions")
        dt.Columns.Add("background")
        dt.Columns.Add("length_unit")
        dt.Columns.Add("point_budget")
        dt.Columns.Add("fov")
        dt.Columns.Add("edl")
        dt.Columns.Add("colortype")
        dt.Columns.Add("sizetype")
        dt.Columns.Add("pointsize")
        dt.Columns.Add("camera_position")
        dt.Columns.Add("camera_target")
        dt.Columns.Add("opacity")
        dt.Columns.Add("clip_volume")
        dt.Columns.Add("volume_scale")
        dt.Columns.Add("volume_position")
        dt.Columns.Add("volume_rotation")
        dt.Columns.Add("volume_visible")
        dt.Columns.Add("pointcloud")
        dt.Columns.Add("addlist")
        dt.Columns.Add("htmin")
        dt.Columns.Add("htmax")
        Dim x As DataRow = dt.Rows.Add()
        ' Values are set by position, so this order must match the column order above: index 0 is
        ' doc_name and index 21 is htmax.
        x(0) = m_FolderName & ".html"
        x(1) = "Point Cloud"
        x(2) = "gradient"
        x(3) = "ft"
        x(4) = "1*1000*1000"
        x(5) = "60"
        x(6) = "false"
        x(7) = "RGB"
        x(8) = "FIXED"
        x(9) = "1"
        x(10) = ""
        x(11) = ""
        x(12) = "15"
        x(13) = "false"
        x(14) = ""
        x(15) = ""
        x(16) = ""
        x(17) = "false"
        x(18) = m_FolderName
        x(19) = ""
        ' The columns are untyped strings, so these numbers are stored as "0" and "10000".
        x(20) = 0
        x(21) = 10000
        ' An empty second table for sources, matching the one FillHTMLSettings adds to older
        ' files.
        ds.Tables.Add()
        dt = ds.Tables(1)
        dt.Columns.Add("source_name")
        dt.Columns.Add("source_path")
        dt.Columns.Add("comments")
        ds.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)
        ds.Dispose()
        ds = Nothing
    End Sub

    Private Sub RefreshCloud()
        ListView1.Items.Clear()
        Dim ls As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds")
        If ls IsNot Nothing Then

        End If
    End Sub

    ''' <summary>
    ''' Builds a three-level tree of group, then reference, then folder from m_Data. Group and
    ''' reference keys are lowercased, so their case differences merge into one node. The combined
    ''' lowercased key skips repeated rows. Folder nodes use image 1 when a point count is present,
    ''' and each node's Tag holds its DataRow.
    ''' </summary>
    Private Sub FillTreeGroup()
        Dim l_List As New List(Of String)
        Dim l_GrpNode As System.Windows.Forms.TreeNode
        Dim L_RefNode As System.Windows.Forms.TreeNode
        Dim l_FolderNode As System.Windows.Forms.TreeNode

        For Each dr As DataRow In m_Data.Tables(0).Rows
            Dim l_Key As String = dr("group").ToString.ToLower & "|" & dr("reference").ToString.ToLower & "|" & dr("folder").ToString.ToLower
            If l_List.IndexOf(l_Key) < 0 Then
                l_List.Add(l_Key)
                l_GrpNode = treeGroup.Nodes.Item(dr("group").ToString.ToLower)
                If l_GrpNode Is Nothing Then
                    l_GrpNode = treeGroup.Nodes.Add(dr("group").ToString.ToLower, CStr(dr("group")))
                End If
                ' Reference node keys include the group, so equal reference names under different
                ' groups stay separate.
                L_RefNode = l_GrpNode.Nodes.Item(dr("group").ToString.ToLower & "|" & dr("reference").ToString.ToLower)
                If L_RefNode Is Nothing Then
                    L_RefNode = l_GrpNode.Nodes.Add(dr("group").ToString.ToLower & "|" & dr("reference").ToString.ToLower, dr("reference").ToString)
                End If
                l_FolderNode = L_RefNode.Nodes.Item(l_Key)
                If l_FolderNode Is Nothing Then
                    l_FolderNode = L_RefNode.Nodes.Add(dr("folder").ToString, dr("name").ToString)
                    If dr("count") <> "" Then
                        l_FolderNode.ImageIndex = 1
                    End If
                End If
                l_FolderNode.Tag = dr
            End If
        Next
    End Sub

End Class
