' Handles menu and button events for three jobs: syncing each selected row's media folder with
' cloud blobs stored under "lm/<muid>", building a network XML file from SQLite layers and showing
' it in an embedded map form, and previewing or pasting network tables. The media handlers share
' g_Blob and the root folder g_RootMediaMapFolder; each selected row's muid_g value names both its
' local subfolder and its blob path. Network building reads the layer descriptors held in
' cboSourcePolyline and cboSourceNode, writes under "<export folder>\_network", and then hands the
' reloaded file to m_NetMap. m_NetMap is created on the first build and reused afterwards. The
' preview and distance-map code read network files back from disk by path.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Drawing.Color
Imports System.Data
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Web
Imports Newtonsoft.Json


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "   Events   "

    ''' <summary>
    ''' For each selected row, first downloads every blob that has no matching local file, then
    ''' uploads local files that are in neither the local-match list nor the cloud. Files are only
    ''' added in either direction; nothing is deleted.
    ''' </summary>
    Private Sub MergeLocalAndCloudToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MergeLocalAndCloudToolStripMenuItem.Click

        ' Msg is reused at the end for the completion notice, which appears even when the user
        ' cancels here.
        Dim Msg As New frmMessage
        Dim sBlobFiles As String = ""
        Msg.label1.Text = "This tool runs against the selected rows. " & vbCrLf &
                          "Cloud media and local media will be merged." & vbCrLf &
                          "Do you want to continue? "
        Msg.ShowDialog()
        If Msg.Cancel = True Then
        Else
            Me.Cursor = Cursors.WaitCursor
            For Each drRow As DataGridViewRow In DataGridView8.SelectedRows
                Dim sMuid As String = drRow.Cells("muid_g").Value
                ' Reset for each row to a lone comma so that names can be matched as ",name,". For
                ' example, after "a.jpg" is added the list is ",a.jpg,", and a check for "b.jpg"
                ' cannot match part of a longer name such as "ab.jpg".
                sBlobFiles = ","

                Dim lstBlobs As List(Of GalveRio.GoCloudBlob) = g_Blob.QueryBlobs("lm/" & sMuid)

                For Each Bf As GalveRio.GoCloudBlob In lstBlobs
                    ' The local file is looked up with ":" replaced by "_", so the blob "a:b.jpg"
                    ' counts as present when "a_b.jpg" exists locally.
                    Dim sFileName = Bf.Name.Replace(":", "_")
                    If File.Exists(g_RootMediaMapFolder & "\" & sMuid & "\" & sFileName) Then
                        ' Collects this row's names already present locally, each between commas;
                        ' these are left as they are, not downloaded again, and not uploaded again.
                        sBlobFiles &= sFileName & ","
                    Else
                        g_Blob.DownloadTo("lm/" & sMuid, Bf.Name, g_RootMediaMapFolder & "\" & sMuid)
                    End If
                Next

                'sync local to cloud
                Dim sLocalFolder = g_RootMediaMapFolder & "\" & sMuid
                ' A row with no local folder skips the upload pass.
                If Directory.Exists(sLocalFolder) Then
                    Dim sEach As String
                    Dim sFileName As String
                    Dim sExtension As String
                    Dim sFiles As String() = Directory.GetFiles(sLocalFolder)
                    For Each sEach In sFiles
                        ' GetFileName fills sFileName from the full path; the checks below only
                        ' compare its lower-cased ending.
                        GetFileName(sEach, sFileName, sExtension)
                        ' Names ending in .del, .lst or .bak, in any case, are never uploaded.
                        If sFileName.ToLower.EndsWith(".del") Then
                        Else
                            If sFileName.ToLower.EndsWith(".lst") Then
                            ElseIf sFileName.ToLower.EndsWith(".bak") Then
                            Else
                                ' Both sides are lower-cased, so this skip works regardless of
                                ' case.
                                If sBlobFiles.ToLower.Contains("," & sFileName.ToLower & ",") = True Then
                                Else
                                    ' A file that is not in the list is still skipped when a blob
                                    ' of that name already exists, so existing cloud copies are
                                    ' never overwritten.
                                    If g_Blob.BlobExists("lm/" & sMuid, sFileName) = False Then g_Blob.UploadTo("lm/" & sMuid, sEach, "", "")
                                End If
                            End If
                        End If
                    Next
                End If


            Next
        End If

        ' Reached on both paths, so the cursor is always restored and "Process completed..." is
        ' shown even after a cancel.
        Msg.Dispose()
        Msg = Nothing
        Me.Cursor = Cursors.Default
        Msg = New frmMessage
        Msg.label1.Text = "Process completed..."
        Msg.ShowDialog()
        Msg.Dispose()
        Msg = Nothing
    End Sub


    ''' <summary>
    ''' Replaces each selected row's cloud media with its local folder: all blobs under
    ''' "lm/&lt;muid&gt;" are deleted first, then every local file except .del, .lst and .bak is
    ''' uploaded.
    ''' </summary>
    Private Sub SyncLocalToCloudToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SyncLocalToCloudToolStripMenuItem.Click
        Dim Msg As New frmMessage
        Msg.label1.Text = "This tool runs against the selected rows. " & vbCrLf &
                          "Cloud media will be deleted and local media will be uploaded." & vbCrLf &
                          "Do you want to continue? This can't be undone."
        Msg.ShowDialog()
        If Msg.Cancel = True Then
        Else
            Me.Cursor = Cursors.WaitCursor


            For Each drRow As DataGridViewRow In DataGridView8.SelectedRows
                Dim sMuid As String = drRow.Cells("muid_g").Value

                Dim lstBlobs As List(Of GalveRio.GoCloudBlob) = g_Blob.QueryBlobs("lm/" & sMuid)
                For Each Bf As GalveRio.GoCloudBlob In lstBlobs
                    ' Deletion finishes before any upload, so a row with no local folder ends up
                    ' with no blobs at all.
                    Bf.Blob.DeleteIfExists()
                Next

                'sync local to cloud
                Dim sLocalFolder = g_RootMediaMapFolder & "\" & sMuid
                If Directory.Exists(sLocalFolder) Then
                    Dim sEach As String
                    Dim sFileName As String
                    Dim sExtension As String
                    Dim sFiles As String() = Directory.GetFiles(sLocalFolder)
                    For Each sEach In sFiles
                        GetFileName(sEach, sFileName, sExtension)
                        If sFileName.ToLower.EndsWith(".del") Then
                        Else
                            If sFileName.ToLower.EndsWith(".lst") Then
                            ElseIf sFileName.ToLower.EndsWith(".bak") Then
                            Else
                                g_Blob.UploadTo("lm/" & sMuid, sEach, "", "")
                            End If
                        End If
                    Next
                End If
            Next
        End If

        Msg.Dispose()
        Msg = Nothing
        Me.Cursor = Cursors.Default
        Msg = New frmMessage
        Msg.label1.Text = "Process completed..."
        Msg.ShowDialog()
        Msg.Dispose()
        Msg = Nothing

    End Sub

    ''' <summary>
    ''' Opens the folder path stored in lsvImage2.Tag in the shell, creating the folder first if
    ''' needed. Any exception is caught and ignored, so a failure shows nothing to the user.
    ''' </summary>
    Private Sub butOpenMediaFolder_Click(sender As Object, e As EventArgs) Handles butOpenMediaFolder.Click
        Try

            Dim psi As New ProcessStartInfo
            Dim sPath As String = CStr(lsvImage2.Tag)
            If Directory.Exists(sPath) = True Then
            Else
                CreateFolder(sPath)
            End If
            ' Shell execute is what lets a folder path, rather than an executable, be opened by
            ' Process.Start.
            psi.UseShellExecute = True
            psi.FileName = sPath
            Process.Start(psi)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds an HTML table-row snippet with one row per column caption of the first table. The
    ''' dataset is read from the file path held in the selected item's Name. For example, a column
    ''' "Owner" produces the tab-indented lines &lt;tr&gt;, &lt;td&gt;Owner&lt;/td&gt;,
    ''' &lt;td&gt;{{=it.Owner}}&lt;/td&gt;, &lt;/tr&gt;.
    ''' </summary>
    Private Sub butSaveTags_Click(sender As Object, e As EventArgs) Handles butSaveTags.Click
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        Dim lvItem As ListViewItem = ListView6.SelectedItems(0)

        Dim ds As New DataSet
        ' ReadSchema takes columns and captions from the schema stored inside the file.
        ds.ReadXml(lvItem.Name, XmlReadMode.ReadSchema)

        Dim TabletemplateFolder As String = CheckforSlash(g_RootData) & "templates\"
        CreateFolder(TabletemplateFolder)

        Dim sData As String = ""
        For Each dc As DataColumn In ds.Tables(0).Columns
            sData &= vbTab & "<tr>" & vbCrLf
            sData &= vbTab & "<td>" & dc.Caption & "</td>" & vbCrLf
            sData &= vbTab & "<td>{{=it." & dc.Caption & "}}</td>" & vbCrLf
            sData &= vbTab & "</tr>" & vbCrLf
        Next

        ' Writes to the templates folder of the program's data folder and overwrites any existing
        ' "<item text>-tags.txt".
        File.WriteAllText(TabletemplateFolder & lvItem.Text & "-tags.txt", sData)

    End Sub

    ''' <summary>
    ''' Rebuilds the list each time it opens from the .xml files in "&lt;export
    ''' folder&gt;\_network". The folder is created first, so GetFiles has a folder to read even on
    ''' first use.
    ''' </summary>
    Private Sub cboTargetNetwork_DropDown(sender As Object, e As EventArgs) Handles cboTargetNetwork.DropDown
        cboTargetNetwork.Items.Clear()
        Dim NetworkFolder As String = txtExportFolder.Text & "\_network"
        CreateFolder(NetworkFolder)
        Dim Files As String() = Directory.GetFiles(NetworkFolder, "*.xml")
        For Each sFile As String In Files
            Dim sFileName As String
            Dim sExtension As String
            GetFileName(sFile, sFileName, sExtension)
            cboTargetNetwork.Items.Add(sFileName)
        Next

    End Sub

    ''' <summary>
    ''' Fills the list with the Name of each layer whose geometry text contains "linestring",
    ''' leaving out layers whose text starts with "_network". That Name is the "|"-separated
    ''' descriptor that CreateNetworkfromSQLite splits later.
    ''' </summary>
    Private Sub cboSourcePolyline_DropDown(sender As Object, e As EventArgs) Handles cboSourcePolyline.DropDown

        cboSourcePolyline.Items.Clear()

        Dim sType As String = ""
        ' This comparison is case-sensitive, unlike the lower-cased postgis comparison below.
        If cboConnection.Text = "SQLite Layers" Then
            For Each lvItem As ListViewItem In ListView1.Items
                ' "linestring" already matches "multilinestring", so the second test never adds a
                ' layer.
                If lvItem.SubItems(1).Text.ToLower.Contains("linestring") Or lvItem.SubItems(1).Text.ToLower.Contains("multilinestring") Then
                    If lvItem.Text.ToLower.StartsWith("_network") = True Then
                    Else
                        cboSourcePolyline.Items.Add(lvItem.Name)
                    End If
                End If
            Next
        ElseIf cboConnection.Text.ToLower = "postgis" Then

            For Each lvItem As ListViewItem In ListView1.Items
                If lvItem.SubItems(1).Text.ToLower.Contains("linestring") Or lvItem.SubItems(1).Text.ToLower.Contains("multilinestring") Or lvItem.SubItems(1).Text.ToLower.Contains("polyline") Then
                    If lvItem.Text.ToLower.StartsWith("_network") = True Then
                    Else
                    End If
                End If
            Next

        Else
        End If

    End Sub

    ''' <summary>
    ''' Same as the polyline list but for point layers; "point" also matches "multipoint".
    ''' </summary>
    Private Sub cboSourceNode_DropDown(sender As Object, e As EventArgs) Handles cboSourceNode.DropDown

        cboSourceNode.Items.Clear()

        Dim sType As String = ""
        If cboConnection.Text = "SQLite Layers" Then
            For Each lvItem As ListViewItem In ListView1.Items
                If lvItem.SubItems(1).Text.ToLower.Contains("point") Or lvItem.SubItems(1).Text.ToLower.Contains("multipoint") Then
                    If lvItem.Text.ToLower.StartsWith("_network") = True Then
                    Else
                        cboSourceNode.Items.Add(lvItem.Name)
                    End If
                End If
            Next
        ElseIf cboConnection.Text.ToLower = "postgis" Then

            For Each lvItem As ListViewItem In ListView1.Items
                If lvItem.SubItems(1).Text.ToLower.Contains("point") Or lvItem.SubItems(1).Text.ToLower.Contains("multipoint") Then
                    If lvItem.Text.ToLower.StartsWith("_network") = True Then
                    Else
                    End If
                End If
            Next

        Else
        End If

    End Sub

    ''' <summary>
    ''' Builds the network and appends each step to sMsg, which is written to txtNetBuildLog at
    ''' every exit. A polyline layer is required, while the node layer is optional and is passed as
    ''' Nothing when unset. Each descriptor needs at least five "|" fields: field 1 is the table
    ''' name and field 4 is passed to GetSQLite.
    ''' </summary>
    Private Sub CreateNetworkfromSQLite()

        Dim sMsg As String = "Build Network Started -" & Date.Now.ToString() & vbCrLf
        txtNetBuildLog.Text = sMsg
        Try
            Dim sNodeLay() As String = cboSourceNode.Text.Split("|")
            Dim sPolyLay() As String = cboSourcePolyline.Text.Split("|")

            Dim dsNodes As DataSet = Nothing
            Dim dsLines As DataSet = Nothing
            If sPolyLay.Length < 5 Then
                sMsg &= "Source Polyline Failed..." & vbCrLf
                sMsg &= "End Build Network - " & Date.Now.ToString
                txtNetBuildLog.Text = sMsg
                Exit Sub
            Else
                If txtPolylineWhere.Text = "" Then
                    ' The where text is appended to the SQL exactly as typed.
                    dsLines = GetSQLite(sPolyLay(4), "select * from " & sPolyLay(1), sPolyLay(1))
                Else
                    sMsg &= "Polyline where: " & txtPolylineWhere.Text & vbCrLf
                    dsLines = GetSQLite(sPolyLay(4), "select * from " & sPolyLay(1) & " where " & txtPolylineWhere.Text, sPolyLay(1))
                End If
                sMsg &= "Source Polyline OK..." & vbCrLf
            End If

            If sNodeLay.Length < 5 Then
                sMsg &= "Source Node Not Set..." & vbCrLf
            Else
                If txtNodeWhere.Text = "" Then
                    dsNodes = GetSQLite(sNodeLay(4), "select * from " & sNodeLay(1), sNodeLay(1))
                Else
                    sMsg &= "Node where: " & txtNodeWhere.Text & vbCrLf
                    dsNodes = GetSQLite(sNodeLay(4), "select * from " & sNodeLay(1) & " where " & txtNodeWhere.Text, sNodeLay(1))
                End If
                sMsg &= "Source Node OK..." & vbCrLf
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim sNetName As String = cboTargetNetwork.Text

            Dim dn As New clsAMNetwork
            Dim sMessage As String = ""
            Dim sError As String = ""

            ' Lets the form repaint the log and the wait cursor before the long build starts.
            System.Windows.Forms.Application.DoEvents()

            ' Any filter other than "tf" or "ft", in any case, is reset to "None" before it is
            ' handed to the network.
            If cboNetworkFilter.Text.ToLower = "tf" Or cboNetworkFilter.Text.ToLower = "ft" Then
            Else
                cboNetworkFilter.Text = "None"
            End If

            dn.SetTolerance(txtNetTolerance.Text)
            dn.SetNodeWhere(txtNodeWhere.Text)
            dn.SetPolylineWhere(txtPolylineWhere.Text)
            dn.SetNetworkFilter(cboNetworkFilter.Text)

            sMsg &= "Net Filter = " & cboNetworkFilter.Text & vbCrLf

            ' A copy of the line data is passed, so dsLines itself is never handed to the build.
            Dim dsNet As DataSet = dn.CreateNetworkFromSQLite(dsLines.Copy, dsNodes, cboSourcePolyline.Text, cboSourceNode.Text)
            ' A Nothing result is the only failure signal; the log records it and the method stops
            ' before saving.
            If dsNet Is Nothing = False Then
                sMsg &= "Polyline Count = " & dsNet.Tables(0).Rows.Count.ToString & vbCrLf
                sMsg &= "Network created OK..." & vbCrLf
            Else
                sMsg &= "Network created Failed..." & vbCrLf
                sMsg &= "End Build Network - " & Date.Now.ToString
                txtNetBuildLog.Text = sMsg
                Exit Sub
            End If

            ' If the target name has no ".xml" ending it gains one, both in the saved file and in
            ' the combo. For example, "roads" is saved as "<export>\_network\roads.xml" and the
            ' combo then reads "roads.xml", so a later preview or rebuild uses the same file.
            Dim sNetFileName = cboTargetNetwork.Text.ToLower
            Dim sFile As String = ""
            CreateFolder(txtExportFolder.Text & "\_network")
            If sNetFileName.EndsWith(".xml") Then
                dn.SaveDsNetwork(txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text)
                sFile = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
            Else
                dn.SaveDsNetwork(txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text & ".xml")
                cboTargetNetwork.Text = cboTargetNetwork.Text & ".xml"
                sFile = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text
            End If
            sMsg &= "Network File Saved OK..." & vbCrLf
            dsNet = Nothing
            dsNet = New DataSet
            ' The map is given the dataset read back from the saved file rather than the in-memory
            ' result.
            dsNet.ReadXml(sFile, XmlReadMode.ReadSchema)

            ' The map form stays hidden and only its Panel1 is moved into panNetMap, so the map
            ' appears inside this form. Later builds reuse the same instance.
            If m_NetMap Is Nothing Then
                m_NetMap = New frmNetMap
                m_NetMap.ShowInTaskbar = False
                m_NetMap.Hide()
                m_NetMap.Panel1.Parent = panNetMap
            End If
            m_NetMap.SetNetworkDS(dsNet)


            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Errors are logged rather than shown; the cursor reset and end stamp below run
            ' afterwards.
            sMsg &= "Error: " & ex.Message & vbCrLf
        End Try
        Me.Cursor = Cursors.Default
        sMsg &= "End Build - " & Date.Now.ToString
        txtNetBuildLog.Text = sMsg

    End Sub

    Private Sub butBuildNetwork_Click(sender As Object, e As EventArgs) Handles butBuildNetwork.Click

        CreateNetworkfromSQLite()

    End Sub

    ''' <summary>
    ''' Runs a shortest-path search from argFN to argTN with a distance limit of 500000, then writes
    ''' each node's distance two ways. The first is a point-layer dataset named
    ''' "Node_Distance_Map.shp.gse.xml", and the second is a CSV in the network file's folder.
    ''' </summary>
    Private Sub BuildDistanceMap(argNetwork As String, argFN As Integer, argTN As Integer)

        Dim dn As New clsAMNetwork
        Dim dsNet As New DataSet
        dsNet.ReadXml(argNetwork, XmlReadMode.ReadSchema)

        Dim sStringPath As String()
        Dim fromNode As Integer = argFN
        Dim toNode As Integer = argTN

        Dim sDistance As String = "500000"
        Dim sCSV As String = "NODEID,X,Y,DIST" & vbCrLf

        dn.FillLineArray(argNetwork)
        Dim lstPoints As New List(Of PointF)
        Dim EmptyPoint As New PointF
        Dim aBuffer As PNT2D() = dn.FindShortestPath(sStringPath, fromNode, toNode, Val(sDistance))
        Dim aDist As Integer() = dn.GetDist
        Dim aPoint As PointF() = dn.GetBuffer

        ' A default PointF is (0,0), so buffer points at the origin are dropped along with the
        ' empty slots.
        For idx As Integer = 0 To aPoint.Length - 1
            If aPoint(idx) <> EmptyPoint Then
                lstPoints.Add(aPoint(idx))
            End If
        Next

        '=========================================
        Dim Fld(2) As String
        ' The array is passed in index order, so the fields go to BuildGseXMLDataset as DistMiles,
        ' DistFeet, NodeID.
        Fld(2) = "NodeID^string^50"
        Fld(0) = "DistMiles^(number)"
        Fld(1) = "DistFeet^(number)"
        Dim dsGSE As DataSet = BuildGseXMLDataset(Fld)
        Dim dt As DataTable = dsGSE.Tables(0)
        Dim X As Double
        Dim Y As Double
        ' The starting extremes are replaced by the first node, so the extent is built from the
        ' nodes alone. With no nodes, these values remain in the settings row.
        Dim minx As Double = 99999999.0
        Dim miny As Double = 99999999.0
        Dim maxx As Double = -99999999.0
        Dim maxy As Double = -99999999.0

        ' Reads node indexes 1 to count-1 and skips index 0. For example, with a count of 4, i
        ' runs 0 to 2 and reads nodes 1, 2 and 3. The nodeid column stores i while the CSV stores
        ' i+1, so node 1 appears as "0" in the dataset and "1" in the CSV.
        For i As Integer = 0 To dn.GetNodesCnt - 2
            Dim drNew As DataRow = dt.Rows.Add
            X = dn.GetNodeX(i + 1)
            Y = dn.GetNodeY(i + 1)
            Dim distFeet As Double = aDist(i + 1)
            drNew("flagreview") = 0
            drNew("geometrytype") = "point"
            drNew("muid_g") = System.Guid.NewGuid().ToString
            drNew("nodeid") = i.ToString
            drNew("distfeet") = distFeet
            ' There are 5280 feet to a mile, so 10560 feet is stored as 2 miles.
            drNew("distmiles") = (distFeet / 5280)

            drNew("x1") = X
            drNew("y1") = Y

            ' Each point's bounding box is the point itself.
            drNew("minx") = X
            drNew("miny") = Y
            drNew("maxx") = X
            drNew("maxy") = Y
            If X < minx Then minx = X
            If Y < miny Then miny = Y
            If X > maxx Then maxx = X
            If Y > maxy Then maxy = Y
            sCSV &= (i + 1).ToString & "," & dn.GetNodeX(i + 1).ToString & "," & dn.GetNodeY(i + 1).ToString & "," & Format((aDist(i + 1) / 5280), "") & vbCrLf

        Next

        dt = dsGSE.Tables("settings")

        Dim drSettings As DataRow = dt.Rows.Add
        drSettings("projection") = "Geographic"
        drSettings("minimumzoom") = 10
        drSettings("maximumzoom") = 20
        drSettings("sdate") = Date.Now
        drSettings("geometrytype") = "point"
        drSettings("minx") = minx
        drSettings("miny") = miny
        drSettings("maxx") = maxx
        drSettings("maxy") = maxy

        drSettings("MaxDrawFeatures") = 500
        drSettings("SearchPrompt") = "Search by "
        drSettings("Description") = "GeoSearch Layer"
        drSettings("connectionstring") = "'"
        drSettings("table") = ""
        drSettings("xsourcefield") = ""
        drSettings("ysourcefield") = ""
        drSettings("allowodbcedit") = 0
        drSettings("allowxmledit") = 0

        ' The extent rectangle's corners go in the order (minx,miny), (minx,maxy), (maxx,maxy),
        ' (maxx,miny).
        Dim gp(3) As PNT2D
        'geometry
        gp(0).X = drSettings("minx")
        gp(0).Y = drSettings("miny")
        gp(1).X = drSettings("minx")
        gp(1).Y = drSettings("maxy")
        gp(2).X = drSettings("maxx")
        gp(2).Y = drSettings("maxy")
        gp(3).X = drSettings("maxx")
        gp(3).Y = drSettings("miny")

        Dim tobytearray As New clsToByteArray
        drSettings("geometry") = tobytearray.PointstoXML2(gp, "polygon")
        drSettings.AcceptChanges()

        Dim sFolder As String
        Dim sNetFileName As String
        ' Here the third output is used as the folder that the output paths start with.
        GetFileName(argNetwork, sNetFileName, sFolder)

        ' The XML name is fixed, so each run overwrites the previous one. The CSV name carries the
        ' network name and the node pair, e.g. "roads_Distance_Map3_7.csv".
        Dim sOutXML As String = sFolder & "Node_Distance_Map" & ".shp.gse.xml"
        Dim sFile As String = sFolder & sNetFileName & "_Distance_Map" & fromNode.ToString & "_" & toNode.ToString & ".csv"

        If sOutXML.ToLower.EndsWith(".shp.gse.xml") = False Then
            sOutXML &= ".shp.gse.xml"
        End If
        dsGSE.WriteXml(sOutXML, XmlWriteMode.WriteSchema)
        File.WriteAllText(sFile, sCSV)

    End Sub

    ''' <summary>
    ''' Uses the same ".xml" naming rule as the build and does nothing if the file is missing.
    ''' RadioButton1 picks the first table; otherwise the second is shown.
    ''' </summary>
    Private Sub butRefreshNetworkPreview_Click(sender As Object, e As EventArgs) Handles butRefreshNetworkPreview.Click

        Dim sFileName As String = txtExportFolder.Text & "\_network\" & cboTargetNetwork.Text

        If sFileName.ToLower.EndsWith(".xml") Then
        Else
            sFileName &= ".xml"
        End If

        If File.Exists(sFileName) = False Then
            Exit Sub
        End If

        Dim dsNet As New DataSet
        If sFileName.ToLower.EndsWith(".xml") Then
            dsNet.ReadXml(sFileName, XmlReadMode.ReadSchema)
        Else
            dsNet.ReadXml(sFileName & ".xml", XmlReadMode.ReadSchema)
        End If
        ' The old binding is cleared before rebinding, so the grid drops the previous table's
        ' columns.
        DataGridView9.DataSource = Nothing
        DataGridView9.Refresh()
        If RadioButton1.Checked = True Then
            DataGridView9.DataSource = dsNet.Tables(0)
        Else
            DataGridView9.DataSource = dsNet.Tables(1)
        End If


    End Sub

    Private Sub butNetTest_Click(sender As Object, e As EventArgs) Handles butNetTest.Click

    End Sub

    ''' <summary>
    ''' Parses tab-separated clipboard text whose first line is the header. The table goes to the
    ''' map in every case, but it is shown in the grid only when it has both muid_g and ogc_fid
    ''' columns.
    ''' </summary>
    Private Sub butNetPaste_Click(sender As Object, e As EventArgs) Handles butNetPaste.Click
        DataGridView10.DataSource = Nothing

        ' The map's previous table is cleared first, so a paste that fails leaves the map with
        ' none.
        If m_NetMap Is Nothing = False Then m_NetMap.SetFromQGIS(Nothing)
        Try
            Dim sText As String = Clipboard.GetText
            ' Splitting on CR and trimming the leading LF of each line below handles CRLF text.
            Dim sLines As String() = sText.Split(vbCr)
            Dim dsTable = New DataSet

            dsTable.Tables.Add()
            Dim sCols As String() = sLines(0).Split(vbTab)
            For Each sCol As String In sCols
                If sCol.ToLower = "ogc_fid" Then
                    dsTable.Tables(0).Columns.Add(sCol, GetType(Integer))
                Else
                    dsTable.Tables(0).Columns.Add(sCol)
                End If
            Next

            ' Every line after the header becomes a row, including an empty last line when the
            ' text ends with a line break.
            For i As Integer = 1 To sLines.Length - 1 'ignore first row
                Dim dr As DataRow = dsTable.Tables(0).Rows.Add()
                Dim sData As String() = sLines(i).TrimStart(ControlChars.Lf).Split(vbTab)
                For x As Integer = 0 To sData.Length - 1
                    ' Values are placed by position; a line with more fields than the header
                    ' throws, and the catch ends the paste silently.
                    dr(x) = sData(x)
                Next
            Next
            If DataTableColumnExists(dsTable.Tables(0), "muid_g") = True Then
                If DataTableColumnExists(dsTable.Tables(0), "ogc_fid") = True Then
                    DataGridView10.DataSource = dsTable.Tables(0)
                End If
            End If
            If m_NetMap Is Nothing = False Then m_NetMap.SetFromQGIS(dsTable)

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
