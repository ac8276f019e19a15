' Moves dashboard media between local folders and cloud storage, and exports checked layers to XML
' files. The two sync handlers share one pattern: the panDashMedia tag names the media folder, and
' radGoPlus picks the route. When it is checked, they use g_Blob under an "lm/<tag>" prefix.
' Otherwise they build a link from the decrypted second "|" part of g_GoContainer.Description and
' run azcopy.exe. The XML export loads each checked layer, fills in missing geometry or shifted
' coordinates, and writes one file per layer. A separate routine writes each line's measured
' length back to its table.
Imports JaldeLix.GalveRio.GoCloudMediaSF
Imports JaldeLix.GalveRio
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports GeoidHeights
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.ToolTips
Imports MapSync.GeoLib
Imports Microsoft.SqlServer.Dac
Imports Microsoft.SqlServer
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml
Imports Xipton.Razor
Imports JaldeLix.GsGoGeoSpatial
Imports System.Web.HttpUtility
Imports DotSpatial
Imports DotSpatial.Topology
Imports DotSpatial.Projections
Imports ZalraDor
Imports JaldeLix.modGoCloud
Imports JaldeLix.modGsGoGeoDB
Imports System.Dynamic
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Tag holds the media folder name used by both sync handlers. When the Tag is Nothing,
    ''' neither handler does anything, and the cursor is not changed.
    ''' </summary>
    Friend WithEvents panDashMedia As System.Windows.Forms.Panel
    ''' <summary>
    ''' Selects the blob-store route when checked, and the decrypted-link route with azcopy.exe
    ''' otherwise.
    ''' </summary>
    Friend WithEvents radGoPlus As System.Windows.Forms.RadioButton

    Private Sub butDashSyncCloud_Click(sender As Object, e As EventArgs) Handles butDashSyncCloud.Click

        'Process the current cloud media
        If panDashMedia.Tag Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor
        Dim strPath As String

        If radGoPlus.Checked = True Then

            Me.Cursor = Cursors.WaitCursor

            Dim strTag As String = panDashMedia.Tag
            strPath = g_RootMediaMapFolder & "\" & strTag

            CreateFolder(strPath)

            ' Every blob under "lm/<tag>" is downloaded into the tag folder under
            ' g_RootMediaMapFolder, one call per blob.
            Dim lstBlobs = g_Blob.QueryBlobs("lm/" & strTag)

            For Each objBlob In lstBlobs
                g_Blob.DownloadTo("lm/" & strTag, objBlob.Name, g_RootMediaMapFolder & "\" & strTag)
            Next

        Else

            Try
                ' The description must contain a "|" with the encrypted link after it. With no
                ' "|", nothing is downloaded, but the dashboard is still refreshed below.
                Dim strParts = g_GoContainer.Description.Split("|")
                If strParts.Length > 1 Then

                    Dim strTag As String = panDashMedia.Tag
                    ' Local layout for this route is root\<media ID>\<tag>, unlike the root\<tag>
                    ' layout of the blob route.
                    strPath = g_RootMediaMapFolder & "\" & txtCloudMediaID.Text & "\" & strTag

                    CreateFolder(strPath)

                    Dim lnk As String = strParts(1)

                    lnk = Decrypt(lnk, g_EncKey)
                    ' Only an https link is used. Any other decrypted value quietly skips the
                    ' copy.
                    If lnk.StartsWith("https://") Then

                        Dim strParts2 = lnk.Split("?")
                        ' The layer path is inserted between the link's base and its query. For
                        ' example, "base?q" with ID 42 and tag T1 becomes
                        ' "base/media/layer/42/T1?q". A link without "?" throws on strParts2(1),
                        ' and the Catch below shows the message.
                        lnk = strParts2(0) & "/media/layer/" & txtCloudMediaID.Text & "/" & strTag & "?" & strParts2(1)

                        ' The copy tool is expected in an azcopy folder beside the application. If
                        ' it is absent, no copy happens and no message appears.
                        Dim strAZCopy As String = Application.StartupPath & "\azcopy\azcopy.exe"
                        If IO.File.Exists(strAZCopy) = True Then

                            Dim proc As New Process
                            proc.StartInfo.FileName = strAZCopy
                            Dim strExportFolder As String = g_RootMediaMapFolder & "\" & txtCloudMediaID.Text & "\" & strTag
                            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                            ' The destination is the media ID folder, not strPath. The recursive
                            ' copy of the tag path is what brings files into the tag subfolder.
                            ' Existing local files are overwritten.
                            proc.StartInfo.Arguments = "cp " & Chr(34) & lnk & Chr(34) & " " & Chr(34) & g_RootMediaMapFolder & "\" & txtCloudMediaID.Text & Chr(34) & " --recursive=true --overwrite=true"
                            proc.Start()
                            ' Waiting blocks the UI thread until the copy ends, so the refresh
                            ' below sees the downloaded files.
                            proc.WaitForExit()
                            proc.Dispose()
                            proc = Nothing

                        End If

                    End If


                End If

            Catch ex As Exception
                ShowFormMessage(ex.Message)
            End Try

        End If


        ' Runs on both routes, even when no copy happened, so the media panel always reflects the
        ' folder's current contents.
        butDashMediaRefresh_Click(butDashMediaRefresh, New EventArgs)

        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Runs OrientImage on each .jpg file directly inside the folder; subfolders are not searched.
    ''' </summary>
    Private Sub FixDashPhotoOrientation(argPhotoDir As String)


        Dim photos As String() = Directory.GetFiles(argPhotoDir, "*.jpg")
        Dim ortPhoto As New clsOrientJPG
        For Each photo In photos
            ortPhoto.OrientImage(photo, True)
        Next
        ortPhoto = Nothing

    End Sub

    ''' <summary>
    ''' Uploads the local media folder of the current tag, using the same two routes as the cloud
    ''' sync above.
    ''' </summary>
    Private Sub butDashSyncLocal_Click(sender As Object, e As EventArgs) Handles butDashSyncLocal.Click

        'Process the current cloud media
        If panDashMedia.Tag Is Nothing Then Return

        Me.Cursor = Cursors.WaitCursor

        If radGoPlus.Checked = True Then

            Me.Cursor = Cursors.WaitCursor

            Dim strTag As String = panDashMedia.Tag

            If IO.Directory.Exists(g_RootMediaMapFolder & "\" & strTag) = True Then

                Dim allFiles As String() = Directory.GetFiles(g_RootMediaMapFolder & "\" & strTag)
                For Each objFile In allFiles

                    Dim strFolder As String
                    Dim strFilename As String
                    GetFileName(objFile, strFilename, strFolder)

                    ' Names containing a space are skipped, as are .del, .lst and .bak files
                    ' (case-insensitive). Every other file in the top level of the folder is
                    ' uploaded.
                    If strFilename.Contains(" ") = False Then
                        If strFilename.ToLower.EndsWith(".del") = True Then
                            'do nothing

                        ElseIf strFilename.ToLower.EndsWith(".lst") = True Then
                            'do nothing

                        ElseIf strFilename.ToLower.EndsWith(".bak") = True Then
                            'do nothing
                        Else
                            g_Blob.UploadTo("lm/" & strTag, objFile, "", "")
                        End If
                    End If

                Next
            End If
            ' Resets the cursor for this route; the line at the end of the method resets it again.
            Me.Cursor = Cursors.Default
        Else

            Try
                Dim strParts = g_GoContainer.Description.Split("|")
                If strParts.Length > 1 Then

                    Dim strTag As String = panDashMedia.Tag
                    Dim strPath As String = g_RootMediaMapFolder & "\" & txtCloudMediaID.Text & "\" & strTag

                    CreateFolder(strPath)

                    'Clear Temp Photo Folder
                    Dim strTempPhotoFolder As String = g_RootData & "\_temp\upload"
                    CreateFolder(strTempPhotoFolder)
                    ClearFolder(strTempPhotoFolder)

                    'Photo Files
                    Dim allFiles As String() = Directory.GetFiles(strPath)

                    Dim lnk As String = strParts(1)

                    lnk = Decrypt(lnk, g_EncKey)
                    If lnk.StartsWith("https://") Then

                        Dim strParts2 = lnk.Split("?")
                        lnk = strParts2(0) & "/media/layer/" & txtCloudMediaID.Text & "/" & strTag & "?" & strParts2(1)

                        Dim strAZCopy As String = Application.StartupPath & "\azcopy\azcopy.exe"
                        If IO.File.Exists(strAZCopy) = True Then

                            Dim proc As New Process
                            proc.StartInfo.FileName = strAZCopy

                            Dim strExportFolder As String = g_RootMediaMapFolder & "\" & txtCloudMediaID.Text & "\" & strTag
                            proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                            'Resize
                            For Each objFile In allFiles

                                Dim strFolder As String
                                Dim strFilename As String
                                GetFileName(objFile, strFilename, strFolder)

                                ' The test is case-insensitive, so ".JPG" matches but ".jpeg" does
                                ' not. Matching photos are rotated and resized; all others are
                                ' copied unchanged.
                                If objFile.ToLower.EndsWith(".jpg") = True Then


                                    Dim oriPhot As New clsOrientJPG
                                    Dim lngOrient As Integer = oriPhot.GetPhotoOrientation(objFile)
                                    Dim imgFile = Image.FromFile(objFile)
                                    ' An orientation value of 6 turns the image 90°, 8 turns it
                                    ' 270°, and 3 turns it 180°. Any other value leaves it as
                                    ' loaded.
                                    If lngOrient = 6 Then
                                        imgFile.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                    End If
                                    If lngOrient = 8 Then
                                        imgFile.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                    End If
                                    If lngOrient = 3 Then
                                        imgFile.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                    End If
                                    ' Only the staged copy is rotated and resized; the original in
                                    ' the tag folder is not changed.
                                    imgFile = ResizeImage(imgFile, New Size(3200, 2400), True)
                                    imgFile.Save(strTempPhotoFolder & "\" & strFilename, Imaging.ImageFormat.Jpeg)

                                    imgFile.Dispose()
                                    imgFile = Nothing
                                    ' Disposing and forcing a collection after each photo releases
                                    ' the image memory before the next, possibly large, photo is
                                    ' loaded.
                                    GC.Collect()
                                    oriPhot = Nothing

                                    ' The target link names the single file. For example, a file
                                    ' a.jpg goes to base/media/layer/<ID>/<tag>/a.jpg followed by
                                    ' the original query.
                                    lnk = strParts2(0) & "/media/layer/" & txtCloudMediaID.Text & "/" & strTag & "/" & strFilename & "?" & strParts2(1)
                                    proc.StartInfo.Arguments = "cp " & Chr(34) & strTempPhotoFolder & "\" & strFilename & Chr(34) & " " & Chr(34) & lnk & Chr(34)
                                    proc.Start()
                                    proc.WaitForExit()

                                Else

                                    Try
                                        ' Overwrites any staged copy with the same name. If the
                                        ' copy or the upload fails, only this file is skipped and
                                        ' the loop continues.
                                        File.Copy(objFile, strTempPhotoFolder & "\" & strFilename, True)

                                        lnk = strParts2(0) & "/media/layer/" & txtCloudMediaID.Text & "/" & strTag & "/" & strFilename & "?" & strParts2(1)
                                        proc.StartInfo.Arguments = "cp " & Chr(34) & strTempPhotoFolder & "\" & strFilename & Chr(34) & " " & Chr(34) & lnk & Chr(34)
                                        proc.Start()
                                        proc.WaitForExit()
                                    Catch ex As Exception

                                    End Try

                                End If

                            Next

                            proc.Dispose()
                            proc = Nothing

                        End If

                    End If

                End If

            Catch ex As Exception
                ShowFormMessage(ex.Message)
            End Try


        End If

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Exports every checked layer to "&lt;layer text&gt;.shp.gse.xml" in a fixed folder under My
    ''' Documents, after the settings dialog returns without cancel.
    ''' </summary>
    Private Sub butWFExportXML_Click(sender As Object, e As EventArgs) Handles butWFExportXML.Click


        ' Layers named gcvw* stop the whole export before anything runs.
        If HasGCVWChecked(ListView2) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Return
        End If

        labelRunning.Visible() = False

        Dim boolExported As Boolean = False
        If ListView2.CheckedItems.Count = 0 Then Exit Sub
        Dim mySQL As New clsSQLTools
        pbar_wf.Visible = True
        Dim lCount As Integer = 0

        Dim strExportFolder As String = ""

        strExportFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\GeoSearchLayer\FromArcMap"

        Dim frmES As New frmExportSettings
        frmES.ShowDialog()
        If frmES.Cancel = False Then

            Me.Cursor = Cursors.WaitCursor
            For Each lv As ListViewItem In ListView2.CheckedItems
                ' geo is read back as text in "geolist", and xlong/ylat are duplicated as X1/Y1.
                ' The code below can then rewrite X1/Y1 while the source columns are dropped.
                Dim dsWF As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist, Xlong as X1, yLat as Y1 from " & lv.Name, lv.Name)
                If Not dsWF Is Nothing Then
                    Debug.WriteLine(dsWF.Tables(0).Rows.Count)
                    Dim dsWFSchema = GetODBCDataSetSchema(GsGO_CS(False, "60"), "select *,  Xlong as X1, yLat as Y1 from " & lv.Name, lv.Name)
                    Try

                        ' The removals share one Try. If one column is missing, the removals after
                        ' it are skipped, and the export goes on with whatever columns remain.
                        Try
                            dsWF.Tables(0).Columns.Remove("xlong")
                            dsWF.Tables(0).Columns.Remove("geo")
                            dsWF.Tables(0).Columns.Remove("ylat")
                            dsWF.Tables(0).Columns.Remove("flagdelete")

                            dsWFSchema.Tables(0).Columns.Remove("xlong")
                            dsWFSchema.Tables(0).Columns.Remove("geo")
                            dsWFSchema.Tables(0).Columns.Remove("ylat")
                            dsWFSchema.Tables(0).Columns.Remove("flagdelete")

                        Catch ex As Exception

                        End Try

                        Debug.WriteLine(dsWF.Tables(0).Rows.Count)


                        Dim strGeometryType As String = ""
                        Dim boolMissingGeom As Boolean = False
                        ' Layers whose second column is not "point" get geometry filled in. Point
                        ' layers may instead get a coordinate shift.
                        If Not lv.SubItems(1).Text.ToLower = "point" Then

                            Dim lstMissing As New List(Of String)
                            Dim xmlEvent As New clsToByteArray

                            For Each dr As DataRow In dsWF.Tables(0).Rows

                                ' Only rows without stored geometry are rebuilt. Rows with no
                                ' geolist are collected by muid_g and left as they are.
                                If IsDBNull(dr("geometry")) Then
                                    If Not IsDBNull(dr("geolist")) Then
                                        Dim strGeom As String = dr("geolist")

                                        ' The type comes from each row's geometrytype value. Types
                                        ' other than polyline or polygon leave the row unchanged.
                                        If DataTableColumnExists(dsWF.Tables(0), "geometrytype") = True Then
                                            strGeometryType = dr("geometrytype")
                                            Select Case strGeometryType.ToLower
                                                Case "polyline"
                                                    Dim polyline() As PNT2D = GeoListtoPolyline(strGeom)
                                                    dr("geometry") = xmlEvent.PointstoXML2(polyline, "polyline")

                                                    ' The polyline's midpoint becomes the row's X1/Y1.
                                                    ' For polygons, the centroid is used instead.
                                                    Dim ptMid = modGeometry.GetMidPointofPolyline2(polyline)
                                                    dr("x1") = ptMid.X
                                                    dr("y1") = ptMid.Y

                                                Case "polygon"
                                                    Dim polygon = GeoListtoPolygon(strGeom)
                                                    dr("geometry") = xmlEvent.PointstoXML2(polygon, "polygon")

                                                    Dim ptCentroid = modGeometry.FindCentroid2(polygon)
                                                    dr("x1") = ptCentroid.X
                                                    dr("y1") = ptCentroid.Y

                                            End Select
                                        End If
                                    Else
                                        lstMissing.Add(dr("muid_g"))
                                    End If
                                End If

                            Next
                            xmlEvent = Nothing


                        Else


                            ' The shift runs only when the dialog's checkbox is set, index 1 is
                            ' picked in its combo box, and the layer has an enginetype column.
                            If frmES.CheckBox1.Checked = True Then
                                If frmES.ComboBox1.SelectedIndex = 1 Then
                                    If DataTableColumnExists(dsWF.Tables(0), "enginetype") = True Then
                                        ' Adding DX/DY/DShift to both data and schema keeps the
                                        ' two tables' columns in step.
                                        dsWF.Tables(0).Columns.Add("DX", GetType(Double))
                                        dsWF.Tables(0).Columns.Add("DY", GetType(Double))
                                        dsWF.Tables(0).Columns.Add("DShift", GetType(Double))
                                        dsWFSchema.Tables(0).Columns.Add("DX", GetType(Double))
                                        dsWFSchema.Tables(0).Columns.Add("DY", GetType(Double))
                                        dsWFSchema.Tables(0).Columns.Add("DShift", GetType(Double))

                                        For Each dr As DataRow In dsWF.Tables(0).Rows


                                            Dim dblX As Double = dr("x1")
                                            Dim dblY As Double = dr("y1")
                                            ' Every row starts at zero, so rows that are not
                                            ' "sbas" export a shift of 0.
                                            dr("dx") = 0
                                            dr("dy") = 0
                                            dr("dshift") = 0

                                            If dr("enginetype").ToString.ToLower = "sbas" Then

                                                Dim dblDX As Double, dblDY As Double, dblDShift As Double

                                                Dim ptWGS As PNT2D
                                                ptWGS.X = dblX
                                                ptWGS.Y = dblY
                                                Dim pt83 As PNT2D = WGS84toNAD83(ptWGS, dblDX, dblDY, dblDShift)
                                                Try
                                                    ' The offsets are scaled by a million. For example,
                                                    ' a dblDX of 0.0000012 is stored as 1.2. X1/Y1 are
                                                    ' replaced with the converted point.
                                                    dr("dx") = dblDX * 1000000
                                                    dr("dy") = dblDY * 1000000
                                                    dr("dshift") = dblDShift
                                                    dr("x1") = pt83.X
                                                    dr("y1") = pt83.Y
                                                Catch ex As Exception

                                                End Try

                                            End If

                                        Next

                                    End If

                                End If
                            End If


                        End If


                        ' Marks all edits as unchanged rows before the table is handed on.
                        dsWF.Tables(0).AcceptChanges()


                        dsWF.Tables(0).Columns.Remove("geolist")

                        ' An error in any step for this layer is shown with the layer text, and
                        ' the loop moves on to the next checked layer.
                        ExportWFLayerXML(lv, strExportFolder & "\" & lv.Text & ".shp.gse.xml", "")
                        boolExported = True

                    Catch ex As Exception
                        ShowFormMessage(lv.Text & ": " & ex.Message)
                    End Try

                End If


                lCount += 1
                ' Progress is a percentage of the checked count. With 3 items, the first pass
                ' gives 100/3 = 33.3, stored as 33, and the last pass gives 100.
                pbar_wf.Value = (100 * lCount) / ListView2.CheckedItems.Count
                System.Windows.Forms.Application.DoEvents()


            Next

            Me.Cursor = Cursors.Default

            ' The completion notice appears only if at least one layer got through
            ' ExportWFLayerXML without error.
            If boolExported = True Then
                ShowExportComplete(strExportFolder, "")
            End If

        End If

        frmES.Dispose()
        frmES = Nothing

    End Sub

    ''' <summary>
    ''' Makes a value fit a comma-separated line: commas become semicolons and double quotes are
    ''' removed. For example, a,"b" becomes a;b.
    ''' </summary>
    Private Function RemoveStringChar(argString As String) As String

        Dim strLine As String = argString
        strLine = strLine.Replace(",", ";")
        strLine = strLine.Replace(Chr(34), "")
        Return strLine

    End Function

    ''' <summary>
    ''' Computes each line's length from its geolist and stores it in _gslength, row by row, keyed
    ''' by muid_g.
    ''' </summary>
    Private Sub CalculateLengthGIS1(argItem As ListViewItem)

        Dim sSQL As String = "select  geolist, muid_g from " & argItem.Name & " where geo is not null"
        Dim ds As DataSet = GetODBCDataSet(GsGO_CS(True, "60"), sSQL, argItem.Text)
        If ds Is Nothing Then Return
        ' The _gslength field is created on the table if missing. The table is then queried again
        ' so the rows include it.
        If Not DataTableColumnExists(ds.Tables(0), "_gslength") Then
            Dim clsWF As New clsWorkFlows
            clsWF.AddField(GsGO_CS(True, "60"), argItem.Name, "_gslength", "double", "")
            clsWF = Nothing
        End If

        sSQL = "select _gslength, geolist, muid_g from " & argItem.Name & " where geo is not null"
        ds = GetODBCDataSet(GsGO_CS(True, "60"), sSQL, argItem.Text)

        For Each dr As DataRow In ds.Tables(0).Rows
            Dim dblDistance As Double = 0
            Dim lstPoints As PNT2D() = GeoListtoPolyline(dr("geolist"))
            dblDistance = modGeometry.MeasureDistanceLL2(lstPoints)
            Dim clsWF As New clsWorkFlows
            ' The invariant culture keeps "." as the decimal point (1234.5, not 1234,5). Single
            ' quotes in muid_g are doubled so the literal stays inside its quotes.
            Dim strUPDATE As String = "update " & argItem.Name & " set _gslength = " & dblDistance.ToString(Globalization.CultureInfo.InvariantCulture) & " where muid_g = '" & dr("muid_g").ToString.Replace("'", "''") & "'"
            clsWF.UpdateODBCTable2(GsGO_CS(True, "60"), argItem.Text, strUPDATE)
            clsWF = Nothing
        Next

    End Sub

End Class
