' Exports the layers checked in ListView2 to shapefiles in a new timestamped folder, and starts
' background publishing of the layers checked in ListView1. For each layer, the export loads two
' datasets: myds holds rows plus geometry text, and myDS2 is a schema-based twin. It may fill
' muid_g from a link column, drops and trims columns, then either rebuilds shapes for non-point
' layers or shifts SBAS points. Finally it hands both datasets to ExportShapeFiles2. Every column
' removed from or added to one dataset is mirrored in the other, so both reach the exporter with
' matching columns. Publishing copies the checked items into m_publishItems before starting one of
' three background workers, chosen by the connection box text.
Option Strict Off
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.IO


Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports GeoidHeights

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents labelPublishing As System.Windows.Forms.ToolStripLabel
    Friend WithEvents butPublishSync As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGIS1SourceID As System.Windows.Forms.TextBox
    Friend WithEvents txtWFSourceID As System.Windows.Forms.TextBox
    Friend WithEvents txtWFLinkOptions As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Filled with clones of ListView1's checked items in butPublishLayers_Click just before a
    ''' publish worker is started.
    ''' </summary>
    Private m_publishItems As List(Of ListViewItem)

    Private Sub butWFExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWFExport.Click
        ' The gcvw* check runs first, so no folders are created and no dialog is shown for such a
        ' selection.
        If HasGCVWChecked(Me.ListView2) Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If

        Me.labelRunning.Visible = False
        Dim bGood As Boolean = False
        Dim bAnyGood As Boolean = False
        Dim strFailed As String = ""

        ' With nothing checked the handler ends here, after labelRunning has already been hidden.
        If Me.ListView2.CheckedItems.Count = 0 Then
            Exit Sub
        End If


        Dim tmpSW As clsSQLTools
        tmpSW = New clsSQLTools

        Me.pbar_wf.Visible = True
        Dim cnt As Integer = 0
        Dim strFolder As String = ""


        ' Parent folders under the user's Documents folder are created before the per-run folder
        ' below.
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles")


        Dim strTS As String
        ' The final stamp is passed to ExportShapeFiles2 as well as used in the folder name, so
        ' any suffix added below reaches both.
        strTS = DateTime.Now.Year.ToString + "-" + DateTime.Now.Month.ToString + "-" + DateTime.Now.Day.ToString + "-" + DateTime.Now.Millisecond.ToString
        ' If the folder exists, a numeric suffix is added to the stamp until the folder name is
        ' unused. Month, day and millisecond are not zero-padded.
        If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles\exp-" + strTS) Then
            Dim strTSBase As String = strTS
            Dim nSuffix As Integer = 1
            Do
                ' nSuffix is incremented after the name is built, so the first retry is "-1". If
                ' exp-S and exp-S-1 both exist, the loop settles on exp-S-2.
                strTS = strTSBase + "-" + nSuffix.ToString
                nSuffix = nSuffix + 1
            Loop While System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles\exp-" + strTS)
            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles\exp-" + strTS)
        Else
            CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles\exp-" + strTS)
        End If
        ' Rebuilt from the final strTS, so this is the folder that was just created.
        strFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\DalneRex Go\Export\ShapeFiles\exp-" + strTS


        Dim frmExo As frmExportSettings
        frmExo = New frmExportSettings
        ' A radio button is shown only when the link options text contains its key, ignoring case.
        ' For example, "LinkID;R_MUID_G" shows both buttons.
        frmExo.GroupBox1.Enabled = False
        frmExo.RadioButton1.Visible = Me.txtWFLinkOptions.Text.ToLower.Contains("linkid")
        frmExo.RadioButton2.Visible = Me.txtWFLinkOptions.Text.ToLower.Contains("r_muid_g")
        frmExo.ShowDialog()
        If frmExo.Cancel Then
        Else
            Me.Cursor = Cursors.WaitCursor
            For Each lvi As ListViewItem In Me.ListView2.CheckedItems
                Dim myds As DataSet
                Dim myDS2 As DataSet
                ' The table name comes straight from the item's Name. A Nothing result skips the
                ' layer without listing it as failed, but the progress bar still advances.
                myds = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist, Xlong as X1, yLat as Y1 from " & lvi.Name, lvi.Name)
                If myds Is Nothing Then
                Else
                    ' The schema dataset has the same columns except geolist, which is removed
                    ' from myds before export.
                    myDS2 = GetODBCDataSetSchema(GsGO_CS(False, "60"), "select *,  Xlong as X1, yLat as Y1 from " & lvi.Name, lvi.Name)
                    If frmExo.CheckBox2.Checked Then
                        ' These are the dialog's radio buttons, so the link option chosen there
                        ' decides how muid_g is filled.
                        If frmExo.RadioButton1.Checked Then
                            Try
                                For Each dr As DataRow In myds.Tables(0).Rows
                                    ' Rows with a null or empty linkid keep their muid_g; a row
                                    ' with linkid "L7" gets muid_g "L7". An exception stops the
                                    ' loop silently, leaving earlier rows changed and
                                    ' AcceptChanges not called.
                                    If IsDBNull(dr("linkid")) Then
                                    Else
                                        If dr("linkid") = "" Then
                                        Else
                                            dr("muid_g") = dr("linkid")
                                        End If
                                    End If
                                Next
                                myds.Tables(0).AcceptChanges()
                            Catch ex As Exception

                            End Try
                        ElseIf frmExo.RadioButton2.Checked Then
                            ' muid_g takes r_muid_g, but the row test is still on linkid. The
                            ' block is skipped entirely when r_muid_g is absent.
                            If DataTableColumnExists(myds.Tables(0), "r_muid_g") Then
                                Try
                                    For Each dr As DataRow In myds.Tables(0).Rows
                                        If IsDBNull(dr("linkid")) Then
                                        Else
                                            If dr("linkid") = "" Then
                                            Else
                                                dr("muid_g") = dr("r_muid_g")
                                            End If
                                        End If
                                    Next
                                    myds.Tables(0).AcceptChanges()
                                Catch ex As Exception

                                End Try

                            End If
                        End If
                    End If
                    bGood = False
                    Try
                        ' Each removal is skipped when its column is missing, so both tables
                        ' lose the same columns.
                        Try
                            If DataTableColumnExists(myds.Tables(0), "xlong") Then myds.Tables(0).Columns.Remove("xlong")
                            If DataTableColumnExists(myds.Tables(0), "geo") Then myds.Tables(0).Columns.Remove("geo")
                            If DataTableColumnExists(myds.Tables(0), "ylat") Then myds.Tables(0).Columns.Remove("ylat")
                            If DataTableColumnExists(myds.Tables(0), "flagdelete") Then myds.Tables(0).Columns.Remove("flagdelete")
                            If DataTableColumnExists(myDS2.Tables(0), "xlong") Then myDS2.Tables(0).Columns.Remove("xlong")
                            If DataTableColumnExists(myDS2.Tables(0), "geo") Then myDS2.Tables(0).Columns.Remove("geo")
                            If DataTableColumnExists(myDS2.Tables(0), "ylat") Then myDS2.Tables(0).Columns.Remove("ylat")
                            If DataTableColumnExists(myDS2.Tables(0), "flagdelete") Then myDS2.Tables(0).Columns.Remove("flagdelete")
                        Catch ex As Exception

                        End Try

                        'Check for greater then 60 
                        If myds.Tables(0).Columns.Count > 60 Then
                            Dim colMuid As List(Of String)
                            colMuid = New List(Of String)
                            ' When the loop exits at muid_g, i is that column's index; without
                            ' muid_g, i ends at Columns.Count. Names at positions 47 to i-1 are
                            ' then removed from both tables. Example: 70 columns with muid_g at
                            ' index 55 removes the 8 columns at 47..54, while muid_g and later
                            ' columns stay. Removing a name absent from myDS2 throws and fails the
                            ' layer through the outer Catch.
                            Debug.WriteLine(myDS2.Tables(0).Columns.Count & ", " & myDS2.Tables(0).Rows.Count)
                            Dim i As Integer
                            For i = 0 To myds.Tables(0).Columns.Count - 1
                                If myds.Tables(0).Columns(i).Caption.ToString.ToLower = "muid_g" Then
                                    Exit For
                                Else
                                    colMuid.Add(myds.Tables(0).Columns(i).Caption)

                                End If
                            Next

                            'remove columns
                            For n As Integer = 0 To i - 1
                                If n >= 47 Then
                                    myds.Tables(0).Columns.Remove(colMuid.Item(n))
                                    myDS2.Tables(0).Columns.Remove(colMuid.Item(n))
                                End If
                            Next

                        End If

                        Debug.WriteLine(myds.Tables(0).Rows.Count)
                        Dim geoType As String = ""
                        Dim isLPFile As Boolean = False
                        ' Non-point layers: rows with null geometry get it built from geolist.
                        ' Rows lacking both geometry and geolist are queued by muid_g for removal.
                        If lvi.SubItems(1).Text.ToLower <> "point" Then
                            Dim cList As List(Of String)
                            cList = New List(Of String)
                            Dim cxml As clsToByteArray
                            Dim aline() As modJaldeLix.PNT2D
                            Dim pMid As modJaldeLix.PNT2D
                            Dim pCentre As modJaldeLix.PNT2D
                            Dim geoListText As String
                            cxml = New clsToByteArray
                            For Each dr As DataRow In myds.Tables(0).Rows
                                If IsDBNull(dr("geometry")) Then
                                    If IsDBNull(dr("geolist")) Then
                                        cList.Add(dr("muid_g"))
                                    Else
                                        geoListText = dr("geolist")
                                        ' Without a geometrytype column, or for types other than
                                        ' polyline or polygon, the row keeps its null geometry and
                                        ' is not removed.
                                        If DataTableColumnExists(myds.Tables(0), "geometrytype") Then
                                            geoType = dr("geometrytype")
                                            Select Case geoType.ToLower
                                                Case "polyline"
                                                    aline = GeoListtoPolyline(geoListText)
                                                    dr("geometry") = cxml.PointstoXML2(aline, "polyline")
                                                    ' X1 and Y1 are overwritten with the polyline
                                                    ' midpoint or polygon centroid, so the point columns
                                                    ' describe the shape.
                                                    pMid = GetMidPointofPolyline2(aline)
                                                    dr("x1") = pMid.X
                                                    dr("y1") = pMid.Y
                                                Case "polygon"
                                                    aline = GeoListtoPolygon(geoListText)
                                                    dr("geometry") = cxml.PointstoXML2(aline, "polygon")
                                                    pCentre = FindCentroid2(aline)
                                                    dr("x1") = pCentre.X
                                                    dr("y1") = pCentre.Y
                                            End Select

                                        End If
                                    End If
                                End If
                            Next
                            cxml = Nothing
                            'remove rows
                            For Each cm In cList
                                For Each dr As DataRow In myds.Tables(0).Rows
                                    If dr("muid_g").ToString.ToLower = cm.ToLower Then
                                        myds.Tables(0).Rows.Remove(dr)
                                        myds.AcceptChanges()
                                        Exit For
                                    End If
                                Next

                            Next

                        Else
                            ' Point layers shift only when CheckBox1 is checked, ComboBox1 index 1
                            ' is selected and the table has an enginetype column.
                            If frmExo.CheckBox1.Checked Then
                                'Did they want to shift?
                                If frmExo.ComboBox1.SelectedIndex = 1 Then
                                    'get all of the required columns
                                    If DataTableColumnExists(myds.Tables(0), "enginetype") Then

                                        myds.Tables(0).Columns.Add("DX", GetType(System.Double))
                                        myds.Tables(0).Columns.Add("DY", GetType(System.Double))
                                        myds.Tables(0).Columns.Add("DShift", GetType(System.Double))

                                        ' The same three columns go into myDS2 so both tables keep
                                        ' matching columns.
                                        myDS2.Tables(0).Columns.Add("DX", GetType(System.Double))
                                        myDS2.Tables(0).Columns.Add("DY", GetType(System.Double))
                                        myDS2.Tables(0).Columns.Add("DShift", GetType(System.Double))


                                        For Each dr As DataRow In myds.Tables(0).Rows

                                            Dim lng As Double = dr("x1")
                                            Dim lat As Double = dr("y1")

                                            ' Every row starts with zero deltas; only rows whose
                                            ' enginetype is "sbas", ignoring case, are changed
                                            ' below.
                                            dr("dx") = 0
                                            dr("dy") = 0
                                            dr("dshift") = 0

                                            If dr("enginetype").ToString.ToLower = "sbas" Then


                                                'Now run the shift routine
                                                Dim pt As modJaldeLix.PNT2D
                                                pt.X = lng
                                                pt.Y = lat
                                                Dim dX As Double
                                                Dim dY As Double
                                                Dim dM As Double
                                                ' Returns the shifted point and fills dX, dY and dM
                                                ' through ByRef arguments.
                                                Dim ptNad As PNT2D = modJaldeLix.WGS84toNAD83(pt, dX, dY, dM)

                                                Try
                                                    ' The deltas are stored scaled by one million, e.g.
                                                    ' 0.0000123 becomes 12.3, while dM is stored
                                                    ' unscaled. An exception leaves that row's remaining
                                                    ' fields as they were.
                                                    dr("dx") = dX * 1000000
                                                    dr("dy") = dY * 1000000

                                                    dr("dshift") = dM

                                                    dr("x1") = ptNad.X
                                                    dr("y1") = ptNad.Y

                                                Catch ex As Exception

                                                End Try


                                            End If

                                        Next

                                    End If

                                End If
                            End If


                        End If
                        myds.Tables(0).AcceptChanges()
                        ' geolist exists only in myds, so removing it here makes the two tables'
                        ' columns line up for export.
                        myds.Tables(0).Columns.Remove("geolist")
                        If DataTableColumnExists(myds.Tables(0), "geometrytype") Then
                            Dim geoType2 As String
                            ' The first row's geometrytype decides the type for the whole layer.
                            ' An empty table throws here and is listed as failed with its message.
                            geoType2 = myds.Tables(0).Rows(0).Item("geometrytype")
                            ' isLPFile stays False in every call from this method.
                            bGood = ExportShapeFiles2(myds, myDS2, lvi.Name, geoType2, strFolder, strTS, isLPFile)

                        Else
                            ' Without a geometrytype column, the type is the list item's second
                            ' column, lowercased.
                            bGood = ExportShapeFiles2(myds, myDS2, lvi.Name, lvi.SubItems(1).Text.ToLower, strFolder, strTS, isLPFile)


                        End If
                        ' A False result lists only the layer name; an exception adds its message
                        ' after the name.
                        If bGood Then
                            bAnyGood = True
                        Else
                            strFailed = strFailed + lvi.Name + vbCrLf
                        End If
                    Catch ex As Exception
                        strFailed = strFailed + lvi.Name + ": " + ex.Message + vbCrLf

                    End Try

                End If
                cnt = cnt + 1
                ' Example: with 3 checked layers, after the second layer 200/3 is about 66.7,
                ' which is converted to 67 when assigned to the Integer Value. DoEvents lets the
                ' form repaint because the loop runs on the UI thread.
                Me.pbar_wf.Value = (100 * cnt) / Me.ListView2.CheckedItems.Count

                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            ' The completion dialog shows when any layer was exported, and every layer that
            ' failed is listed afterwards.
            If bAnyGood Then
                ShowExportComplete(strFolder)
            End If
            If strFailed <> "" Then
                ShowFormMessage("These layers were not exported:" + vbCrLf + strFailed)
            End If

        End If
        ' Reached on both cancel and completion, so the settings dialog is always disposed.
        frmExo.Dispose()
        frmExo = Nothing
    End Sub
    ''' <summary>
    ''' Shows the modal completion dialog for the folder. Label1 is replaced only when a non-empty
    ''' message is given, and the dialog is disposed after it closes.
    ''' </summary>
    Private Sub ShowExportComplete(ByVal argFolder As String, Optional argMsg As String = "")
        Dim iframe As frmExportComplete
        iframe = New frmExportComplete
        iframe.m_Folder = argFolder
        If argMsg <> "" Then
            iframe.Label1.Text = argMsg
        End If

        iframe.ShowDialog()

        iframe.Dispose()
        iframe = Nothing
    End Sub


    Private Sub butPublishLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublishLayers.Click

        ' The source IDs are copied from the text boxes into fields before any worker starts.
        m_gis1SourceID = txtGIS1SourceID.Text
        m_workflowSourceID = txtWFSourceID.Text

        ' Both publish buttons are disabled and a red "Publishing..." label is shown once the
        ' click is accepted.
        Me.butPublishLayers.Enabled = False
        Me.butPublishSync.Enabled = False

        Me.labelPublishing.Visible = True
        Me.labelPublishing.Text = "Publishing..."
        Me.labelPublishing.ForeColor = Color.Red

        ' Progress reporting and cancellation are enabled on the standard and SQLite workers.
        m_publishWorker.WorkerReportsProgress = True
        m_publishWorker.WorkerSupportsCancellation = True

        m_publishWorkerSQLite.WorkerReportsProgress = True
        m_publishWorkerSQLite.WorkerSupportsCancellation = True

        Dim tList As List(Of ListViewItem)
        tList = New List(Of ListViewItem)
        Dim lv2 As ListViewItem
        For Each lvi As ListViewItem In ListView1.CheckedItems
            ' Each clone gets the original's Name explicitly. The list is assigned to
            ' m_publishItems before RunWorkerAsync is called, so it is in place when the worker
            ' starts.
            lv2 = lvi.Clone
            lv2.Name = lvi.Name
            tList.Add(lv2)
        Next
        m_publishItems = tList

        ' The exact text "SQLite Layers" or "POSTGIS" picks its own worker, and any other text
        ' uses the standard worker. Each Exit Sub ensures that only one worker starts.
        If Me.cboConnection.Text = "SQLite Layers" Then
            m_publishWorkerSQLite.RunWorkerAsync()
            Exit Sub
        End If


        If Me.cboConnection.Text = "POSTGIS" Then
            m_publishWorkerPOSTGIS.RunWorkerAsync()
            Exit Sub
        End If
        m_publishWorker.RunWorkerAsync()

    End Sub

End Class
