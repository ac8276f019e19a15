' Loads a dataset for the node picked in TreeView2 and shows it in the grid, the dashboard summary
' list and the SQL box, and exports the shown table to CSV and XML. TreeView2_AfterSelect resets
' the history tracking flag and calls TreeviewSelect, which builds ds by branching on cboSource
' text (workflows, gis layers, xml export, cloud layers or gc reports) and then binds
' DataGridView1. The unsorted DataTable is kept in DataGridView1.Tag, and butViewExport_Click
' reads it from there, so an export needs a prior selection that loaded data. Both methods share
' m_INILookupList, the history flags and txtsql5 with the rest of the class.
Imports System.Data.Odbc
Imports System.Collections.Generic
Imports DeedRunner10
Imports System.IO
Imports System.Security.Permissions
Imports System.Web.HttpUtility
Imports Newtonsoft.Json

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; in this file they are only shown,
    ''' hidden, cleared or filled.
    ''' </summary>
    Friend WithEvents butViewClearFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents lsvDashboard As System.Windows.Forms.ListView
    Friend WithEvents butDashExportShp As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtProjectFilter As System.Windows.Forms.TextBox
    Friend WithEvents txtsql5 As System.Windows.Forms.TextBox
    Friend WithEvents butWFAddTool As System.Windows.Forms.ToolStripButton

#Region "  Dashboard  "
    ''' <summary>
    ''' Each node carries its connection in Tag (passed to GetODBCDataSet or GetSQLite), its table
    ''' name or INI path in Name and its display name in Text. When no branch fills ds it stays
    ''' Nothing, and the grid and filter lists are then only cleared.
    ''' </summary>
    Private Sub TreeviewSelect(ByVal argNode As TreeNode)
        Dim fld As String = ""
        Dim ds As DataSet

        ' Per-selection state is reset first, so a load that fails or finds nothing does not leave
        ' the previous SQL, lookup lines or history flag behind.
        txtsql5.Text = ""
        m_isDalneRexCloudHistoryTable = False
        m_INILookupList = Nothing
        ' Clearing the view filter is best effort; any exception is swallowed so the load still
        ' goes ahead.
        Try
            Call butViewClearFilter_Click(butViewClearFilter, New EventArgs)
        Catch ex As Exception
        End Try
        butDashExportShp.Visible = False
        '
        ' Check and clear m_ExpressionBuilder form
        '
        If m_ExpressionBuilder IsNot Nothing Then
            ' Close, Dispose and clearing the reference ensure the Nothing check above finds no
            ' builder after a new selection.
            m_ExpressionBuilder.Close()
            m_ExpressionBuilder.Dispose()
            m_ExpressionBuilder = Nothing
        End If

        Dim TN As TreeNode = argNode
        Me.Cursor = Cursors.WaitCursor

        ' The add-tool button is hidden by default; only non-INI workflow nodes and cloud layers
        ' turn it back on.
        butWFAddTool.Visible = False
        butWFAddTool.Enabled = False


        ' The source text is lower-cased before matching; a source that matches no case leaves ds
        ' as Nothing.
        Select Case cboSource.Text.ToLower
            Case "workflows"
                ' An INI node names a custom query set: [sql] lists SQL file names, [lookup] names
                ' a caption lookup file, [orderby] is later used as DataView.Sort and [process]
                ' picks an extra step.
                If TN.Name.ToLower.EndsWith(".ini") Then
                    Dim tablename As String = TN.Name
                    Dim sqlstr As String = modJaldeLix.ReadINI(tablename, "[sql]")
                    Dim lookup As String = modJaldeLix.ReadINI(tablename, "[lookup]")
                    fld = modJaldeLix.ReadINI(tablename, "[orderby]")
                    Dim process As String = modJaldeLix.ReadINI(tablename, "[process]")
                    ' With [sql] set to a.sql,b.sql the two files are run in that order; how their
                    ' results combine depends on whether the lookup file exists.
                    Dim sql() As String = sqlstr.Split(",")
                    Dim sqlfile As String = ""
                    Dim fn As String
                    Dim file As String

                    ' The returned file value is joined directly to each SQL and lookup file name,
                    ' so it serves as the folder part of those paths.
                    modJaldeLix.GetFileName(tablename, fn, file)

                    '
                    ' Pump right after table selected
                    '
                    Select Case process.ToLower
                        ' The cra_stp step runs against the parent node's table before any SQL
                        ' file is read.
                        Case "cra_stp"
                            CRA_Process_ShovelTest(TN.Tag, "select * from " & TN.Parent.Name)
                    End Select


                    ' ds starts as Nothing so that the first SQL file's result becomes the base
                    ' table in the lookup branch.
                    ds = Nothing
                    For Each sqlfile In sql
                        ' SQL files that do not exist are skipped without any message.
                        If System.IO.File.Exists(file & sqlfile) Then
                            Dim sqlstr2 As String = System.IO.File.ReadAllText(file & sqlfile)
                            If modJaldeLix.g_FieldProject IsNot Nothing Then
                                If modJaldeLix.g_FieldProject.ProjectID <> "" Then
                                    ' The filter is appended with " and", so each SQL file must
                                    ' already end inside a WHERE clause. A field project takes
                                    ' precedence over the text box, and quotes are doubled, so
                                    ' O'Neil becomes 'O''Neil'.
                                    sqlstr2 = sqlstr2 + " and PROJECTID = '" + modJaldeLix.g_FieldProject.ProjectID.Replace("'", "''") + "'"
                                End If
                            Else
                                If txtProjectFilter.Text <> "" Then
                                    sqlstr2 = sqlstr2 + " and PROJECTID = '" + txtProjectFilter.Text.Replace("'", "''") + "'"
                                End If
                            End If
                            '
                            ' LookupList
                            '
                            If System.IO.File.Exists(file & lookup) Then
                                ' Lookup lines have the form display:source. A column is renamed
                                ' when its caption is one of the comma-separated names of the
                                ' source part, and later matching lines win. With the line
                                ' Site:site_id,siteid, a column captioned site_id becomes Site.
                                Dim lookupLines As String() = System.IO.File.ReadAllLines(file & lookup)
                                ' The field keeps the last lookup lines read, for use beyond this
                                ' method.
                                m_INILookupList = lookupLines

                                If ds Is Nothing Then
                                    ds = modJaldeLix.GetODBCDataSet(TN.Tag, sqlstr2, "custom")
                                    Debug.WriteLine(sqlstr2)
                                    ' The column is added before renaming; the later lookups by
                                    ' "editselect" still find it because DataColumnCollection name
                                    ' lookups ignore case when names are unique.
                                    ds.Tables(0).Columns.Add("EDITSELECT")

                                    ' InStr is 1-based and finds the first "from ". For "select
                                    ' a,b from t" it returns 12, and Substring(0, 11) gives
                                    ' "select a,b ".
                                    Dim sindex As Integer = InStr(sqlstr2.ToLower, "from ")

                                    ' Only the first dataset's columns are renamed in place; later
                                    ' files map onto these new names.
                                    For Each col As DataColumn In ds.Tables(0).Columns
                                        Dim otxt As String = col.Caption
                                        For Each p As String In lookupLines
                                            Dim f As String() = p.Split(":")
                                            If f.Length > 1 AndAlso ("," & f(1).ToLower & ",").Contains("," & otxt.ToLower & ",") Then
                                                otxt = f(0)
                                                col.ColumnName = otxt
                                                col.Caption = otxt
                                            End If
                                        Next
                                    Next
                                    If sindex > 0 Then
                                        For Each dr As DataRow In ds.Tables(0).Rows
                                            ' Every row stores the select-list part of its SQL, so
                                            ' the select that produced it stays available for
                                            ' editing.
                                            dr.Item("editselect") = sqlstr2.Substring(0, sindex - 1)
                                        Next
                                    End If
                                Else
                                    ' Rows from later SQL files are appended to the first table.
                                    ' Each caption is mapped through the same lookup lines, so
                                    ' every mapped name must already be a column of the first
                                    ' table or the assignment throws.
                                    Dim ds2 As DataSet = modJaldeLix.GetODBCDataSet(TN.Tag, sqlstr2, "custom")
                                    For Each dr As DataRow In ds2.Tables(0).Rows
                                        ' Rows.Add with no arguments appends an empty row at once
                                        ' and returns it for filling.
                                        Dim nr As DataRow = ds.Tables(0).Rows.Add

                                        Dim sindex As Integer = InStr(sqlstr2.ToLower, "from ")
                                        If sindex > 0 Then
                                            nr.Item("editselect") = sqlstr2.Substring(0, sindex - 1)
                                        End If

                                        For Each dc As DataColumn In dr.Table.Columns
                                            Dim otxt As String = dc.Caption
                                            For Each p As String In lookupLines
                                                Dim f As String() = p.Split(":")

                                                If f.Length > 1 AndAlso ("," & f(1).ToLower & ",").Contains("," & otxt.ToLower & ",") Then
                                                    otxt = f(0)
                                                End If
                                            Next
                                            ' With the line Site:site_id,siteid a source column
                                            ' captioned site_id is copied into the Site column.
                                            nr.Item(otxt) = dr.Item(dc.Caption)
                                        Next
                                    Next
                                    ' AcceptChanges sets every row, including the appended ones,
                                    ' to the Unchanged state.
                                    ds.AcceptChanges()
                                End If
                            Else
                                ' Without a lookup file each SQL file's result replaces ds, so
                                ' only the last existing file's rows are shown and txtsql5 shows
                                ' that file's SQL.
                                ds = modJaldeLix.GetODBCDataSet(TN.Tag, sqlstr2, "custom")
                                txtsql5.Text = sqlstr2
                                Dim sindex As Integer = InStr(sqlstr2.ToLower, "from ")

                                If sindex > 0 Then
                                    ' Errors while adding or filling the column are swallowed, for
                                    ' example when the query already returns an editselect column.
                                    Try
                                        ds.Tables(0).Columns.Add("editselect")
                                        For Each dr As Object In ds.Tables(0).Rows
                                            dr("editselect") = sqlstr2.Substring(0, sindex - 1)
                                        Next
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If


                        End If


                    Next

                Else
                    ' A non-INI node is a workflow table; its row in gsworkflows is found by node
                    ' text to read the gchistory flag, and only an exact single match is used.
                    ds = modJaldeLix.GetODBCDataSet(TN.Tag, "Select * from gsworkflows where wfname = '" & TN.Text.Replace("'", "''") & "'", TN.Text)
                    If ds IsNot Nothing Then
                        If ds.Tables(0).Rows.Count = 1 Then
                            Try
                                If Not IsDBNull(ds.Tables(0).Rows(0).Item("gchistory")) Then
                                    ' Read or conversion errors are swallowed and leave the
                                    ' tracking flag unchanged.
                                    m_DalneRexCloudHistoryTracking = ds.Tables(0).Rows(0).Item("gchistory")
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If


                    ' The workflow row is discarded; the grid shows the table named by TN.Name.
                    ds = Nothing
                    butWFAddTool.Visible = True
                    butWFAddTool.Enabled = True

                    ' Each query adds SRID, geometry type and WKT from the geo column, so the
                    ' table must have one. A field project with an empty ID loads all rows without
                    ' looking at the text box.
                    If modJaldeLix.g_FieldProject IsNot Nothing Then
                        If modJaldeLix.g_FieldProject.ProjectID <> "" Then
                            ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type, geo.ToString() as wkt from " & TN.Name + " where  PROJECTID = '" & modJaldeLix.g_FieldProject.ProjectID.Replace("'", "''") & "'", TN.Name)
                        Else
                            ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type, geo.ToString() as wkt from " & TN.Name, TN.Name)
                        End If
                    Else
                        If txtProjectFilter.Text = "" Then
                            ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type, geo.ToString() as wkt from " & TN.Name, TN.Name)
                        Else
                            ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type, geo.ToString() as wkt from " & TN.Name + " where  PROJECTID = '" & txtProjectFilter.Text.Replace("'", "''") & "'", TN.Name)
                        End If
                    End If


                    If ds IsNot Nothing Then
                        ' The history check runs on the loaded dataset and is kept in
                        ' m_isDalneRexCloudHistoryTable.
                        m_isDalneRexCloudHistoryTable = modJaldeLix.CheckIsDalneRexCloudHistory(ds)
                    End If

                End If
            Case "gis layers"
                ' For SQLite layers the age field comes from the section [name.sqlite] of
                ' _yearfield.ini in the export folder; with no such file sAge stays empty.
                If cboConnection.Text.ToLower = "sqlite layers" Then
                    ds = modJaldeLix.GetSQLite(TN.Tag, "select * from [" & TN.Name & "]", "sqlite")
                    Dim sAge As String = ""
                    If System.IO.File.Exists(txtExportFolder.Text & "\_yearfield.ini") Then
                        sAge = modJaldeLix.ReadINI(txtExportFolder.Text & "\_yearfield.ini", "[" & TN.Name & ".sqlite]")
                    End If

                    ds = modJaldeLix.AddSQLiteAgeField(ds, sAge)
                    ds = modJaldeLix.AddSQLiteLengthField(ds)

                    Dim layerFields As String = ""
                    ' All settings entries are scanned and the last name match wins; with none,
                    ' layerFields stays empty.
                    For Each sl As clsSQLiteLySettings In modJaldeLix.g_SQLiteLySettings
                        If sl.Name.Trim.ToLower = TN.Name.ToLower Then
                            layerFields = sl.LayerFields
                        End If
                    Next
                    ds = modJaldeLix.FilterSQLiteFields(ds, layerFields)
                Else
                    If cboConnection.Text.ToLower = "postgis" Then
                        ' The table name is double-quoted to keep its case. The geom column must
                        ' exist because Remove throws otherwise, and muid_g is added when missing.
                        ds = modJaldeLix.GetODBCDataSet(modJaldeLix.g_PostGIS, "select  * from """ & TN.Name & """", TN.Name)
                        ds.Tables(0).Columns.Remove("geom")

                        If Not modJaldeLix.DataTableColumnExists(ds.Tables(0), "muid_g") Then
                            ds.Tables(0).Columns.Add("muid_g")
                        End If
                    Else
                        ' Other connections expect a geom column and add SRID and geometry type
                        ' from it.
                        ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select *, geom.STSrid as SRID, geom.STGeometryType() as geom_type from " & TN.Name, TN.Name)
                    End If



                End If
            Case "xml export"
                Dim ds1 As New DataSet
                ' ReadSchema reads the schema stored inline in the XML before the data; the result
                ' is passed through BuildDSIndex for display.
                ds1.ReadXml(TN.Name, XmlReadMode.ReadSchema)
                ds = BuildDSIndex(ds1)
            Case "cloud layers", "gc reports"

                ' The inner Select only separates cloud layers, which also get the add-tool
                ' button.
                Select Case cboSource.Text.ToLower
                    Case "cloud layers"
                        butWFAddTool.Visible = True
                        butWFAddTool.Enabled = True
                End Select


                ds = modJaldeLix.GetODBCDataSet(TN.Tag, "select * from " & TN.Text, TN.Text)

                If ds IsNot Nothing Then
                    ' For tables with a geolist column each row's point list is measured into
                    ' _gslength.
                    If modJaldeLix.DataTableColumnExists(ds.Tables(0), "geolist") Then
                        If Not modJaldeLix.DataTableColumnExists(ds.Tables(0), "_gslength") Then
                            ds.Tables(0).Columns.Add("_gslength")
                        End If

                        ' _geotype is overwritten on every row with parsed points, so after the
                        ' loop it reflects only the last such row. With rows of 5 points and then
                        ' 1 point it ends as "point" and the whole _gslength column is removed.
                        Dim _geotype As String = "polyline"
                        For Each dr As DataRow In ds.Tables(0).Rows
                            Dim geolist As String = dr("geolist").ToString
                            Dim p() As PNT2D = Nothing

                            p = modGeometry.GetPNTSfromGeolist(geolist)

                            If Not p Is Nothing Then
                                If p.Length >= 2 Then
                                    _geotype = "polygon"
                                    Dim l As Double = modGeometry.MeasureDistanceLL2(p)

                                    dr.Item("_gslength") = l
                                Else
                                    _geotype = "point"
                                End If

                            End If


                        Next
                        If _geotype = "point" Then
                            ds.Tables(0).Columns.Remove("_gslength")
                        End If
                    End If

                End If

        End Select


        ' The grid and the filter lists are cleared before binding so columns and values of the
        ' previous table do not remain.
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Clear()
        cboViewCols.Items.Clear()
        cboViewValues.Items.Clear()
        cboViewValues.Text = ""

        If ds IsNot Nothing Then
            ' Shape export is offered for a geo column, an x1 and y1 pair, or an xlong and ylat
            ' pair; when x1 exists without y1 the xlong pair is not checked.
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "geo") Then
                butDashExportShp.Visible = True
            Else
                If modJaldeLix.DataTableColumnExists(ds.Tables(0), "x1") Then
                    If modJaldeLix.DataTableColumnExists(ds.Tables(0), "y1") Then
                        butDashExportShp.Visible = True
                    End If
                ElseIf modJaldeLix.DataTableColumnExists(ds.Tables(0), "xlong") Then 'gps
                    If modJaldeLix.DataTableColumnExists(ds.Tables(0), "ylat") Then
                        butDashExportShp.Visible = True
                    End If
                End If
            End If

            ' editselect is kept only when the table also has an edittable column.
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "editselect") Then
                If Not modJaldeLix.DataTableColumnExists(ds.Tables(0), "edittable") Then
                    ds.Tables(0).Columns.Remove("editselect")
                End If
            End If

            DataGridView1.DataSource = ds.Tables(0)
            ' Tag keeps the DataTable itself even when DataSource becomes a sorted DataView below;
            ' the export reads Tag as a DataTable.
            DataGridView1.Tag = DataGridView1.DataSource

            If fld <> "" Then
                Dim dv As New DataView(ds.Tables(0))
                ' fld is set only for INI nodes, from [orderby], for example "name DESC".
                dv.Sort = fld
                DataGridView1.DataSource = dv
            End If


            lsvDashboard.Items.Clear()
            Dim itm As ListViewItem = lsvDashboard.Items.Add("Name:")
            itm.SubItems.Add(argNode.Text)

            itm = lsvDashboard.Items.Add("Table:")
            itm.SubItems.Add(argNode.Name)

            itm = lsvDashboard.Items.Add("Records:")
            itm.SubItems.Add(ds.Tables(0).Rows.Count)

            itm = lsvDashboard.Items.Add("Geometry:")

            ' The geometry type is taken from the first row only; an empty table shows Unknown.
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "geom_type") Then
                If ds.Tables(0).Rows.Count > 0 Then
                    itm.SubItems.Add(ds.Tables(0).Rows(0).Item("geom_type").ToString)
                Else
                    itm.SubItems.Add("Unknown")
                End If
            ElseIf modJaldeLix.DataTableColumnExists(ds.Tables(0), "geometrytype") Then
                If ds.Tables(0).Rows.Count > 0 Then
                    itm.SubItems.Add(ds.Tables(0).Rows(0).Item("geometrytype"))
                Else
                    itm.SubItems.Add("Unknown")
                End If
            Else
                itm.SubItems.Add("Unknown")
            End If


            Dim sql5 As String = ""


            ' The SQL box is rebuilt from the column captions only when the node text does not end
            ' in .ini; for INI nodes it keeps what the loading set, or stays empty.
            If Not argNode.Text.ToLower.EndsWith(".ini") Then
                For Each c As DataColumn In ds.Tables(0).Columns
                    sql5 = sql5 & c.Caption & ","
                Next
                sql5 = sql5.TrimEnd(",")

                sql5 = "select " & sql5 & " from " & argNode.Name
                txtsql5.Text = sql5
            End If

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The tracking flag is reset before every selection; TreeviewSelect sets it only for a single
    ''' matching workflow row.
    ''' </summary>
    Private Sub TreeView2_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView2.AfterSelect
        m_DalneRexCloudHistoryTracking = False
        TreeviewSelect(e.Node)
    End Sub

    Private Sub butViewExport_Click(sender As Object, e As EventArgs) Handles butViewExport.Click

        Me.Cursor = Cursors.WaitCursor
        '
        ' Create Export Folders
        '
        modJaldeLix.CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export")
        modJaldeLix.CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\CSV")
        ' The stamp is year-month-day-millisecond without padding, so two exports on the same day
        ' collide only when their milliseconds match.
        Dim stamp As String = System.DateTime.Now.Year.ToString + "-" + System.DateTime.Now.Month.ToString + "-" + System.DateTime.Now.Day.ToString + "-" + System.DateTime.Now.Millisecond.ToString

        ' While the folder exists the loop sleeps 1 ms and rebuilds the stamp until the name is
        ' unused; the lower-case csv and the CSV above name the same folder on Windows, where
        ' paths ignore case.
        If IO.Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp) = True Then
            Do While IO.Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp)
                System.Threading.Thread.Sleep(1)
                stamp = System.DateTime.Now.Year.ToString + "-" + System.DateTime.Now.Month.ToString + "-" + System.DateTime.Now.Day.ToString + "-" + System.DateTime.Now.Millisecond.ToString
            Loop
            modJaldeLix.CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp)
        Else
            modJaldeLix.CreateFolder(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp)
        End If
        ' DT is the same object the grid shows, so the columns removed below also disappear from
        ' the grid.
        Dim DT As DataTable = DataGridView1.Tag
        '
        ' Remove columns
        '
        If modJaldeLix.DataTableColumnExists(DT, "editselect") Then
            DT.Columns.Remove("editselect")
        End If

        If modJaldeLix.DataTableColumnExists(DT, "wkt") Then
            DT.Columns.Remove("wkt")
        End If
        Dim exp As New clsExportShapeFile
        ' The CSV file is named from the node text and the stamp, so the CSV and both XML files
        ' share that suffix.
        exp.ExportCSV(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp, TreeView2.SelectedNode.Text & "-" & stamp, DT, False)
        DT.WriteXml(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp & "\dt_" & TreeView2.SelectedNode.Text & "-" & stamp & ".xml")

        '
        ' Create dataset to export.
        ' Sqlite dataset importing into DalneRex .net will load
        ' the schema and open a connection to the db
        '
        Dim ds As New DataSet
        ' A copy is added because a DataTable that already belongs to a DataSet cannot be added to
        ' another one.
        ds.Tables.Add(DT.Copy)
        ' WriteSchema embeds the schema, so the file reloads with its column types.
        ds.WriteXml(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp & "\ds_" & TreeView2.SelectedNode.Text & "-" & stamp & ".xml", XmlWriteMode.WriteSchema)
        ShowExportComplete(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\csv\exp-" & stamp, "Dashboard Export Complete.")
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
