' Builds feature reports from the rows selected in DataGridView1, and also handles two small grid
' and layout events. butPrintSelected_Click turns the selection into a transposed DataSet, with
' one row per visible grid column and one Value column per selected feature. It writes that
' DataSet to PrintFeature.xml in a scratch printing folder, copies each feature's photos and the
' logo beside it, and then lets the user pick a report kind. The chosen kind goes to the generic
' print form, to a Razor preview of a wfprint template, to RTF template filling, or to an external
' launch of the template file. RTF filling depends on RTF_Img2 and RTF_FLD2, which build RTF
' fragments in hidden RichTextBox controls. ListView2_SelectedIndexChanged loads the picked view
' or table into DataGridView2 only while the split toggle handled by butSplitWF_CheckedChanged is
' on.
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports DotSpatial.Topology.Utilities
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GsGoGenericPrint
Imports ZalraDor

Imports JaldeLix.modJaldeLix
Imports Microsoft.SqlServer
Imports Microsoft.VisualBasic.Compatibility
Imports Newtonsoft.Json
Imports Xipton.Razor
Imports MapSync.GeoLib

Imports System.Data

Imports System.Xml
Imports System.IO

Imports System.Web

Imports Newtonsoft
Imports System.IO.Compression

Imports GeoidHeights

Imports System

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enabled only after ListView2 loads a name that does not start with gcvw, and disabled again
    ''' on every new ListView2 selection.
    ''' </summary>
    Friend WithEvents linkLabelMarkDeleted As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' Its click handler is also called directly after RTF reports are written, so the dashboard
    ''' media list picks up the new files.
    ''' </summary>
    Friend WithEvents butDashMediaRefresh As System.Windows.Forms.Button

    ''' <summary>
    ''' The selected grid rows become PrintFeature.xml plus numbered photo copies in _Temp\Printing,
    ''' and the user's pick from frmPickTable decides how that data is rendered. Each level logs its
    ''' errors through AddGsGOErr under its own tag instead of letting them reach the user.
    ''' </summary>
    Private Sub butPrintSelected_Click(sender As Object, e As EventArgs) Handles butPrintSelected.Click
        Try


            ' Report templates are read from common\Printing, while every file a report consumes
            ' is staged in _Temp\Printing.
            Dim strReportPath As String = CheckforSlash(g_RootData) & "common\Printing"
            Dim strReportTemp As String = CheckforSlash(g_RootData) & "_Temp\Printing"
            CreateFolder(strReportPath)
            strReportPath = strReportPath
            CreateFolder(strReportPath)
            CreateFolder(strReportTemp)
            ' The scratch folder is emptied first, so photos and XML from an earlier print cannot
            ' mix with this selection.
            ClearFolder(strReportTemp)
            Dim dsPrint As DataSet
            dsPrint = New DataSet
            dsPrint.Tables.Add("results")
            ' Column 0 holds the grid column name for each row. Later code reads it as row(0) and
            ' relies on it staying first.
            dsPrint.Tables(0).Columns.Add("Field", GetType(System.String))
            Dim dt As DataTable = dsPrint.Tables(0)

            ' One value column per selected row is added, numbered from 1, so two selected rows
            ' give columns Value1 and Value2.
            For i As Integer = 0 To DataGridView1.SelectedRows.Count - 1
                dsPrint.Tables(0).Columns.Add("Value" & i + 1.ToString, GetType(System.String))
            Next

            Dim iMuid_g As String = ""
            CreateFolder(strReportPath)
            strReportPath = strReportPath
            CreateFolder(strReportPath)
            CreateFolder(strReportTemp)
            ClearFolder(strReportTemp)


            Dim dr As DataRow
            ' Each visible grid column gets exactly one row here, in column order. The fill loop
            ' below finds that row again by counting visible columns, so the two loops must skip
            ' the same columns.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                If col.Visible Then
                    dr = dsPrint.Tables(0).Rows.Add()
                    dr("field") = col.Name
                End If
            Next
            Dim z As Integer = 0
            Dim y As Integer = 0
            Dim iMedia As Integer = 0
            ' z numbers the selected features from 1 and matches the ValueN column and the N_img
            ' prefix of their photos. SelectedRows is enumerated in the grid's own selection
            ' order, which need not match display order.
            For Each DataGridRow As DataGridViewRow In DataGridView1.SelectedRows
                z = z + 1
                y = 0

                For Each col As DataGridViewColumn In DataGridView1.Columns
                    If col.Visible Then
                        y = y + 1
                        ' y counts only visible columns, so visible column y maps to table row y -
                        ' 1 created above. With five visible columns, rows 0 to 4 are filled for
                        ' every feature.
                        dr = dsPrint.Tables(0).Rows(y - 1)
                        ' DBNull cells are skipped and leave that feature's value as DBNull in the
                        ' table.
                        If IsDBNull(DataGridRow.Cells(col.Name).Value) = False Then
                            dr("value" & z.ToString) = DataGridRow.Cells(col.Name).Value.ToString
                        End If
                    End If
                Next

                ' After the loop this holds the muid_g of the last selected row.
                iMuid_g = DataGridRow.Cells("muid_g").Value

                Try
                    ' Each feature's photos sit in a media folder named after its muid_g. If that
                    ' folder is missing, GetFiles throws and the empty Catch skips that feature's
                    ' photos without stopping the print.
                    Dim MediaFiles() As String = IO.Directory.GetFiles(CheckforSlash(g_RootMediaMapFolder) & iMuid_g)
                    iMedia = 0
                    ' PNG and JPG files share one counter per feature. A feature 2 folder holding
                    ' a.png and b.jpg yields 2_img1.png and 2_img2.jpg, and other file types are
                    ' ignored.
                    For Each MediaFile As String In MediaFiles
                        If MediaFile.ToLower.EndsWith(".png") = True Then
                            iMedia = iMedia + 1
                            File.Copy(MediaFile, strReportTemp & "\" & z.ToString & "_img" & iMedia.ToString & ".png", True)
                        End If
                        If MediaFile.ToLower.EndsWith(".jpg") = True Then
                            iMedia = iMedia + 1
                            File.Copy(MediaFile, strReportTemp & "\" & z.ToString & "_img" & iMedia.ToString & ".jpg", True)
                        End If
                    Next
                Catch ex As Exception

                End Try
            Next
            dsPrint.AcceptChanges()

            ' WriteSchema stores the column definitions with the data, so a reader of
            ' PrintFeature.xml can rebuild the table with its string columns.
            dsPrint.WriteXml(strReportTemp & "\PrintFeature.xml", System.Data.XmlWriteMode.WriteSchema)


            ' The optional logo in the template folder is staged next to the XML. Without it,
            ' nothing is copied and no error is raised.
            If File.Exists(strReportPath & "\genericlogo.png") = True Then
                File.Copy(strReportPath & "\genericlogo.png", strReportTemp & "\genericlogo.png", True)
            End If


            If dsPrint IsNot Nothing Then
                If dsPrint IsNot Nothing Then
                    Dim strFeaturePhotosPath() As String = Nothing
                    Dim dx() As String = Nothing
                    If System.IO.Directory.Exists(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g) = True Then
                        strFeaturePhotosPath = System.IO.Directory.GetFiles(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g)
                    End If
                    iMedia = 0
                    If dx IsNot Nothing Then
                        For Each FeaturePhoto As String In dx
                            If FeaturePhoto.ToLower.EndsWith(".png") = True Then
                                iMedia = iMedia + 1
                                File.Copy(FeaturePhoto, strReportTemp & "\1_img" & iMedia.ToString & ".png", True)
                            End If
                            If FeaturePhoto.ToLower.EndsWith(".jpg") = True Then
                                iMedia = iMedia + 1
                                File.Copy(FeaturePhoto, strReportTemp & "\1_img" & iMedia.ToString & ".jpg", True)
                            End If
                        Next
                    End If
                    ' Both names start empty, so later template checks simply fail to match if no
                    ' tree node is selected.
                    Dim strFeatureLayerName As String = ""
                    Dim tName As String = ""
                    Try
                        ' An inspection layer's node, such as HydrantInspection, reads the inspection
                        ' templates of its feature layer, such as Hydrant_Inspection_0.
                        strFeatureLayerName = System.Text.RegularExpressions.Regex.Replace(TreeView2.SelectedNode.Text, "inspection$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        ' The unmodified node text is kept so the template checks below can tell
                        ' whether the inspection suffix was stripped.
                        tName = TreeView2.SelectedNode.Text
                    Catch ex As Exception
                        ' With no selected node, the error is logged and both names stay empty.
                        ' The later read of TreeView2.SelectedNode then throws into the outer
                        ' handler.
                        AddGsGOErr("frmDesktop", "butPrintReport_Click_1", ex.Message)
                    End Try

                    Dim pickForm As New frmPickTable


                    pickForm.Button2.Enabled = True
                    pickForm.Text = "Pick Feature Report..."
                    ' Generic Report is always the first entry, so the list is never empty and
                    ' index 0 preselects it.
                    pickForm.ListBox1.Items.Add("Generic Report")
                    Dim PrintFiles() As String = IO.Directory.GetFiles(strReportPath)
                    Dim fName As String
                    Dim fPath As String
                    For Each strPrintFile As String In PrintFiles
                        GetFileName(strPrintFile, fName, fPath)
                        ' When several rows are selected, only .rtf.multiple and .rtf.summary
                        ' templates are offered. When one row is selected, only plain .rtf
                        ' templates are offered.
                        If DataGridView1.SelectedRows.Count > 1 Then
                            If strPrintFile.ToLower.EndsWith(".rtf.multiple") = True Or strPrintFile.ToLower.EndsWith(".rtf.summary") = True Then
                                pickForm.ListBox1.Items.Add(fName)
                            End If
                        Else
                            If strPrintFile.ToLower.EndsWith(".rtf") = True Then
                                pickForm.ListBox1.Items.Add(fName)
                            End If
                        End If

                    Next
                    ' A layer-specific Go Print template is offered only when a file named after
                    ' the exact node text plus .wfprint.xml exists in this folder.
                    Dim strTemplateFolder As String = CheckforSlash(g_RootWebIDPath) & "GeoSearchLayers\printtemplates"
                    Dim selectedFeatureLayerName As String = TreeView2.SelectedNode.Text
                    If System.IO.File.Exists(strTemplateFolder & "\" & selectedFeatureLayerName & ".wfprint.xml") = True Then
                        pickForm.ListBox1.Items.Add("Go Print Template")
                    End If
                    ' The trailing backslash is trimmed before GetFileName, so the fPath it
                    ' returns becomes the base for the wfprinttemplates folder.
                    Dim strWFTempPath As String = g_RootWebIDPath.TrimEnd("\"c)
                    GetFileName(strWFTempPath, fName, fPath)
                    strWFTempPath = fPath & "wfprinttemplates\"
                    If System.IO.File.Exists(strWFTempPath & "\Inspection\" & strFeatureLayerName & "_Inspection_0.wfprint.xml") = True Then
                        ' The inspection template is offered only when the regex actually removed
                        ' an inspection suffix. For node HydrantInspection, tName lowercases to
                        ' hydrantinspection, which equals hydrant plus inspection.
                        If tName.ToLower = strFeatureLayerName.ToLower & "inspection" Then
                            pickForm.ListBox1.Items.Add("WF Inspection Template")
                        End If

                    End If


                    If System.IO.File.Exists(strWFTempPath & "\Feature\" & strFeatureLayerName & "_Feature_0.wfprint.xml") = True Then
                        ' The feature template needs the node text unchanged by the regex. For
                        ' node Hydrant the layer name equals tName, and
                        ' Hydrant_Feature_0.wfprint.xml is looked up.
                        If tName.ToLower = strFeatureLayerName.ToLower Then
                            pickForm.ListBox1.Items.Add("WF Feature Template")
                        End If

                    End If
                    If pickForm.ListBox1.Items.Count > 0 Then
                        pickForm.ListBox1.SelectedIndex = 0
                    End If

                    pickForm.ShowDialog()
                    ' The dataset is published through the global g_LinkObject before any report
                    ' form opens, so forms opened afterwards can reach it there.
                    If pickForm.Cancel = False Then
                        g_LinkObject = New LinkObject

                        g_LinkObject.DS = dsPrint
                        Dim strGsID As String = ""
                        Try
                            ' Each branch compares the picked list text with the fixed entry names
                            ' added above. Any other text is a template file name from the common
                            ' printing folder.
                            If pickForm.ListBox1.SelectedItem = "Generic Report" Then
                                Dim f2 As New GsGoGenericPrint.Form1
                                ' This is the same folder that received PrintFeature.xml, the
                                ' photos and the logo above.
                                f2.ReportPath = CheckforSlash(g_RootData) & "_Temp\Printing"
                                f2.ShowDialog()
                                f2.Dispose()
                                f2 = Nothing
                            ElseIf pickForm.ListBox1.SelectedItem = "Go Print Template" Then
                                Dim fRazor As New frmRazorPreview
                                Dim dsPrintTemplate As New DataSet
                                ' The template DataSet is read with its own schema. GetPrintValues
                                ' receives a copy, and the dataset it returns is what RazorPreview
                                ' renders.
                                dsPrintTemplate.ReadXml(strTemplateFolder & "\" & selectedFeatureLayerName & ".wfprint.xml", XmlReadMode.ReadSchema)

                                dsPrintTemplate = fRazor.GetPrintValues(dsPrintTemplate.Copy)

                                fRazor.RazorPreview(dsPrintTemplate)

                                fRazor.ShowDialog()
                                fRazor.Dispose()
                                fRazor = Nothing
                            ElseIf pickForm.ListBox1.SelectedItem = "WF Inspection Template" Then
                                Dim fRazor As New frmRazorPreview
                                Dim dsPrintTemplate As New DataSet
                                dsPrintTemplate.ReadXml(strWFTempPath & "\Inspection\" & strFeatureLayerName & "_Inspection_0.wfprint.xml", XmlReadMode.ReadSchema)
                                dsPrintTemplate = fRazor.GetPrintValues(dsPrintTemplate.Copy)

                                fRazor.RazorPreview(dsPrintTemplate)
                                fRazor.ShowDialog()
                                fRazor.Dispose()
                                fRazor = Nothing
                            ElseIf pickForm.ListBox1.SelectedItem = "WF Feature Template" Then
                                Dim fRazor As New frmRazorPreview
                                Dim dsPrintTemplate As New DataSet
                                dsPrintTemplate.ReadXml(strWFTempPath & "\Feature\" & strFeatureLayerName & "_Feature_0.wfprint.xml", XmlReadMode.ReadSchema)
                                dsPrintTemplate = fRazor.GetPrintValues(dsPrintTemplate.Copy)
                                fRazor.RazorPreview(dsPrintTemplate)
                                fRazor.ShowDialog()
                                fRazor.Dispose()
                                fRazor = Nothing
                            Else

                                Me.Cursor = Cursors.WaitCursor
                                ' .rtf.multiple templates produce one filled RTF per selected
                                ' feature, plus one combined document of all features.
                                If pickForm.ListBox1.SelectedItem.ToString.ToLower.EndsWith(".rtf.multiple") = True Then
                                    Dim dtxt As New clsRTF

                                    dtxt.StartDoc()

                                    ' Column 0 is the Field column, so xx runs over Value1 to
                                    ' ValueN, once per selected feature.
                                    For xx As Integer = 1 To dsPrint.Tables(0).Columns.Count - 1

                                        Dim strFindProfile As String = ""
                                        ' The template is re-read for every feature, so tags
                                        ' replaced for one feature are still present for the next.
                                        strFindProfile = strFindProfile & System.IO.File.ReadAllText(strReportPath & "\" & pickForm.ListBox1.SelectedItem.ToString())
                                        Dim drtf As clsRTF
                                        drtf = New clsRTF
                                        drtf.StartDoc()
                                        For Each row As DataRow In dsPrint.Tables(0).Rows
                                            ' Tags are the lowercased field names in angle
                                            ' brackets, so a grid column GsID fills <gsid>.
                                            ' Template tags written with capitals stay unreplaced.
                                            ' Values pass through CleanString before insertion.
                                            strFindProfile = strFindProfile.Replace("<" & row(0).ToString.ToLower & ">", CleanString(row(xx).ToString))
                                            If row(0).ToString.ToLower = "muid_g" Then
                                                ' The muid_g of the feature being filled selects the
                                                ' photo folder below, replacing the value left from
                                                ' the staging loop.
                                                iMuid_g = row(xx).ToString
                                            End If
                                        Next

                                        Dim strFarmPhotosFolder As String = ""

                                        ' In DalneRex mode the feature folder sits under the cloud
                                        ' media ID folder.
                                        If radDalneRex.Checked Then
                                            CreateFolder(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & txtCloudMediaID.Text & "\" & iMuid_g)
                                            strFarmPhotosFolder = CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & txtCloudMediaID.Text & "\" & iMuid_g
                                        Else
                                            ' CreateFolder runs before GetFiles, so a feature with
                                            ' no media folder gets an empty one instead of an
                                            ' exception.
                                            CreateFolder(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g)
                                            strFarmPhotosFolder = CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g
                                        End If


                                        ' The per-feature output keeps the template's file name
                                        ' and is written inside that feature's own media folder,
                                        ' overwriting any earlier output there.
                                        Dim strWindRTF As String = strFarmPhotosFolder & "\" & pickForm.ListBox1.SelectedItem
                                        Debug.WriteLine(strWindRTF)

                                        Dim iOrient As New clsOrientJPG
                                        ' Only JPG files are embedded, in the order GetFiles
                                        ' returns them.
                                        Dim iFarmPhotos() As String = IO.Directory.GetFiles(strFarmPhotosFolder, "*.jpg")
                                        Dim iImgs(0) As Image
                                        If iFarmPhotos.Count > 0 Then
                                            ReDim iImgs(0)
                                            Dim strImages As String = ""

                                            For iP As Integer = 0 To iFarmPhotos.Length - 1
                                                Dim tfile As String
                                                Dim wStart As String
                                                GetFileName(iFarmPhotos(iP), tfile, wStart)
                                                Dim iOrientInt As Integer = iOrient.GetPhotoOrientation(iFarmPhotos(iP))
                                                ' Photos whose orientation value is 6, 8 or 3 are
                                                ' passed to OrientImage before they are loaded. All
                                                ' other values load the file as it is.
                                                If iOrientInt = 6 Or iOrientInt = 8 Or iOrientInt = 3 Then
                                                    iOrient.OrientImage(iFarmPhotos(iP), False)
                                                End If
                                                ' A one-element array is reused, so RTF_Img2 renders
                                                ' exactly one photo per call at a width of 400.
                                                iImgs(0) = Image.FromFile(iFarmPhotos(iP))

                                                strImages = strImages & RTF_Img2(iImgs, 400, True)

                                                ' Each image is disposed right after rendering,
                                                ' because Image.FromFile keeps the photo file locked
                                                ' while the image is alive.
                                                For Each img As Image In iImgs
                                                    img.Dispose()
                                                    img = Nothing
                                                Next


                                                ' Each photo is followed by a centered caption with
                                                ' its file name and a paragraph break.
                                                strImages = strImages & RTF_FLD2("Image Name:", tfile, 60, True) & "\par "
                                            Next
                                            iImgs = Nothing
                                            ' Only *.jpg files are embedded here. With none, the
                                            ' <dalnerex_images> tag is blanked instead.
                                            strFindProfile = strFindProfile.Replace("<dalnerex_images>", strImages)
                                        Else
                                            strFindProfile = strFindProfile.Replace("<dalnerex_images>", "")
                                        End If
                                        iOrient = Nothing


                                        drtf.AddText(strFindProfile)
                                        ' The same filled text goes into the per-feature document
                                        ' and into the combined document that spans all features.
                                        dtxt.AddText(strFindProfile)

                                        Dim strProfile As String = drtf.EndDoc
                                        IO.File.WriteAllText(strWindRTF, strProfile)
                                        drtf = Nothing
                                    Next
                                    Dim strPrint As String
                                    strPrint = dtxt.EndDoc
                                    dtxt = Nothing
                                    ' The combined file goes to the media root, with dots in the
                                    ' template name turned into hyphens. Pipe.rtf.multiple becomes
                                    ' Pipe-rtf-multiple.rtf.
                                    System.IO.File.WriteAllText(g_RootMediaMapFolder & "\" & pickForm.ListBox1.SelectedItem.ToString.Replace(".", "-") & ".rtf", strPrint)

                                    Me.Cursor = Cursors.Default

                                    ' Only a Yes answer opens the file. Shell execution lets
                                    ' Windows pick the program for .rtf, and any failure to start
                                    ' it is ignored.
                                    If ShowFormMessage("Would you like to open " & pickForm.ListBox1.SelectedItem.ToString.Replace(".", "-") & ".rtf?") = True Then
                                        Try
                                            Dim start As New ProcessStartInfo
                                            start.UseShellExecute = True
                                            start.FileName = g_RootMediaMapFolder & "\" & pickForm.ListBox1.SelectedItem.ToString.Replace(".", "-") & ".rtf"
                                            Process.Start(start)
                                        Catch ex As Exception
                                        End Try

                                    End If

                                    butDashMediaRefresh_Click(butDashMediaRefresh, New EventArgs)


                                ElseIf pickForm.ListBox1.SelectedItem.ToString.ToLower.EndsWith(".rtf") = True Then

                                    Dim strFindProfile As String = ""
                                    ' A single-feature template is filled from Value1 only, since
                                    ' this branch is offered just when one row is selected.
                                    strFindProfile = strFindProfile & System.IO.File.ReadAllText(strReportPath & "\" & pickForm.ListBox1.SelectedItem.ToString())
                                    For Each row As DataRow In dsPrint.Tables(0).Rows
                                        ' The gsid value is captured here for the output file
                                        ' name.
                                        If row(0).ToString.ToLower = "gsid" Then
                                            strGsID = row(1).ToString
                                        End If
                                        strFindProfile = strFindProfile.Replace("<" & row(0).ToString.ToLower & ">", CleanString(row(1).ToString))
                                        If row(0).ToString.ToLower = "muid_g" Then
                                            iMuid_g = row(1).ToString
                                        End If
                                    Next

                                    ' Folder selection follows the same DalneRex rule as the
                                    ' multiple-template branch.
                                    Dim strFarmPhotosFolder As String = ""
                                    If radDalneRex.Checked Then
                                        CreateFolder(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & txtCloudMediaID.Text & "\" & iMuid_g)
                                        strFarmPhotosFolder = CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & txtCloudMediaID.Text & "\" & iMuid_g
                                    Else
                                        CreateFolder(CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g)
                                        strFarmPhotosFolder = CheckforSlash(modJaldeLix.g_RootMediaMapFolder) & iMuid_g
                                    End If

                                    Dim strWindRTF As String = strFarmPhotosFolder & "\" & pickForm.ListBox1.SelectedItem
                                    Debug.WriteLine(strWindRTF)

                                    Dim iOrient As New clsOrientJPG
                                    Dim bSnap As Boolean = False


                                    Dim iFarmPhotos() As String = IO.Directory.GetFiles(strFarmPhotosFolder, "*.jpg")
                                    Dim iImgs(0) As Image
                                    If iFarmPhotos.Count > 0 Then
                                        If bSnap = True Then
                                            ReDim iImgs(iFarmPhotos.Count - 1)
                                            Dim strImages As String = ""

                                            For iP As Integer = 0 To iFarmPhotos.Length - 1
                                                iImgs(iP) = Image.FromFile(iFarmPhotos(iP))
                                            Next
                                            strImages = RTF_Img2(iImgs, 300, True)
                                            iImgs = Nothing
                                            strFindProfile = strFindProfile.Replace("<dalnerex_images>", strImages)
                                        Else
                                            ' Photos are oriented, embedded at a width of 400 and
                                            ' captioned, exactly as in the multiple-template
                                            ' branch.
                                            ReDim iImgs(0)
                                            Dim strImages As String = ""

                                            For iP As Integer = 0 To iFarmPhotos.Length - 1
                                                Dim tfile As String
                                                Dim wStart As String
                                                GetFileName(iFarmPhotos(iP), tfile, wStart)
                                                Dim iOrientInt As Integer = iOrient.GetPhotoOrientation(iFarmPhotos(iP))
                                                If iOrientInt = 6 Or iOrientInt = 8 Or iOrientInt = 3 Then
                                                    iOrient.OrientImage(iFarmPhotos(iP), False)
                                                End If
                                                iImgs(0) = Image.FromFile(iFarmPhotos(iP))

                                                strImages = strImages & RTF_Img2(iImgs, 400, True)

                                                For Each img As Image In iImgs
                                                    img.Dispose()
                                                    img = Nothing
                                                Next


                                                strImages = strImages & RTF_FLD2("Image Name:", tfile, 60, True) & "\par "
                                            Next
                                            iImgs = Nothing
                                            strFindProfile = strFindProfile.Replace("<dalnerex_images>", strImages)
                                        End If

                                    Else
                                        strFindProfile = strFindProfile.Replace("<dalnerex_images>", "")
                                    End If
                                    iOrient = Nothing
                                    '--add gsid to doc name
                                    strWindRTF = strWindRTF.Replace(".rtf", strGsID & ".rtf")
                                    ' Any earlier output of the same name is removed first, and
                                    ' WriteAllText then creates the file fresh.
                                    DeleteFile2(strWindRTF)
                                    System.IO.File.WriteAllText(strWindRTF, strFindProfile)

                                    ' WordtoPDF receives the finished RTF path after it has been
                                    ' written.
                                    WordtoPDF(strWindRTF)

                                    Me.Cursor = Cursors.Default

                                    butDashMediaRefresh_Click(butDashMediaRefresh, New EventArgs)

                                Else
                                    ' Any other pick, including .rtf.summary, which does not end
                                    ' in .rtf, starts the template file itself with the scratch
                                    ' folder as its argument. Process.Start can return Nothing
                                    ' when no new process is created, hence the check.
                                    Dim printFeatures As System.Diagnostics.Process = Diagnostics.Process.Start(strReportPath & "\" & pickForm.ListBox1.SelectedItem, CheckforSlash(g_RootData) & "_Temp\Printing")
                                    If printFeatures IsNot Nothing Then
                                        ' The handler blocks until the launched program exits, so
                                        ' the scratch folder is not cleared by a new print while
                                        ' that program still uses it.
                                        printFeatures.WaitForExit()
                                    End If
                                End If
                            End If


                        Catch ex As Exception
                            AddGsGOErr("frmDesktop", "butPrintReport_Click_2", ex.Message)
                        Finally
                            ' The cursor is restored here as well, because the RTF branches set
                            ' the wait cursor and can throw before they reset it.
                            Me.Cursor = Cursors.Default
                        End Try
                    End If
                    pickForm.Dispose()
                    pickForm = Nothing
                End If
            End If

        Catch ex As Exception
            AddGsGOErr("frmDesktop", "butPrintReport_Click_3", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an RTF fragment with a bold label and a regular value on one line, built in a
    ''' throwaway RichTextBox. fw sets the tab stop that the value aligns to.
    ''' </summary>
    Private Function RTF_FLD2(ByVal argText1 As String, ByVal argText2 As String, Optional fw As Integer = 200, Optional argCenter As Boolean = False) As String

        Dim r As New System.Windows.Forms.RichTextBox
        r.SelectionTabs = New Integer() {0, fw}
        Dim gr As System.Drawing.Graphics = r.CreateGraphics
        Dim f As New System.Drawing.Font("Segoe UI", 10, FontStyle.Bold)
        Dim strSizeField As System.Drawing.SizeF = gr.MeasureString(argText1, f)
        ' The label is uppercased and padded, so Image Name: with value a.jpg becomes two spaces,
        ' IMAGE NAME:, a tab, two spaces, then a.jpg.
        argText1 = "  " & argText1.ToUpper & vbTab & "  "
        r.Text = argText1 & argText2
        ' The selection covers the leading spaces, the label and the tab but not the two trailing
        ' spaces, so only the label part gets the bold 10-point font.
        r.Select(0, argText1.Length - 2)
        r.SelectionFont = f
        ' The value starts right after the padded label and gets 11-point regular Segoe UI.
        r.Select(argText1.Length, argText2.Length)
        Dim fValue As New System.Drawing.Font(New System.Drawing.FontFamily("Segoe UI"), 11, FontStyle.Regular, GraphicsUnit.Point)
        r.SelectionFont = fValue
        ' Centering applies to the paragraph of the current selection, which is the single line
        ' holding label and value.
        If argCenter = True Then
            r.SelectionAlignment = HorizontalAlignment.Center
        End If
        ' The RTF is read before the fonts and control are disposed, so the returned string keeps
        ' the formatting.
        Dim strRtf As String = r.Rtf
        fValue.Dispose()
        f.Dispose()
        gr.Dispose()
        r.Dispose()
        Return strRtf
    End Function

    ''' <summary>
    ''' Returns one RTF document with every image in Imgs scaled to width argW and pasted in order.
    ''' Callers' images are cloned and left undisposed here.
    ''' </summary>
    Private Function RTF_Img2(ByVal Imgs() As Image, ByVal argW As Single, Optional argCenter As Boolean = False) As String
        Dim r As System.Windows.Forms.RichTextBox = Nothing
        Dim bmp As Bitmap = Nothing
        Dim img As Image = Nothing
        Try
            r = New System.Windows.Forms.RichTextBox
            Dim W As Single = argW
            Dim H As Single
            For i As Integer = 0 To Imgs.Length - 1
                bmp = CType(Imgs(i).Clone(), Bitmap)
                ' Height keeps the aspect ratio. A 1200 by 800 photo at width 400 gives 400 × 800
                ' / 1200 = 266.67, which CInt rounds to 267.
                H = W * (bmp.Height / bmp.Width)
                img = ResizeImage(bmp, New Drawing.Size(CInt(W), CInt(H)), True)
                ' The caret moves to the end, so each image is pasted after the previous one.
                r.SelectionStart = r.TextLength

                If argCenter = True Then
                    r.SelectionAlignment = HorizontalAlignment.Center
                End If
                ' Images enter the RichTextBox through the system clipboard, which replaces
                ' whatever the user had copied.
                Clipboard.SetImage(img)

                Dim sw As New Stopwatch
                sw.Start()
                ' This loop spins for one second before each paste, so a report with ten photos
                ' takes at least ten seconds here.
                While sw.ElapsedMilliseconds < 1000
                End While
                sw.Stop()
                sw = Nothing

                r.Paste()

                img.Dispose()
                img = Nothing
                bmp.Dispose()
                bmp = Nothing
            Next
            Dim RTF As String = r.Rtf
            r.Dispose()
            r = Nothing
            Return RTF
        Catch ex As Exception
            ' On any failure the error is logged, every live object is disposed, and an empty
            ' string is returned, so the caller inserts no images.
            AddGsGOErr("frmDesktop", "RTF_Img2", ex.Message)
            If img IsNot Nothing Then img.Dispose()
            If bmp IsNot Nothing Then bmp.Dispose()
            If r IsNot Nothing Then r.Dispose()
        End Try
        Return ""
    End Function


    ''' <summary>
    ''' Every selection first clears DataGridView2 and disables the mark-deleted link. Data loads
    ''' only when the split toggle is on and an item is selected.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.SelectedIndexChanged
        DataGridView2.DataSource = Nothing
        Me.linkLabelMarkDeleted.Enabled = False
        If butSplitWF.Checked = True Then
            If ListView2.SelectedItems.Count > 0 Then
                Dim strGCVW As String = ListView2.SelectedItems(0).Name
                ' The item name is concatenated into the query, so any name holding a character
                ' other than a letter, a digit or one of _.@#$ stops the load and leaves the grid
                ' empty.
                If strGCVW.Any(Function(ch) Not (Char.IsLetterOrDigit(ch) OrElse "_.@#$".IndexOf(ch) >= 0)) Then
                    Exit Sub
                End If
                ' Names starting with gcvw are queried as they are. Every other name also gets
                ' geo.ToString() as a glist column and enables the link label.
                If strGCVW.ToLower.StartsWith("gcvw") Then

                    Dim dsCanopy As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & strGCVW, strGCVW)
                    DataGridView2.DataSource = dsCanopy.Tables(0)

                Else
                    Dim ds As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as glist from " & strGCVW, strGCVW)
                    DataGridView2.DataSource = ds.Tables(0)
                    'Doubleclick this field & open up that window.
                    Me.linkLabelMarkDeleted.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toggle switches its icon and shows or hides Panel2 of SplitContainer7. While it is off,
    ''' ListView2 selections load no data.
    ''' </summary>
    Private Sub butSplitWF_CheckedChanged(sender As Object, e As EventArgs) Handles butSplitWF.CheckedChanged
        If butSplitWF.Checked = True Then

            butSplitWF.Image = My.Resources.window_split_ver
            SplitContainer7.Panel2Collapsed = False
        Else
            butSplitWF.Image = My.Resources.window
            SplitContainer7.Panel2Collapsed = True
        End If
    End Sub

End Class
