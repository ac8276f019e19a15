' Event handlers in this part of the form export checked layers to GeoPackage, shapefile and
' GeoJSON, upload GeoPackages to blob storage, start outside tools, and edit flag and coordinate
' columns in layer tables. The three export buttons follow one order: refuse gcvw sources, require
' ogr2ogr.exe in the folder typed in txtOSGeo4W64, reset the GPKGTmp work folder under My
' Documents, export each checked item as XML into an xml subfolder alongside the CSV folder, run
' ProcessCSVtoGPKG on that folder, then act on every .gpkg found there. These handlers share the
' GPKGTmp folder, so each run clears the previous run's files. Other handlers set or clear
' flagdelete, recompute northing and easting in SQLite layers, and rewrite one CSV into a wide
' header row and value row.
Imports JaldeLix.modGSGO3D
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports JaldeLix.modLogin
Imports JaldeLix.modGeoid
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.DataTableExtensions
Imports JaldeLix.modGeometry
Imports JaldeLix.modOverPassAPI
Imports Microsoft.WindowsAzure.StorageClient
Imports DotSpatial.Topology
Imports DeedRunner10
Imports System.ServiceModel.Syndication
Imports System.Xml
Imports System.Windows.Forms.DataVisualization.Charting
Imports Xipton.Razor
Imports JaldeLix.modShapeFile
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that the Handles clauses below can attach to them;
    ''' they stay Nothing until assigned.
    ''' </summary>
    Friend WithEvents butOsGeoFolder As System.Windows.Forms.Button
    Friend WithEvents ToolStripcboMedia As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboNEZone As System.Windows.Forms.ComboBox
    Friend WithEvents butQGISExport As System.Windows.Forms.Button

#Region "Panel13"
    ''' <summary>
    ''' Only file drops get the Copy effect; for any other data the effect is left as it was, so the
    ''' panel does not ask to copy it.
    ''' </summary>
    Private Sub Panel13_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Panel13.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else

        End If
    End Sub

    Private Sub Panel13_Paint(sender As Object, e As PaintEventArgs) Handles Panel13.Paint

    End Sub


    ''' <summary>
    ''' Starts the damage report program from Common\EM under the data root, passing the connection
    ''' string from GsGO_CS(False, "60") as its whole command line. If the exe is missing, nothing
    ''' happens and no message is shown.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        Dim l_exe As String
        l_exe = modJaldeLix.CheckforSlash(modJaldeLix.g_RootData) & "Common\EM\Damage_initialreport2.exe"
        If IO.File.Exists(l_exe) Then
            Dim l_conn As String = ""
            Dim l_frm As frmODBC = New frmODBC
            Dim l_comp_tables As DataTable = Nothing
            Dim l_info_tables As DataTable = Nothing
            l_conn = modJaldeLix.GsGO_CS(False, "60")
            Process.Start(l_exe, l_conn)
        Else

        End If

    End Sub
#End Region
#Region "Panel10"


    ''' <summary>
    ''' The gcvw and ogr2ogr checks run before the checked-count test, so a missing ogr2ogr.exe is
    ''' reported even when no layer is checked.
    ''' </summary>
    Private Sub butPublishGPKG_Click(sender As Object, e As EventArgs) Handles butPublishGPKG.Click
        If HasGCVWChecked(ListView3) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        'test if running
        Dim l_ogr_2_ogr As String = txtOSGeo4W64.Text & "\ogr2ogr.exe"
        If IO.File.Exists(l_ogr_2_ogr) = False Then
            Dim l_frm As frmMessage = New frmMessage
            l_frm.label1.Text = "Can't find program. " & l_ogr_2_ogr
            l_frm.ShowDialog()
            l_frm.Dispose()
            l_frm = Nothing
            Exit Sub
        End If
        Dim l_all_worked As Boolean = False
        If Me.ListView3.CheckedItems.Count = 0 Then Exit Sub
        labelGIS1Running.Visible = True
        Dim l_SQLTools As clsSQLTools = New clsSQLTools
        pbar_gis1.Visible = True
        Dim l_count As Integer = 0
        Dim l_export_Stem As String = ""
        ' Both folders are created before they are cleared, so the clears always have a folder to
        ' work on; the xml subfolder is cleared first, then its parent.
        l_export_Stem = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export"
        CreateFolder(l_export_Stem & "\GPKGTmp")
        CreateFolder(l_export_Stem & "\GPKGTmp\xml")
        ClearFolder(l_export_Stem & "\GPKGTmp\xml")
        ClearFolder(l_export_Stem & "\GPKGTmp")


        ' One stem variable is reused: GPKGTmp becomes the CSV and GeoPackage folder, and
        ' GPKGTmp\xml receives the per-layer XML files.
        l_export_Stem = l_export_Stem & "\GPKGTmp"
        Dim l_CSV_folder As String = l_export_Stem
        l_export_Stem = l_export_Stem & "\xml"


        ' pbar_gis1 was made visible a few lines above, so this test passes whenever the handler
        ' reaches it.
        If Me.pbar_gis1.Visible = True Then
            Me.Cursor = Cursors.WaitCursor
            For Each lvItem As ListViewItem In Me.ListView3.CheckedItems
                ExportGIS1LayerXML(lvItem, l_export_Stem & "\" & lvItem.Text & ".shp.gse.xml", l_CSV_folder)
                ' The percent is computed in floating point and then converted to the Integer
                ' Value; with 3 checked layers, the second pass gives 200/3 = 66.67, which is
                ' stored as 67. DoEvents lets the bar repaint while the loop runs.
                l_count += 1 : Me.pbar_gis1.Value = (100 * l_count) / Me.ListView3.CheckedItems.Count : Application.DoEvents()
            Next

            ' The "gis1-" prefix is passed to ProcessCSVtoGPKG; the workflow publish passes "wf-"
            ' instead.
            ProcessCSVtoGPKG(l_CSV_folder, "gis1-")

            Dim l_files_out() As String = IO.Directory.GetFiles(l_CSV_folder)
            ' Removes "\xml" so the stem points back at GPKGTmp; GeoJSON output and the completion
            ' message then use that folder. Replace removes every "\xml" in the path, not only the
            ' last one.
            l_export_Stem = l_export_Stem.Replace("\xml", "")
            For Each fname As String In l_files_out
                If fname.ToLower.EndsWith(".gpkg") Then
                    ' Each GeoPackage is uploaded to the "snapshots" container first and then
                    ' converted to GeoJSON into GPKGTmp.
                    g_Blob.UploadTo("snapshots", fname, "", "")
                    ProcessGPKGtoGeoJSON(l_export_Stem, fname)
                End If
            Next
            l_all_worked = True
            If l_all_worked = True Then ShowExportComplete(l_export_Stem, "")
        End If
        Me.Cursor = Cursors.Default
        labelGIS1Running.Visible = False
        Me.pbar_gis1.Visible = False
    End Sub

    ''' <summary>
    ''' Works like the GIS-1 publish but on ListView2 with the "wf-" prefix. It only uploads
    ''' GeoPackages, with no GeoJSON step, and it keeps the xml path for the completion message.
    ''' </summary>
    Private Sub butWFPublishGPKG_Click(sender As Object, e As EventArgs) Handles butWFPublishGPKG.Click
        If HasGCVWChecked(ListView2) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If

        Dim l_ogr_2_ogr As String = txtOSGeo4W64.Text & "\ogr2ogr.exe"

        If IO.File.Exists(l_ogr_2_ogr) = False Then
            Dim l_frm As frmMessage = New frmMessage
            l_frm.label1.Text = "Can't find program. " & l_ogr_2_ogr
            l_frm.ShowDialog()
            l_frm.Dispose()
            l_frm = Nothing
            Exit Sub
        End If
        Dim l_all_worked As Boolean = False
        If Me.ListView2.CheckedItems.Count = 0 Then Exit Sub
        labelRunning.Visible = True
        Dim l_SQLTools As clsSQLTools = New clsSQLTools
        pbar_wf.Visible = True
        Dim l_count As Integer = 0
        Dim l_export_Stem As String = ""
        l_export_Stem = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export"
        CreateFolder(l_export_Stem & "\GPKGTmp")
        CreateFolder(l_export_Stem & "\GPKGTmp\xml")
        ' Here the parent GPKGTmp is cleared before its xml subfolder, which is the reverse of the
        ' GIS-1 handlers.
        ClearFolder(l_export_Stem & "\GPKGTmp")
        ClearFolder(l_export_Stem & "\GPKGTmp\xml")

        l_export_Stem = l_export_Stem & "\GPKGTmp"
        Dim l_CSV_folder As String = l_export_Stem
        l_export_Stem = l_export_Stem & "\xml"


        If Me.pbar_wf.Visible = True Then
            Me.Cursor = Cursors.WaitCursor
            For Each lvItem As ListViewItem In Me.ListView2.CheckedItems
                ExportWFLayerXML(lvItem, l_export_Stem & "\" & lvItem.Text & ".shp.gse.xml", l_CSV_folder)
                l_count += 1 : Me.pbar_wf.Value = (100 * l_count) / Me.ListView2.CheckedItems.Count : Application.DoEvents()
            Next

            ProcessCSVtoGPKG(l_CSV_folder, "wf-")
            Dim l_files_out() As String = IO.Directory.GetFiles(l_CSV_folder)
            For Each fname As String In l_files_out
                If fname.ToLower.EndsWith(".gpkg") Then g_Blob.UploadTo("snapshots", fname, "", "")
            Next

            l_all_worked = True
            ' Unlike butPublishGPKG_Click, the stem still ends in \xml here, so the completion
            ' message points at the XML subfolder.
            If l_all_worked = True Then ShowExportComplete(l_export_Stem, "")
        End If
        Me.Cursor = Cursors.Default
        labelRunning.Visible = False
        Me.pbar_wf.Visible = False
    End Sub

    ''' <summary>
    ''' The branch on the sender's name means only the butOsGeoFolder button writes txtOSGeo4W64.
    ''' The export handlers look for ogr2ogr.exe in that folder. Cancel leaves the text unchanged.
    ''' </summary>
    Private Sub butOsGeoFolder_Click(sender As System.Object, e As System.EventArgs) Handles butOsGeoFolder.Click
        Dim folderDlg As New FolderBrowserDialog
        Dim l_button As Button = sender
        folderDlg.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO"

        If (folderDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel) Then
            Select Case l_button.Name
                Case "butOsGeoFolder"
                    txtOSGeo4W64.Text = folderDlg.SelectedPath
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Empties the _shptemp folder under the export folder, keeping only .ini files. Each checked
    ''' ListView1 item is then written there as a shapefile and also passed to the GeoJSON
    ''' conversion with that folder.
    ''' </summary>
    Private Sub butExportSQLiteShp_Click(sender As Object, e As EventArgs) Handles butExportSQLiteShp.Click
        Me.Cursor = Cursors.WaitCursor
        Dim l_long_name As String = txtExportFolder.Text
        l_long_name = l_long_name & "\_shptemp"
        modJaldeLix.CreateFolder(l_long_name)
        Dim filesout() As String = IO.Directory.GetFiles(l_long_name)
        For Each fname As String In filesout
            If fname.ToLower.EndsWith(".ini") = False Then DeleteFile2(fname)
        Next
        Dim l_fname As String
        Dim l_name As String
        Dim l_ext As String
        For Each item As ListViewItem In Me.ListView1.CheckedItems
            l_fname = txtExportFolder.Text & "\" & item.Text
            GetFileName(l_fname, l_name, l_ext)
            ' The output name is l_name lowercased with ".sqlite" replaced by ".shp", so
            ' Roads.sqlite becomes roads.shp. The projection is a fixed proj4 Lambert conformal
            ' conic on NAD83/GRS80, with a to_meter factor that puts coordinates in feet.
            ProcessSQLITEtoSHP(l_fname, l_long_name & "\" & l_name.ToLower.Replace(".sqlite", ".shp"), "+proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +datum=NAD83 +to_meter=0.3048006096012192 +no_defs")
            ProcessSQLITEtoGeoJSON(l_long_name, l_fname)
        Next
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cboConnection_Click(sender As Object, e As EventArgs) Handles cboConnection.Click

    End Sub


    ''' <summary>
    ''' XGAPP_PRO911 is appended directly to the third value returned by GetFileName, with no
    ''' separator added here. That path is the only argument passed to GeoSearchBuilder.exe under
    ''' Program Files (x86). Errors when starting the process are caught and ignored.
    ''' </summary>
    Private Sub butGsBuild_Click(sender As Object, e As EventArgs) Handles butGsBuild.Click
        Dim l_path As String = txtExportFolder.Text
        Dim l_name As String
        Dim l_parent As String
        modJaldeLix.GetFileName(l_path, l_name, l_parent)
        l_path = l_parent & "XGAPP_PRO911"
        Dim l_gsg_exe As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\MapSync\GeoSearchBuilder\GeoSearchBuilder.exe"
        If IO.File.Exists(l_gsg_exe) = True Then
            Try
                Dim p As New System.Diagnostics.Process()
                p.StartInfo.FileName = l_gsg_exe
                p.StartInfo.Arguments = l_path
                p.Start()
                p.Dispose()
                p = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region
#Region "Panel1"
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick

    End Sub
#End Region
#Region "Panel12"
    Private Sub DataGridView8_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView8.CellContentClick

    End Sub
    ''' <summary>
    ''' The grid is unbound on every change. Index 1 disables the three sync menu items, and every
    ''' other index, including -1 when nothing is selected, enables them.
    ''' </summary>
    Private Sub ToolStripcboMedia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripcboMedia.SelectedIndexChanged

        DataGridView8.DataSource = Nothing
        If ToolStripcboMedia.SelectedIndex = 1 Then
            SyncCloudToLocalToolStripMenuItem.Enabled = False
            SyncLocalToCloudToolStripMenuItem.Enabled = False
            MergeLocalAndCloudToolStripMenuItem.Enabled = False
        Else
            SyncCloudToLocalToolStripMenuItem.Enabled = True
            SyncLocalToCloudToolStripMenuItem.Enabled = True
            MergeLocalAndCloudToolStripMenuItem.Enabled = True
        End If
    End Sub


    Private Sub Tools_Click(sender As System.Object, e As System.EventArgs) Handles Tools.Click

    End Sub

    ''' <summary>
    ''' The wait cursor covers the whole download. The reset to the default cursor runs only if
    ''' DownloadGPSLogFiles returns normally.
    ''' </summary>
    Private Sub DownloadGPSLogsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadGPSLogsToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        DownloadGPSLogFiles()
        Me.Cursor = Cursors.Default
    End Sub


#End Region
#Region "Panel3"

    Private Sub cboViewValues_Click(sender As System.Object, e As System.EventArgs) Handles cboViewValues.Click

    End Sub

    ''' <summary>
    ''' Shows the Tag text of the first selected item in a modal frmText. Items with no Tag are
    ''' ignored.
    ''' </summary>
    Private Sub ListView3_DoubleClick(sender As Object, e As EventArgs) Handles ListView3.DoubleClick
        If Me.ListView3.SelectedItems.Count > 0 Then
            If Me.ListView3.SelectedItems(0).Tag Is Nothing Then Exit Sub
            Dim l_display As String = CStr(Me.ListView3.SelectedItems(0).Tag)
            Dim l_form As frmText = New frmText
            l_form.TextBox1.Text = l_display
            l_form.ShowDialog()
            l_form.Dispose()
            l_form = Nothing
        End If
    End Sub
#End Region

    Private Sub butCopy_Click(sender As System.Object, e As System.EventArgs) Handles butCopy.Click
        ' Clipboard.SetText throws on an empty string, so an empty text box copies nothing.
        If Me.txtsql5.Text <> "" Then Clipboard.SetText(Me.txtsql5.Text)
    End Sub

    Private Sub Label41_Click(sender As Object, e As EventArgs) Handles Label41.Click

    End Sub

    ''' <summary>
    ''' Reads a CSV at a fixed path, drops its first line, and writes a two-line CSV: one header row
    ''' and one value row that together cover every data line.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Dim l_headers As List(Of String) = IO.File.ReadAllLines("T:\gsgo3d\Projects\client_project\gis\kfics\client_elements_1992.csv").ToList()
        l_headers.RemoveAt(0)
        Dim lout As New List(Of String)
        Dim l_string As String
        For Each line In l_headers
            Dim l_array() As String = line.Split(",")
            ' Only icount = 0 does any work. For a line starting "Roof - Main", the text before
            ' the first "-" is trimmed to "Roof", which gives Roof_cond, Roof_year, Roof_cost,
            ' Roof_valid and Roof_note.
            For icount As Integer = 0 To 5
                If icount = 0 Then
                    Dim l_array_F() As String = l_array(icount).Split("-")
                    Dim l_form As String = l_array_F(0).Trim
                    ' l_string starts as Nothing, and VB treats it as an empty string when
                    ' concatenating. Quotes are not removed in this header pass.
                    l_string = l_string & l_form & "_cond,"
                    l_string = l_string & l_form & "_year,"
                    l_string = l_string & l_form & "_cost,"
                    l_string = l_string & l_form & "_valid,"
                    l_string = l_string & l_form & "_note,"

                End If
            Next
        Next

        ' TrimEnd strips every trailing comma. If the last line's trailing fields are empty, their
        ' separators also vanish from the row.
        lout.Add(l_string.TrimEnd(","))
        'now values
        l_string = ""
        For Each line In l_headers
            ' The value order matches the header suffixes: field 3 goes to _cond, field 2 to
            ' _year, field 1 to _cost, field 4 to _valid and field 5 to _note. A line with fewer
            ' than six fields throws.
            line = line.Replace("""", "")
            Dim l_array() As String = line.Split(",")
            l_string = l_string & l_array(3) & ","
            l_string = l_string & l_array(2) & ","
            l_string = l_string & l_array(1) & ","
            l_string = l_string & l_array(4) & ","
            l_string = l_string & l_array(5) & ","

        Next
        lout.Add(l_string.TrimEnd(","))

        System.IO.File.WriteAllLines("T:\gsgo3d\Projects\client_project\gis\kfics\schema_kfics_1992.csv", lout.ToArray)
    End Sub

    ''' <summary>
    ''' The table name for each checked ListView2 item is its Name, lowercased, with every "lyr"
    ''' removed, so "lyrHydrants" becomes "hydrants". Every row in that table gets flagdelete = 0.
    ''' An exception ends the loop silently and skips the remaining layers.
    ''' </summary>
    Private Sub UndeleteAllRecordsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UndeleteAllRecordsToolStripMenuItem.Click
        Try
            Dim l_wf As New clsWorkFlows
            For Each l_layer In Me.ListView2.CheckedItems
                Dim l_layer_table As String = l_layer.name.tolower.replace("lyr", "")
                l_wf.UpdateODBCTable2(GsGO_CS(False, "60"), l_layer_table, "update " & l_layer_table & " set flagdelete = 0")
            Next
            l_wf = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub butSplitWF_Click(sender As Object, e As EventArgs) Handles butSplitWF.Click

    End Sub

    Private Sub linkLabelMarkDeleted_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabelMarkDeleted.LinkClicked
        ' The link starts enabled, before any layer is picked; with none selected it does nothing.
        If Me.ListView2.SelectedItems.Count = 0 Then Exit Sub
        Try
            ' Updates go to the lowercased name with "lyr" removed. The reload after the Try uses
            ' the item's full Name.
            Dim l_workflow As String = Me.ListView2.SelectedItems(0).Name.ToLower.Replace("lyr", "")
            For Each l_row As DataGridViewRow In DataGridView2.SelectedRows()
                ' Each selected grid row's gsid is pasted as-is into the WHERE clause and sets
                ' flagdelete = 1 on that row. A new clsWorkFlows is created for each row.
                Dim gsid As String = l_row.Cells("gsid").Value.ToString
                Dim l_workf As New clsWorkFlows
                l_workf.UpdateODBCTable2(GsGO_CS(False, "60"), l_workflow, "update " & l_workflow & " set flagdelete = 1 where gsid = " & gsid)
                l_workf = Nothing
            Next
            GC.Collect()
        Catch ex As Exception

        End Try

        ' The reload runs even if the update loop failed and its exception was swallowed. It
        ' rebinds DataGridView2 with all columns plus geo.ToString() as glist.
        Dim l_lyr As String = Me.ListView2.SelectedItems(0).Name
        Dim l_DataSet As DataSet = modJaldeLix.GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as glist from " & l_lyr, l_lyr)
        Me.DataGridView2.DataSource = l_DataSet.Tables(0)


    End Sub


#Region "GIS-1"
    ''' <summary>
    ''' Shares the publish sequence up to ProcessCSVtoGPKG. After that it writes each GeoPackage as
    ''' a shapefile into a new exp- folder under Export\gis-1 instead of uploading.
    ''' </summary>
    Private Sub butGISExpShp_Click(sender As System.Object, e As System.EventArgs) Handles butGISExpShp.Click

        If HasGCVWChecked(ListView3) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        'test if running
        Dim l_ogr_2_ogr As String = txtOSGeo4W64.Text & "\ogr2ogr.exe"

        If IO.File.Exists(l_ogr_2_ogr) = False Then
            Dim l_frm As frmMessage = New frmMessage
            l_frm.label1.Text = "Can't find program. " & l_ogr_2_ogr
            l_frm.ShowDialog()
            l_frm.Dispose()
            l_frm = Nothing
            Exit Sub
        End If
        Dim l_all_worked As Boolean = False
        If Me.ListView3.CheckedItems.Count = 0 Then Exit Sub
        labelGIS1Running.Visible = True
        Dim l_SQLTools As clsSQLTools = New clsSQLTools
        pbar_gis1.Visible = True
        Dim l_count As Integer = 0
        Dim l_export_Stem As String = ""
        l_export_Stem = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export"
        CreateFolder(l_export_Stem & "\GPKGTmp")
        CreateFolder(l_export_Stem & "\GPKGTmp\xml")
        ClearFolder(l_export_Stem & "\GPKGTmp\xml")
        ClearFolder(l_export_Stem & "\GPKGTmp")


        l_export_Stem = l_export_Stem & "\GPKGTmp"
        Dim l_CSV_folder As String = l_export_Stem
        l_export_Stem = l_export_Stem & "\xml"

        Dim l_folder_out As String = ""
        l_folder_out = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export"
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1")

        ' The stamp is year-month-day-millisecond with no zero padding. If that folder exists, a
        ' counter is appended until the name is free.
        Dim expF As String = Date.Now.Year.ToString & "-" & Date.Now.Month.ToString & "-" & Date.Now.Day.ToString & "-" & Date.Now.Millisecond.ToString
        ' If exp-X and exp-X-1 already exist, the loop stops at n = 2 and the folder exp-X-2 is
        ' created.
        If IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1\exp-" & expF) Then
            Dim n As Integer = 1
            Do While IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1\exp-" & expF & "-" & n.ToString)
                n += 1
            Loop
            expF = expF & "-" & n.ToString
            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1\exp-" & expF)
        Else
            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1\exp-" & expF)
        End If

        l_folder_out = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\gis-1\exp-" & expF

        If Me.pbar_gis1.Visible = True Then
            Me.Cursor = Cursors.WaitCursor
            For Each lvItem As ListViewItem In Me.ListView3.CheckedItems
                ExportGIS1LayerXML(lvItem, l_export_Stem & "\" & lvItem.Text & ".shp.gse.xml", l_CSV_folder)
                l_count += 1 : Me.pbar_gis1.Value = (100 * l_count) / Me.ListView3.CheckedItems.Count : Application.DoEvents()
            Next

            ProcessCSVtoGPKG(l_CSV_folder, "gis1-")

            Dim l_files_out() As String = IO.Directory.GetFiles(l_CSV_folder)
            For Each fname As String In l_files_out
                If fname.ToLower.EndsWith(".gpkg") Then ProcessGPKGtoSHP(fname, l_folder_out)
            Next
            l_all_worked = True
            ' The completion message points at the temporary xml folder, not at the gis-1 output
            ' folder in l_folder_out.
            If l_all_worked = True Then ShowExportComplete(l_export_Stem, "")
        End If
        Me.Cursor = Cursors.Default
        labelGIS1Running.Visible = False
        Me.pbar_gis1.Visible = False
    End Sub

    Private Sub cboGeoidManageLayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGeoidManageLayer.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Needs both combos filled. The layer combo text is split on "|": field 4 is the SQLite file
    ''' and field 1 is the table. Rows change only when that table has both _northing and _easting
    ''' columns.
    ''' </summary>
    Private Sub butUpdateNE_Click(sender As Object, e As EventArgs) Handles butUpdateNE.Click
        Dim l_project_has_northing_easting As Boolean = False
        If Me.cboNEZone.Text = "" Then
            Exit Sub
        End If
        If Me.cboGeoidManageLayer.Text = "" Then Exit Sub
        Dim l_combo() As String = Me.cboGeoidManageLayer.Text.Split("|")
        Dim l_DatasET As DataSet = modJaldeLix.GetSQLite(l_combo(4), "select * from " & l_combo(1), l_combo(1))
        If modJaldeLix.DataTableColumnExists(l_DatasET.Tables(0), "_northing") And modJaldeLix.DataTableColumnExists(l_DatasET.Tables(0), "_easting") Then l_project_has_northing_easting = True
        Me.Cursor = Cursors.WaitCursor
        Dim l_wf As New clsWorkFlows

        If l_project_has_northing_easting = True Then
            For Each lRow As DataRow In l_DatasET.Tables(0).Rows
                ' Every row must have a wkt_geometry value. It is converted to a point with
                ' GeoListtoPNT2d before the zone projection.
                Dim l_NE As PNT2D = GeoListtoPNT2d(CStr(lRow.Item("wkt_geometry")))

                ' Indexes 0, 1 and 2 choose the single, south or north zone conversion. Any other
                ' index, such as -1 when the combo text was typed instead of picked, writes the
                ' coordinates unconverted.
                Select Case cboNEZone.SelectedIndex
                    Case 0 'State Wide
                        l_NE = NAD83toKYSingleZone(l_NE.X, l_NE.Y)
                    Case 1 'South Zone
                        l_NE = NAD83toKYSouthZone(l_NE.X, l_NE.Y)
                    Case 2 'North Zone
                        l_NE = NAD83toKYNorthZone(l_NE.X, l_NE.Y)
                End Select

                ' Y goes to _northing and X to _easting. Each is written as a quoted string
                ' produced by ToString under the current culture, with one UPDATE per column per
                ' row.
                l_wf.UpdateSQLITETable2(l_combo(4), l_combo(1), "update " & l_combo(1) & " set _northing = '" & l_NE.Y.ToString & "' where ogc_fid = " & lRow.Item("ogc_fid").ToString)
                l_wf.UpdateSQLITETable2(l_combo(4), l_combo(1), "update " & l_combo(1) & " set _easting = '" & l_NE.X.ToString & "' where ogc_fid = " & lRow.Item("ogc_fid").ToString)
            Next
        End If
        Me.Cursor = Cursors.Default



    End Sub

    ''' <summary>
    ''' Same folder-picker pattern as butOsGeoFolder_Click. Only the butQGISExport button fills
    ''' txtQGISXMLExport.
    ''' </summary>
    Private Sub butQGISExport_Click(sender As System.Object, e As System.EventArgs) Handles butQGISExport.Click
        Dim folderDlg As New FolderBrowserDialog
        Dim l_button As Button = sender
        folderDlg.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO"

        If (folderDlg.ShowDialog() <> Windows.Forms.DialogResult.Cancel) Then
            Select Case l_button.Name
                Case "butQGISExport"
                    txtQGISXMLExport.Text = folderDlg.SelectedPath
                Case Else
            End Select
        End If
    End Sub

    Private Sub butAnalyzer_Click(sender As Object, e As EventArgs) Handles butAnalyzer.Click
        ' Each click creates a new analyzer and replaces the form held in m_E911Analyzer.
        ' LoadAnalyzer runs before the window is shown.
        m_E911Analyzer = New frmE911Analyzer
        m_E911Analyzer.LoadAnalyzer()
        m_E911Analyzer.Show()

    End Sub

    Private Sub CreateSummaryViewOfCheckedTablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateSummaryViewOfCheckedTablesToolStripMenuItem.Click
        If HasGCVWChecked(ListView3) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' The array is sized to the checked count, so with nothing checked it has zero elements
        ' and is passed on empty.
        Dim l_items(ListView3.CheckedItems.Count - 1) As ListViewItem
        Dim l_cnt As Integer = 0
        For Each l_item As ListViewItem In ListView3.CheckedItems
            l_items(l_cnt) = l_item
            l_cnt += 1
        Next
        Dim l_wf As New clsWorkFlows
        ' This call passes True to GsGO_CS, where the other handlers in this file pass False.
        l_wf.CreateGCVWLayerSummary(modJaldeLix.GsGO_CS(True, "60"), l_items)
        l_wf = Nothing
        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
