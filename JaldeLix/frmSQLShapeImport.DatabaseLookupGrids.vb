' Builds DataGridView3, the field-mapping grid that pairs each column of the import query in
' cboSQL with a column of a chosen source table, for an ODBC or a SQLite source. Both methods load
' the source table into m_DsGPS and the target query into m_DsGIS, form fields that outlive the
' call. They then rebuild the grid from nothing with six columns in a fixed order: Fields, Source
' Match combo, Constant, Target, Source, Warnings. Source column names become combo choices headed
' by "None", and target columns become rows once system, geometry and bookkeeping columns are
' filtered out. Errors go to ListBox1 instead of being thrown.
Imports System.IO
Imports DotSpatial.Topology
Imports System.Drawing.Drawing2D
Imports System.Data.Odbc
Imports System.Data.SQLite

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

#Region "ODBC"
    ''' <summary>
    ''' Builds the mapping grid for an ODBC source. There is one row per target column from the
    ''' cboSQL query, and each row's combo lists the source table's columns. Any exception leaves
    ''' the grid as far as it got and is written to ListBox1.
    ''' </summary>
    Private Sub CreateLookupGridPOSTGIS(argODBC As String, argTable As String)
        Try
            Dim tmps As String
            tmps = ""

            ' Only Tables(0) and its column metadata are used from each result. The target query's
            ' text comes straight from cboSQL, so that box must hold something that can follow
            ' "select * from".
            m_DsGPS = GetODBCDataSetSchema(argODBC, "select * from " & argTable, argTable)
            m_DsGIS = GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            'Populate Lookup Table
            For Each c As DataColumn In m_DsGPS.Tables(0).Columns
                ' Names are compared in lower case, so the skip list matches whatever casing the
                ' source uses. Caption equals ColumnName unless a caption was set.
                Select Case c.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y", "ogc_fid", "wkt_geometry"
                    Case Else
                        tmps += c.Caption & ","
                End Select
            Next
            ' "None" is forced to the front so the combo always has a no-match choice. For source
            ' columns name, area and m_x, tmps becomes "None,name,area," and the split gives None,
            ' name and area.
            tmps = "None," & tmps

            Dim cats() As String
            ' TrimEnd drops the trailing comma, so no empty item is added. With no usable source
            ' columns, tmps is "None," and the list is just None.
            cats = tmps.TrimEnd(",").Split(",")

            ' Rows are cleared before columns, and the rest of the code reaches cells by position,
            ' so the column order below must not change.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim cmb As New DataGridViewComboBoxColumn
            cmb.HeaderText = "Source Match"
            cmb.Name = "cmb"
            cmb.MaxDropDownItems = 20
            cmb.Items.AddRange(cats)
            ' With display style Nothing, the cell shows no drop-down button until it is edited,
            ' so the grid reads like plain text.
            cmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(cmb)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue


            ' Constant is the only editable column apart from the combo.
            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False


            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True

            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True

            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = Color.LightYellow


            Dim rowid As Integer
            Dim row As DataGridViewRow
            ' Each row is a target column, one from the cboSQL query. Its caption goes into column
            ' 0 and its type summary into column 3. Source and Warnings stay empty here.
            For Each c As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case c.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        'skip because it is a 2D Display File Only
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                    Case "deviceid", "created", "lastupdated", "formid", "reportdate"  'ODBC does not use these fields
                    Case "deviceid", "created", "lastupdated", "formid", "reportdate", "gslength", "gsarea"
                    Case "ogc_fid", "wkt_geometry"  'Postgres system tags
                    Case Else
                        rowid = DataGridView3.Rows.Add
                        row = DataGridView3.Rows(rowid)
                        row.Cells(0).Value = c.Caption
                        ' "None" is the first entry in cats, so this starting value is always a
                        ' legal combo item.
                        row.Cells(1).Value = "None" '0 will be none match
                        ' The match is on the .NET type name, so all integer and floating types
                        ' shown collapse to "number". A type not listed, such as Int64 or Decimal,
                        ' shows as "other".
                        Select Case c.DataType.Name.ToLower
                            Case "double", "int32", "single"
                                row.Cells(3).Value = "number"
                            Case "int16"
                                row.Cells(3).Value = "number"
                            Case "string"
                                ' DataColumn.MaxLength is -1 when the provider gave no length,
                                ' which shows as "string(-1)".
                                row.Cells(3).Value = "string(" & c.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select
                End Select
            Next

            DataGridView3.RowHeadersVisible = False
            Dim allwidths As Single = DataGridView3.Columns(0).Width
            allwidths += DataGridView3.Columns(1).Width
            allwidths += DataGridView3.Columns(2).Width
            allwidths += DataGridView3.Columns(3).Width
            allwidths += DataGridView3.Columns(4).Width
            allwidths += DataGridView3.Columns(5).Width
            ' df is the grid width left over after all six columns. With six 100-pixel columns in
            ' an 800-pixel grid, df is 200 and Warnings becomes 100 + 200 - 50 = 250. The 50
            ' leaves room for a scroll bar.
            Dim df As Single = DataGridView3.Width - allwidths
            ' When the grid is narrower than the columns, df is negative, and Math.Max stops
            ' Warnings from shrinking below its MinimumWidth.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + df - 50))

            ' These buttons are enabled only when every step above finished without an exception.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' After an exception, the grid keeps whatever was built before the failure.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works like CreateLookupGridPOSTGIS, with two differences. The source table is read with
    ''' GetSQLite instead of ODBC. The target filter below lets created and lastupdated through as
    ''' mappable rows.
    ''' </summary>
    Private Sub CreateLookupGridSQLITE(argODBC As String, argTable As String)
        Try
            Dim tmps As String
            tmps = ""

            ' Brackets around the table name let SQLite accept names containing spaces or reserved
            ' words.
            m_DsGPS = GetSQLite(argODBC, "select * from [" & argTable & "]", argTable)
            m_DsGIS = GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            'Populate Lookup Table
            For Each c As DataColumn In m_DsGPS.Tables(0).Columns
                Select Case c.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y", "ogc_fid", "wkt_geometry"
                    Case Else
                        tmps += c.Caption & ","
                End Select
            Next
            tmps = "None," & tmps

            Dim cats() As String
            cats = tmps.TrimEnd(",").Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim cmb As New DataGridViewComboBoxColumn
            cmb.HeaderText = "Source Match"
            cmb.Name = "cmb"
            cmb.MaxDropDownItems = 20
            cmb.Items.AddRange(cats)
            cmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(cmb)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue


            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False


            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True

            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True

            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = Color.LightYellow


            Dim rowid As Integer
            Dim row As DataGridViewRow
            For Each c As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case c.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        'skip because it is a 2D Display File Only
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                    ' Unlike the ODBC version, created and lastupdated are not in this list, so
                    ' they reach Case Else and get rows.
                    Case "deviceid", "formid", "reportdate"  'ODBC does not use these fields
                    Case "deviceid", "formid", "reportdate"
                    Case "gslength", "gsarea"
                    Case "ogc_fid", "wkt_geometry"  'Postgres system tags
                    Case Else
                        rowid = DataGridView3.Rows.Add
                        row = DataGridView3.Rows(rowid)
                        row.Cells(0).Value = c.Caption
                        row.Cells(1).Value = "None" '0 will be none match
                        Select Case c.DataType.Name.ToLower
                            Case "double", "int32", "single"
                                row.Cells(3).Value = "number"
                            Case "int16"
                                row.Cells(3).Value = "number"
                            Case "string"
                                row.Cells(3).Value = "string(" & c.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select
                End Select
            Next

            DataGridView3.RowHeadersVisible = False
            Dim allwidths As Single = DataGridView3.Columns(0).Width
            allwidths += DataGridView3.Columns(1).Width
            allwidths += DataGridView3.Columns(2).Width
            allwidths += DataGridView3.Columns(3).Width
            allwidths += DataGridView3.Columns(4).Width
            allwidths += DataGridView3.Columns(5).Width
            Dim df As Single = DataGridView3.Width - allwidths
            ' This uses the same width arithmetic as the ODBC version: Warnings takes up the spare
            ' width minus 50, but never drops below its MinimumWidth.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + df - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' The message text matches the ODBC version, so ListBox1 does not show which source
            ' type failed.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub
#End Region


End Class
