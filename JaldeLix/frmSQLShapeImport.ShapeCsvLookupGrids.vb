' Both methods build the same six-column field-matching grid in DataGridView3, with one row for
' each column of the SQL table named in cboSQL and a dropdown listing the source fields that can
' feed it. They differ only in where the source fields come from: a shapefile at a fixed temp
' path, or a file named by txtShpPath and cboShp read through ODBC. Each call fills the form-level
' m_DsGPS (source) and m_DsGIS (target) datasets, and these stay set after the grid is built. The
' columns are ordered by index: 0 is the target field name, 1 the source match, 2 a typed
' constant, 3 the target type, and 4 and 5 are the Source and Warnings columns, which this code
' leaves empty. The save and open lookup buttons are enabled only when a build finishes without an
' exception.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc

Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.ToolTips
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET
Imports GMap.NET.MapProviders

Imports System.ComponentModel

Imports DotSpatial.Topology
Imports JaldeLix.modJaldeLix
Imports JaldeLix.modGsGeodatbase
Imports JaldeLix.modGsCrypto
Imports Newtonsoft.Json.Linq

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the field-matching grid for a shapefile import. Source fields come from the schema of
    ''' the temp DBF and targets from the selected SQL table. Any exception is written to ListBox1,
    ''' and then the lookup buttons are not enabled.
    ''' </summary>
    Private Sub CreateLookupGrid()
        Try

            Dim strFieldName As String = ""

            ' The shapefile must already exist under the _temp folder of g_RootData; nothing here
            ' copies it there.
            m_DsGPS = ReadShapeFile(modJaldeLix.g_RootData & "\_temp\temp.shp")
            ' The table name from cboSQL is joined straight into the query text, and only the
            ' columns of the first table are read from the result.
            m_DsGIS = modJaldeLix.GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            For Each col As DataColumn In m_DsGPS.Tables(0).Columns

                ' Columns with these names are left out of the source list, whatever their case,
                ' because ToLower is applied before matching.
                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        strFieldName &= col.Caption & ","
                End Select

            Next

            ' "None" goes first, so it becomes the first dropdown item and the value every row
            ' starts with. For example, source columns NAME, m_fid and DEPTH give "NAME,DEPTH,",
            ' then "None,NAME,DEPTH," and, after trimming, three items. A source with no usable
            ' columns still yields the single item "None".
            strFieldName = "None," & strFieldName
            strFieldName = strFieldName.TrimEnd(",")
            Dim strFields() As String = strFieldName.Split(",")

            ' Rows are cleared before columns, and the layout is rebuilt from scratch, so repeated
            ' calls never stack duplicate columns.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True

            DataGridView3.AllowUserToResizeRows = False

            Dim cmb As New DataGridViewComboBoxColumn
            cmb.HeaderText = "Source Match"
            cmb.Name = "cmb"
            cmb.MaxDropDownItems = 20
            cmb.Items.AddRange(strFields)
            ' With this display style the dropdown arrow stays hidden until the cell is edited.
            cmb.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

            DataGridView3.Columns.Add(cmb)

            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            ' Apart from the combo column, the Constant column is the only one a user can edit.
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


            ' Each target column gets a row unless it is a helper column, a coordinate or bounds
            ' column, or one of the record-management fields listed below.
            For Each col As DataColumn In m_DsGIS.Tables(0).Columns

                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        If col.Caption.ToLower = "geometry" Or col.Caption.ToLower = "xlong" Then
                        ElseIf col.Caption.ToLower = "ylat" Then
                        ElseIf col.Caption.ToLower = "minx" Then
                        ElseIf col.Caption.ToLower = "maxx" Then
                        ElseIf col.Caption.ToLower = "miny" Then
                        ElseIf col.Caption.ToLower = "maxy" Then
                        Else

                            If col.Caption.ToLower = "flagdelete" Then
                            ElseIf col.Caption.ToLower = "geometrytype" Then
                            ElseIf col.Caption.ToLower = "flagactive" Then
                            ElseIf col.Caption.ToLower = "gsid" Then
                            ElseIf col.Caption.ToLower = "flagreview" Then
                            ElseIf col.Caption.ToLower = "gpsinfo" Then
                            ElseIf col.Caption.ToLower = "geolist" Then
                            ElseIf col.Caption.ToLower = "deviceid" Then
                            ElseIf col.Caption.ToLower = "created" Then
                            ElseIf col.Caption.ToLower = "lastupdated" Then
                            ElseIf col.Caption.ToLower = "formid" Then
                            ElseIf col.Caption.ToLower = "reportdate" Then
                            Else

                                ' Rows.Add returns the index of the new row, and that index is
                                ' used to fetch the row so its cells can be filled.
                                Dim intRow As Integer = DataGridView3.Rows.Add()
                                Dim row As DataGridViewRow = DataGridView3.Rows(intRow)

                                row.Cells(0).Value = col.Caption
                                ' "None" is sure to be among the combo items because it was added
                                ' at the front of the list above, so the combo cell accepts this
                                ' starting value.
                                row.Cells(1).Value = "None"

                                ' The type label is chosen from the .NET type name. A String
                                ' column whose MaxLength is 50 shows "string(50)", while an Int64
                                ' or Decimal column falls through to "other" because only Double,
                                ' Int32, Int16 and Single count as numbers.
                                Select Case col.DataType.Name.ToLower
                                    Case "double", "int32", "int16", "single"
                                        row.Cells(3).Value = "number"
                                    Case "string"
                                        row.Cells(3).Value = "string(" & col.MaxLength.ToString & ")"
                                    Case "datetime"
                                        row.Cells(3).Value = "datetime"
                                    Case Else
                                        row.Cells(3).Value = "other"
                                End Select

                            End If

                        End If

                End Select

            Next

            DataGridView3.RowHeadersVisible = False

            ' The last column grows to take up any spare width. For example, a grid 800 pixels
            ' wide whose six columns total 600 gives 200 spare, so Warnings goes from 100 to 100 +
            ' 200 - 50 = 250. When the grid is narrower than its columns, the result is clamped to
            ' the column's MinimumWidth.
            Dim needWidth As Single
            Dim spareWidth As Single
            needWidth = DataGridView3.Columns(0).Width

            needWidth += DataGridView3.Columns(1).Width
            needWidth += DataGridView3.Columns(2).Width
            needWidth += DataGridView3.Columns(3).Width
            needWidth += DataGridView3.Columns(4).Width
            needWidth += DataGridView3.Columns(5).Width

            spareWidth = DataGridView3.Width - needWidth

            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + spareWidth - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' By the time an exception is caught, the grid may already be cleared or half built,
            ' and the lookup buttons keep whatever enabled state they had before.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' This builds the same grid as CreateLookupGrid, but the source fields come from an ODBC query
    ''' on a file rather than from the temp shapefile. It also excludes gslength and gsarea from the
    ''' target rows, and it writes any exception to ListBox1 the same way.
    ''' </summary>
    Private Sub CreateLookupGridCSV()
        Try

            Dim strFieldName As String = ""

            ' The path is the folder with a trailing slash ensured, plus the selected file name.
            ' That same file name, in brackets, is then used as the table name in the query.
            Dim DBPath As String = modJaldeLix.CheckforSlash(txtShpPath.Text) & cboShp.Text
            m_DsGPS = New DataSet

            m_DsGPS = modJaldeLix.GetODBCDataSet(DBPath, "Select * from [" & cboShp.Text & "]", cboShp.Text)
            m_DsGIS = modJaldeLix.GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            ' The filtering of source columns and the building of the "None"-first item list work
            ' exactly as they do in the shapefile version.
            For Each col As DataColumn In m_DsGPS.Tables(0).Columns

                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        strFieldName &= col.Caption & ","
                End Select

            Next

            strFieldName = "None," & strFieldName
            strFieldName = strFieldName.TrimEnd(",")
            Dim strFields() As String = strFieldName.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True

            DataGridView3.AllowUserToResizeRows = False

            Dim cmb As New DataGridViewComboBoxColumn
            cmb.HeaderText = "Source Match"
            cmb.Name = "cmb"
            cmb.MaxDropDownItems = 20
            cmb.Items.AddRange(strFields)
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


            ' The target-side filtering matches the shapefile version, except for the two extra
            ' exclusions in the inner chain.
            For Each col As DataColumn In m_DsGIS.Tables(0).Columns

                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        If col.Caption.ToLower = "geometry" Or col.Caption.ToLower = "xlong" Then
                        ElseIf col.Caption.ToLower = "ylat" Then
                        ElseIf col.Caption.ToLower = "minx" Then
                        ElseIf col.Caption.ToLower = "maxx" Then
                        ElseIf col.Caption.ToLower = "miny" Then
                        ElseIf col.Caption.ToLower = "maxy" Then
                        Else


                            ' Unlike the shapefile version, this chain also skips gslength and
                            ' gsarea, so those target columns get no rows here.
                            If col.Caption.ToLower = "flagdelete" Then
                            ElseIf col.Caption.ToLower = "geometrytype" Then
                            ElseIf col.Caption.ToLower = "flagactive" Then
                            ElseIf col.Caption.ToLower = "gsid" Then
                            ElseIf col.Caption.ToLower = "flagreview" Then
                            ElseIf col.Caption.ToLower = "gpsinfo" Then
                            ElseIf col.Caption.ToLower = "geolist" Then
                            ElseIf col.Caption.ToLower = "deviceid" Then
                            ElseIf col.Caption.ToLower = "created" Then
                            ElseIf col.Caption.ToLower = "lastupdated" Then
                            ElseIf col.Caption.ToLower = "formid" Then
                            ElseIf col.Caption.ToLower = "reportdate" Then
                            ElseIf col.Caption.ToLower = "gslength" Then
                            ElseIf col.Caption.ToLower = "gsarea" Then
                            Else

                                Dim intRow As Integer = DataGridView3.Rows.Add()
                                Dim row As DataGridViewRow = DataGridView3.Rows(intRow)

                                row.Cells(0).Value = col.Caption
                                row.Cells(1).Value = "None"

                                ' The type labels follow the same mapping as above. A Single
                                ' column shows "number", and a DateTime column shows "datetime".
                                Select Case col.DataType.Name.ToLower
                                    Case "double", "int32", "int16", "single"
                                        row.Cells(3).Value = "number"
                                    Case "string"
                                        row.Cells(3).Value = "string(" & col.MaxLength.ToString & ")"
                                    Case "datetime"
                                        row.Cells(3).Value = "datetime"
                                    Case Else
                                        row.Cells(3).Value = "other"
                                End Select

                            End If

                        End If

                End Select

            Next

            DataGridView3.RowHeadersVisible = False

            Dim needWidth As Single
            Dim spareWidth As Single
            needWidth = DataGridView3.Columns(0).Width

            needWidth += DataGridView3.Columns(1).Width
            needWidth += DataGridView3.Columns(2).Width
            needWidth += DataGridView3.Columns(3).Width
            needWidth += DataGridView3.Columns(4).Width
            needWidth += DataGridView3.Columns(5).Width

            spareWidth = DataGridView3.Width - needWidth

            ' The Warnings column is widened with the same calculation as above: current width
            ' plus spare width minus 50, but never below its minimum width.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + spareWidth - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' On failure the message is added to ListBox1 and the lookup buttons are not enabled
            ' by this call.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)

        End Try

    End Sub


End Class
