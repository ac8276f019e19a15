' Builds a field-matching grid (DataGridView3) that pairs each column of a PostGIS target table
' with a source column or a constant, and handles the folder, file and connect controls that lead
' up to it. butConnect_Click reads the target text: a "sqlite|" prefix fills m_sqLITE, a "postgis"
' prefix fills m_postGIS, and the selected tab then picks a connect routine. Both CreateLookupGrid
' routines read the table name from m_postGIS(1), so that array must be filled first. They load
' the source into m_DsGPS and the target into m_DsGIS, then rebuild the grid's six columns. Any
' failure while building is written to ListBox1 as "Lookup Error".
#Region "Imports"

Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports DotSpatial.Topology
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataVisualization.Charting

#End Region

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the grid when the source is an exported XML file chosen from txtExportFolder and
    ''' cboExportFiles. The target is every column of the PostGIS table named in m_postGIS(1).
    ''' </summary>
    Private Sub CreateLookupGridXMLPOST()
        ' Both parts are read before the Try, so a target with fewer than three ":"-separated
        ' parts throws IndexOutOfRangeException to the caller instead of being reported below.
        Dim tbsplit As String = m_postGIS(1)
        Dim fldsplit As String = m_postGIS(2)
        Try

            Dim sValue As String
            Dim c As DataGridViewComboBoxColumn
            Dim recs As String()
            Dim w As Integer
            Dim wAvail As Single
            Dim wDiff As Single
            Dim IdxRow As Integer
            Dim row As DataGridViewRow

            ' g_PostGIS is the ODBC connection string for the target, and both grid routines use
            ' it the same way.
            Dim strConn As String = g_PostGIS

            sValue = ""

            Dim xmlFile As String = CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text

            m_DsGPS = New DataSet
            ' ReadSchema applies the file's inline schema, so the source column types come from
            ' the file itself. If the file has no table, Tables(0) below throws and the error
            ' lands in ListBox1.
            m_DsGPS.ReadXml(xmlFile, XmlReadMode.ReadSchema)
            m_DsGIS = GetODBCDataSet(strConn, "select * from " & tbsplit & "", tbsplit)

            ' Source captions are matched case-insensitively. Listed internal columns are left out
            ' of the choices, and the rest are joined with a trailing comma.
            For Each col As DataColumn In m_DsGPS.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y", "wkt_geometry", "ogc_fid"
                        'skip these fields
                    Case Else
                        sValue &= col.Caption & ","
                End Select
            Next
            ' For source captions m_x, Name, Depth, sValue becomes "Name,Depth,", then
            ' "None,Name,Depth,". Trimming and splitting gives {"None","Name","Depth"}. With no
            ' usable columns the list is just {"None"}.
            sValue = "None," & sValue
            sValue = sValue.TrimEnd(",")
            recs = sValue.Split(",")

            ' Rows and columns are rebuilt from nothing, so the order of the Add calls fixes
            ' indexes 0 to 5, which the code below addresses by number.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            c = New DataGridViewComboBoxColumn

            c.HeaderText = "Source Match"
            c.Name = "cmb"
            c.MaxDropDownItems = 20
            c.Items.AddRange(recs)
            ' With DisplayStyle Nothing, the combo cell is drawn as plain text until the user
            ' edits it.
            c.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

            DataGridView3.Columns.Add(c)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False

            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True
            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True
            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = System.Drawing.Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = System.Drawing.Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = System.Drawing.Color.LightYellow

            ' Target captions are also compared in lower case. Only columns outside the listed
            ' system and geometry names become rows.
            For Each colgis As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case colgis.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        'skip these fields
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                        'skip these fields
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                        'skip these fields
                    Case "deviceid", "created", "lastupdated", "formid", "reportdate", "gslength", "gsarea"
                        'skip these fields
                    Case "ogc_fid", "wkt_geometry", "geom", "id"
                        'skip these fields
                    Case Else
                        'enter in destination fields
                        IdxRow = DataGridView3.Rows.Add()
                        row = DataGridView3.Rows(IdxRow)
                        row.Cells(0).Value = colgis.Caption
                        ' "None" is always the first combo item, so this starting value is one the
                        ' combo column accepts.
                        row.Cells(1).Value = "None"
                        ' Only Double, Int32, Int16 and Single count as "number". Int64 or Decimal
                        ' columns fall to "other". A string shows its DataColumn.MaxLength, which
                        ' is -1 when no limit was set, giving "string(-1)".
                        Select Case colgis.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single"
                                row.Cells(3).Value = "number"
                            Case "string"
                                row.Cells(3).Value = "string(" & colgis.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select

                End Select
            Next

            DataGridView3.RowHeadersVisible = False

            ' Column 5 is stretched to fill the grid. For example, columns totalling 600 in an
            ' 800-wide grid give wDiff 200, and column 5 grows by 150. A width below the column's
            ' MinimumWidth is raised to it, so a narrow grid still gets its lookup buttons.
            wAvail = CType(DataGridView3.Columns(0).Width, Single)
            wAvail += CType(DataGridView3.Columns(1).Width, Single)
            wAvail += CType(DataGridView3.Columns(2).Width, Single)
            wAvail += CType(DataGridView3.Columns(3).Width, Single)
            wAvail += CType(DataGridView3.Columns(4).Width, Single)
            wAvail += CType(DataGridView3.Columns(5).Width, Single)
            wDiff = DataGridView3.Width - wAvail
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + wDiff - 50))

            ' The lookup buttons are enabled only once the grid is built. After an exception they
            ' keep whatever state they had before.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same grid as the XML variant, but the source is the workflow table named in
    ''' cboWorkflowTables, read through the GsGO_CS connection into a table called "source".
    ''' </summary>
    Private Sub CreateLookupGridWFPOST()
        Dim tbsplit As String = m_postGIS(1)
        Dim fldsplit As String = m_postGIS(2)
        Try
            Dim sValue As String
            Dim c As DataGridViewComboBoxColumn
            Dim recs As String()
            Dim w As Integer
            Dim wAvail As Single
            Dim wDiff As Single
            Dim IdxRow As Integer
            Dim row As DataGridViewRow

            Dim strConn As String = g_PostGIS

            sValue = ""
            Dim xmlFile As String = CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text

            ' Each "]" in the table name is doubled inside the brackets, so "a]b" becomes "[a]]b]"
            ' and stays one quoted name.
            m_DsGPS = GetODBCDataSet(GsGO_CS(False, "60"), "select * from [" & cboWorkflowTables.Text.Replace("]", "]]") & "]", "source")
            m_DsGIS = GetODBCDataSet(strConn, "select * from " & tbsplit & "", tbsplit)

            For Each col As DataColumn In m_DsGPS.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y", "wkt_geometry", "ogc_fid"
                        'skip these fields
                    Case Else
                        sValue &= col.Caption & ","
                End Select
            Next
            sValue = "None," & sValue
            sValue = sValue.TrimEnd(",")
            recs = sValue.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            c = New DataGridViewComboBoxColumn

            c.HeaderText = "Source Match"
            c.Name = "cmb"
            c.MaxDropDownItems = 20
            c.Items.AddRange(recs)
            c.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

            DataGridView3.Columns.Add(c)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False

            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True
            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True
            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = System.Drawing.Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = System.Drawing.Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = System.Drawing.Color.LightYellow

            For Each colgis As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case colgis.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        'skip these fields
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                        'skip these fields
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                        'skip these fields
                    Case "deviceid", "created", "lastupdated", "formid", "reportdate", "gslength", "gsarea"
                        'skip these fields
                    Case "ogc_fid", "wkt_geometry", "geom", "id"
                        'skip these fields
                    Case Else
                        'enter in destination fields
                        IdxRow = DataGridView3.Rows.Add()
                        row = DataGridView3.Rows(IdxRow)
                        row.Cells(0).Value = colgis.Caption
                        row.Cells(1).Value = "None"
                        Select Case colgis.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single"
                                row.Cells(3).Value = "number"
                            Case "string"
                                row.Cells(3).Value = "string(" & colgis.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select

                End Select
            Next

            DataGridView3.RowHeadersVisible = False

            ' Column 5 is widened by the same fill rule as in the XML variant, with its
            ' MinimumWidth as the floor.
            wAvail = CType(DataGridView3.Columns(0).Width, Single)
            wAvail += CType(DataGridView3.Columns(1).Width, Single)
            wAvail += CType(DataGridView3.Columns(2).Width, Single)
            wAvail += CType(DataGridView3.Columns(3).Width, Single)
            wAvail += CType(DataGridView3.Columns(4).Width, Single)
            wAvail += CType(DataGridView3.Columns(5).Width, Single)
            wDiff = DataGridView3.Width - wAvail
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + wDiff - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Serves both folder buttons, and the button's Name decides which text box and file list get
    ''' the chosen folder. Any name other than butExportFolder is treated as the shapefile button.
    ''' </summary>
    Private Sub butExportFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExportFolder.Click, butSHPFolder.Click


        Dim btn As Button
        Dim fd As New FolderBrowserDialog

        btn = CType(sender, Button)

        ' If the export folder text is not an existing folder, the dialog opens in a subfolder of
        ' My Documents instead.
        If System.IO.Directory.Exists(txtExportFolder.Text) Then
            fd.SelectedPath = txtExportFolder.Text
        Else
            fd.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "DalneRex GO"
        End If

        ' Any result other than Cancel is taken as a choice. The matching file list is cleared so
        ' names from the old folder are not offered.
        If fd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Select Case btn.Name
                Case "butExportFolder"
                    cboExportFiles.Items.Clear()
                    txtExportFolder.Text = fd.SelectedPath
                Case Else
                    cboSHPfiles.Items.Clear()
                    txtSHPFolder.Text = fd.SelectedPath
            End Select
        End If


    End Sub
    

    ''' <summary>
    ''' The list is rebuilt on every drop-down, so files added to the folder since the last opening
    ''' appear.
    ''' </summary>
    Private Sub cboExportFiles_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExportFiles.DropDown

        'is local gse folder there?
        Dim strFile, strFolder As String

        cboExportFiles.Items.Clear()

        If System.IO.Directory.Exists(txtExportFolder.Text) Then
            If cboExportFiles.Items.Count = 0 Then
                ' Only files ending in ".gse.xml" are listed. Just the name left in strFile is
                ' added, and the grid routine rejoins it with the folder text.
                For Each strPath As String In System.IO.Directory.GetFiles(txtExportFolder.Text, "*.gse.xml")
                    modJaldeLix.GetFileName(strPath, strFile, strFolder)
                    cboExportFiles.Items.Add(strFile)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' butRun is disabled before any connect attempt. The target's prefix picks the database
    ''' family: "sqlite|" is matched case-sensitively, "postgis" in any case.
    ''' </summary>
    Private Sub butConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConnect.Click

        butRun.Enabled = False
        If cboTargetFeature.Text.StartsWith("sqlite|") Then
            ' The SQLite target is split on "|" into m_sqLITE for the SQLite connect routines.
            m_sqLITE = cboTargetFeature.Text.Split("|")
            Select Case TabControl1.SelectedIndex
                Case 0
                    ConnectGSEXMLSQLite()
                Case 1
                    ConnectGSEWFSQLite()
                Case 2
                    ConnectSHPSQLite()
            End Select


        ElseIf cboTargetFeature.Text.ToLower.StartsWith("postgis") Then
            ' The PostGIS target is split on ":". For "postgis:parcels:geom", m_postGIS is
            ' {"postgis","parcels","geom"}, and the grid routines query parcels.
            m_postGIS = cboTargetFeature.Text.Split(":")
            Select Case TabControl1.SelectedIndex
                Case 0
                    ConnectGSEXMLPOSTGIS()
                Case 1
                    ConnectWFPOSTGIS()
                ' On the third tab a PostGIS target is not connected, and only the failure message
                ' is shown.
                Case 2
                    'SHP files are still processed into SQLITE separately
                    ListBox1.Items.Clear()
                    ListBox1.Items.Add("Shapefiles load into SQLite layers only, not PostGIS...")
                    ListBox1.Items.Add("FAILED")

            End Select
        Else   'must be one of our existing options

            ' Any other target text goes to the non-database connect routines, again chosen by tab
            ' index. An index outside 0 to 2 does nothing.
            Select Case TabControl1.SelectedIndex
                Case 0
                    ConnectGSEXML()
                Case 1
                    ConnectGSEWF()
                Case 2
                    ConnectSHP()
            End Select

        End If

    End Sub
   
End Class
