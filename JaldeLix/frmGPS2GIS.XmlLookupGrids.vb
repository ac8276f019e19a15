' Builds a field-mapping grid in DataGridView3 that pairs each column of a target table with a
' column of an exported XML file. The two routines differ only in where the target schema comes
' from: a SQL Server database reached through g_CS and g_DB, or a SQLite database whose path and
' table come from m_sqLITE. Both load the XML into m_DsGPS and the target into m_DsGIS, form-level
' fields that other code on the form can read afterwards. The grid columns are always added in the
' order Fields, Source Match, Constant, Target, Source, Warnings, and later lines address them by
' index 0 to 5. Failures are written to ListBox1 instead of being raised.
Imports DotSpatial.Topology
Imports DotSpatial.Projections
Imports System.Math
Imports System.Data.SqlClient
Imports Microsoft.WindowsAzure.StorageClient

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

#Region "GRIDS  ##################################"
    '#############################################################################################################
    Private Sub CreateLookupGridXML()

        Dim sFMDB As String

        Try
            sFMDB = g_CS

            Dim svar As String = ""
            ' CheckforSlash makes the folder end with a separator so the chosen file name can be
            ' appended directly.
            Dim sPath As String = CheckforSlash(txtExportFolder.Text) + cboExportFiles.Text
            m_DsGPS = New Data.DataSet
            ' ReadSchema takes column types from the inline schema in the file. Only Tables(0) is
            ' used; a file with no table throws and is reported below.
            m_DsGPS.ReadXml(sPath, XmlReadMode.ReadSchema)

            ' Closing brackets in the table name are doubled so a name containing "]" stays inside
            ' the bracketed identifier; only Tables(0) of the result is used.
            m_DsGIS = GetODBCDataSetSchema(sFMDB, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)

            ' Builds a comma-separated list of source column captions, skipping the m_ bookkeeping
            ' columns; captions are lowercased first, so the match ignores case.
            For Each mc As System.Data.DataColumn In m_DsGPS.Tables(0).Columns
                Select Case mc.Caption.ToLower

                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        svar = svar & mc.Caption & ","
                End Select

            Next
            ' "None" is placed first so every target row can be left unmapped. Example: source
            ' columns Name, Depth and m_x give "Name,Depth,", then "None,Name,Depth," and after
            ' trimming {"None","Name","Depth"}; with no usable columns the list is just {"None"}.
            svar = "None," + svar
            svar = svar.TrimEnd(",")
            Dim st() As String = svar.Split(",")

            ' The grid is rebuilt from nothing on each call, so repeated calls replace the layout
            ' instead of adding to it.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()


            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True

            DataGridView3.AllowUserToResizeRows = False

            ' Every Source Match cell shares this fixed item list, and a cell value must be one of
            ' the items, which is why rows start with "None".
            Dim myCol As New DataGridViewComboBoxColumn
            myCol.HeaderText = "Source Match"
            myCol.Name = "cmb"
            myCol.MaxDropDownItems = 20
            myCol.Items.AddRange(st)
            ' With DisplayStyle Nothing the drop-down arrow is not drawn until a cell is being
            ' edited.
            myCol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(myCol)


            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            ' Constant is the only editable column besides Source Match; Target, Source and
            ' Warnings are filled by code.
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


            ' One grid row is added per target column, except bookkeeping columns and the
            ' geometry, extent, flag and audit columns listed below, which are never offered for
            ' mapping.
            For Each mc As System.Data.DataColumn In m_DsGIS.Tables(0).Columns
                Select Case mc.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy", "flagdelete", "geometrytype", _
                        "flagactive", "gsid", "flagreview", "gpsinfo", "geolist", "deviceid", "created", "lastupdated", _
                        "formid", "reportdate", "gslength", "gsarea"
                    Case Else

                        Dim rownum As Integer = DataGridView3.Rows.Add()
                        Dim row As DataGridViewRow = DataGridView3.Rows.Item(rownum)
                        row.Cells(0).Value = mc.Caption
                        row.Cells(1).Value = "None"

                        ' The type is summarised from the .NET type name; Int64, Decimal or
                        ' Boolean columns fall to "other". A string column with no known length
                        ' reports MaxLength -1, giving "string(-1)".
                        Select Case mc.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single"
                                row.Cells(3).Value = "number"
                            Case "string"
                                row.Cells(3).Value = "string" & "(" & mc.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select

                End Select

            Next


            DataGridView3.RowHeadersVisible = False

            'code to resize last collumn to the size of the grid
            Dim totalColumnWidth As Single
            ' Sums the widths of all six columns to find how much of the grid they already fill.
            totalColumnWidth = DataGridView3.Columns.Item(0).Width
            totalColumnWidth += DataGridView3.Columns.Item(1).Width
            totalColumnWidth += DataGridView3.Columns.Item(2).Width
            totalColumnWidth += DataGridView3.Columns.Item(3).Width
            totalColumnWidth += DataGridView3.Columns.Item(4).Width
            totalColumnWidth += DataGridView3.Columns.Item(5).Width


            Dim maxColumnWidth As Single
            ' Negative when the columns are wider than the grid.
            maxColumnWidth = DataGridView3.Width - totalColumnWidth

            ' Widens Warnings by the leftover space minus a 50-pixel margin, never below its
            ' MinimumWidth. Example: grid 800 wide, six columns of 100 give 200 leftover, so
            ' Warnings becomes 100 + 200 - 50 = 250.
            DataGridView3.Columns.Item(5).Width = Max(DataGridView3.Columns.Item(5).MinimumWidth, CInt(DataGridView3.Columns.Item(5).Width + maxColumnWidth - 50))
            ' Any exception jumps to the Catch and skips this step, so the lookup buttons
            ' are enabled only after a full build.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' Only the message is shown; the grid may be left partly built.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Same grid as CreateLookupGridXML, but the target columns come from a SQLite table;
    ''' m_sqLITE(4) is the database path and m_sqLITE(1) the table name.
    ''' </summary>
    Private Sub CreateLookupGridXMLSQLite()
        Dim sFMDB, sTable2, sTable As String
        sFMDB = m_sqLITE(4)
        sTable = m_sqLITE(1)
        sTable2 = m_sqLITE(2)

        Try
            Dim sDB As String = sFMDB
            Dim svar As String = ""
            Dim sPath As String = CheckforSlash(txtExportFolder.Text) + cboExportFiles.Text

            m_DsGPS = New Data.DataSet
            m_DsGPS.ReadXml(sPath, XmlReadMode.ReadSchema)

            ' The whole table is read with a bracketed table name, and only Tables(0) is used for
            ' its columns.
            m_DsGIS = GetSQLite(sDB, "select * from [" + sTable + "]", "sqlite")

            For Each mc As System.Data.DataColumn In m_DsGPS.Tables(0).Columns
                Select Case mc.Caption.ToLower

                    ' Besides the m_ columns, wkt_geometry and ogc_fid are also kept out of the
                    ' source choices.
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y", "wkt_geometry", "ogc_fid"
                    Case Else
                        svar = svar & mc.Caption & ","
                End Select

            Next
            svar = "None," + svar
            svar = svar.TrimEnd(",")
            Dim st() As String = svar.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()


            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True

            DataGridView3.AllowUserToResizeRows = False

            Dim myCol As New DataGridViewComboBoxColumn
            myCol.HeaderText = "Source Match"
            myCol.Name = "cmb"
            myCol.MaxDropDownItems = 20
            myCol.Items.AddRange(st)
            myCol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(myCol)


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


            For Each mc As System.Data.DataColumn In m_DsGIS.Tables(0).Columns
                Select Case mc.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy", "flagdelete", "geometrytype", _
                        "flagactive", "gsid", "flagreview", "gpsinfo", "geolist", "deviceid", "created", "lastupdated", _
                        "formid", "reportdate", "gslength", "gsarea"
                    ' The same two columns are kept out of the target rows, so they are never
                    ' offered for mapping on either side.
                    Case "ogc_fid", "wkt_geometry"
                    Case Else

                        Dim rownum As Integer = DataGridView3.Rows.Add()
                        Dim row As DataGridViewRow = DataGridView3.Rows.Item(rownum)
                        row.Cells(0).Value = mc.Caption
                        row.Cells(1).Value = "None"

                        Select Case mc.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single"
                                row.Cells(3).Value = "number"
                            Case "string"
                                row.Cells(3).Value = "string" & "(" & mc.MaxLength.ToString & ")"
                            Case "datetime"
                                row.Cells(3).Value = "datetime"
                            Case Else
                                row.Cells(3).Value = "other"
                        End Select

                End Select

            Next


            ' Row headers are hidden before measuring, so only the six columns count toward the
            ' width sum below.
            DataGridView3.RowHeadersVisible = False

            'code to resize last collumn to the size of the grid
            Dim totalColumnWidth As Single
            totalColumnWidth = DataGridView3.Columns.Item(0).Width
            totalColumnWidth += DataGridView3.Columns.Item(1).Width
            totalColumnWidth += DataGridView3.Columns.Item(2).Width
            totalColumnWidth += DataGridView3.Columns.Item(3).Width
            totalColumnWidth += DataGridView3.Columns.Item(4).Width
            totalColumnWidth += DataGridView3.Columns.Item(5).Width


            Dim maxColumnWidth As Single
            maxColumnWidth = DataGridView3.Width - totalColumnWidth

            ' Any exception jumps to the Catch and skips this step, so the lookup buttons
            ' are enabled only after a full build.
            DataGridView3.Columns.Item(5).Width = Max(DataGridView3.Columns.Item(5).MinimumWidth, CInt(DataGridView3.Columns.Item(5).Width + maxColumnWidth - 50))
            ' Both buttons stay in whatever state they had if the build failed.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ' As in the SQL Server variant, the error text goes to ListBox1 and the partly built
            ' grid is left as it is.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try


    End Sub


#End Region

End Class
